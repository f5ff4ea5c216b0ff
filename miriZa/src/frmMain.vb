' Builds and drives the main trading window: on load it stops if another copy of the process is
' running, otherwise it creates the logger and order executor, applies localized texts from
' clsTexts, creates the data folders, loads cancel conditions and active orders, and defines the
' columns of the active-orders, securities and archive grids. The steps depend on order: the
' logger must exist before the executor that receives it, folders before any XML load, and each
' grid's columns before rows are added to it. Archived orders are loaded on a thread-pool thread,
' while the executor's last started state is restored through its toolbar handler. _blnIsOnline is
' shared by fNOLConnection and fSetConnectionStatus, which together toggle and report the
' connection through _NolWrapper.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Runs once when the form loads. Every step sits inside one Try, so the first exception skips
    ''' all later setup and is passed to fShowError.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Stays True for the whole load, including when the executor start handler is invoked
            ' below. It is cleared only at the end of the Try block, so it remains set if any step
            ' throws.
            _blnStartingProcedure = True


            ' These three settings are applied before the duplicate-instance check, so they take
            ' effect even on the path that closes the window.
            dgvSecurities.EditMode = DataGridViewEditMode.EditProgrammatically
            dgvSecurities.ReadOnly = True
            dgvSecurities.ShowCellToolTips = False

            'Sprawdzenie czy nie mamy podwójnej instancji
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Count > 1 Then
                'Ukrycie poprzez zmianę Visible dla okna - ukrycie poprzez Me.Hide nie ukrywa p?siwcem
                Me.Visible = False
                'Wołanie komunikatu bez owner - uproszczona wersja
                MessageBox.Show(clsTexts._frmMain_DoubleInstance, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Closing inside Load ends this instance. None of the setup in the Else branch
                ' runs, and the flag below is still reset.
                Me.Close()
            Else

                ' The logger writes into rtfLog. It has to exist before the executor is
                ' constructed and before any other step writes to the log.
                Me._Logger = New clsLogger(rtfLog)
                ' The version number in this message is a literal, so it must be edited by hand
                ' when the version changes.
                Me._Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Start programu... ver. 3.20")

                ' The executor shares the same logger. Its pInterval later sets the executor
                ' timer.
                Me._OrderExecutor = New clsOrderExecutor(_Logger)

                'Ustawienie nazw zakładek
                Me.Text = clsTexts._ProgramName
                ' Labels, tabs, menus and tooltips all take their captions from clsTexts, so
                ' changing the language only requires changing those resources.
                lblLog.Text = clsTexts._frmMain_LogName
                Me.lblOrdersActive.Text = clsTexts._frmMain_OrdersActive
                Me.lblOrdersArchive.Text = clsTexts._frmMain_OrdersArchive

                Me.tabOrdersActive.Text = clsTexts._frmMain_OrdersActive
                Me.tabOrdersArchive.Text = clsTexts._frmMain_OrdersArchive
                Me.tabLog.Text = clsTexts._frmMain_LogName

                'Menu
                Me.ProgramToolStripMenuItem.Text = clsTexts._frmMain_mnuProgram
                ' Menu captions are set here rather than in the designer, so any text typed in the
                ' designer is overwritten on every start.
                Me.NewOrderToolStripMenuItem.Text = clsTexts._frmMain_mnuProgramNewOrder
                Me.ChangeListToolStripMenuItem.Text = clsTexts._frmMain_mnuProgramSecList
                Me.ExitToolStripMenuItem.Text = clsTexts._frmMain_mnuProgramExit

                Me.HelpToolStripMenuItem.Text = clsTexts._frmMain_mnuHelp
                Me.GuideToolStripMenuItem.Text = clsTexts._frmMain_mnuGuide
                Me.AboutToolStripMenuItem.Text = clsTexts._frmMain_mnuAbout
                Me.ConfigToolStripMenuItem.Text = clsTexts._frmMain_mnuConfig
                Me.ProgramConfigToolStripMenuItem.Text = clsTexts._frmMain_mnuProgramConfig
                Me.ExecutorToolStripMenuItem.Text = clsTexts._frmMain_mnuExecutorConfig
                Me.ConditionsToolStripMenuItem.Text = clsTexts._frmMain_mnuOrderConditions
                Me.EditCancelConditionsToolStripMenuItem.Text = clsTexts._frmMain_mnuEditOrderCancelConditions


                ' Context-menu items are addressed by position. Index 2 gets no text, and items 3
                ' to 7 receive the one-to-five offer captions, so inserting or moving an item in
                ' the designer shifts which caption lands where.
                Me.cmnuSecurities.Items(1).Text = clsTexts._frmMain_mnuProgramSecList
                Me.cmnuSecurities.Items(0).Text = clsTexts._frmMain_mnuProgramNewOrder

                Me.cmnuSecurities.Items(3).Text = clsTexts._frmMain_mnuOneOffer
                Me.cmnuSecurities.Items(4).Text = clsTexts._frmMain_mnuTwoOffers
                Me.cmnuSecurities.Items(5).Text = clsTexts._frmMain_mnuThreeOffers
                Me.cmnuSecurities.Items(6).Text = clsTexts._frmMain_mnuFourOffers
                Me.cmnuSecurities.Items(7).Text = clsTexts._frmMain_mnuFiveOffers

                ' Only the first two items of the orders context menu are relabelled: show ID, and
                ' show-and-copy ID.
                Me.cmnuOrders.Items(0).Text = clsTexts._frmMain_mnuShowID
                Me.cmnuOrders.Items(1).Text = clsTexts._frmMain_mnuShowAndCopyID

                ' Toolbar buttons get tooltips only; their images come from the designer.
                Me.tsbNol3.ToolTipText = clsTexts._frmMain_tsbNol3
                Me.tsbNewOrder.ToolTipText = clsTexts._frmMain_tsbNewOrder
                Me.tsbSelectionChange.ToolTipText = clsTexts._frmMain_tsbSelectionChange
                Me.tsbExecutorStart.ToolTipText = clsTexts._frmMain_tsbExecutorStart
                Me.tsbExecutorStop.ToolTipText = clsTexts._frmMain_tsbExecutorStop
                Me.tsbExit.ToolTipText = clsTexts._frmMain_tsbExit
                Me.tsbOrderModify.ToolTipText = clsTexts._frmMain_tsbOrderModify
                Me.tsbOrderCancel.ToolTipText = clsTexts._frmMain_tsbOrderCancel
                Me.tsbDelArchive.ToolTipText = clsTexts._frmMain_tsbDelOrderArchive


                'sprawdzenie czy istniej katalogi danych
                If Not IO.Directory.Exists(clsConfig.strDataPath) Then IO.Directory.CreateDirectory(clsConfig.strDataPath)
                ' Each folder is created before anything below reads from it: cancel conditions,
                ' active orders and the securities file. Directory.CreateDirectory also creates
                ' any missing parent folders and does nothing if the folder already exists.
                If Not IO.Directory.Exists(clsConfig.strTransactionsActivePath) Then IO.Directory.CreateDirectory(clsConfig.strTransactionsActivePath)
                If Not IO.Directory.Exists(clsConfig.strTransactionsArchivePath) Then IO.Directory.CreateDirectory(clsConfig.strTransactionsArchivePath)
                If Not IO.Directory.Exists(clsConfig.strConfigPath) Then IO.Directory.CreateDirectory(clsConfig.strConfigPath)
                If Not IO.Directory.Exists(clsConfig.strOrderCancelConditionsPath) Then IO.Directory.CreateDirectory(clsConfig.strOrderCancelConditionsPath)


                'Warunki (dla niektorych zlecen) 
                Me._OrderCancelConditions = New clsOrderCancelConditions
                ' Cancel conditions are loaded before active orders and before the connection
                ' step, because fNOLConnection calls fClearErrors on this object.
                Me._OrderCancelConditions.fXMLLoadFromFile(clsConfig.strOrderCancelConditionsPath)

                'Inicjalizacja kolumn w tabeli dgvOrdersActive 

                dgvOrders.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' With single full-row selection, any code that reads the selected order gets at
                ' most one row.
                dgvOrders.MultiSelect = False

                ' The same font object is shared by the orders and securities grids.
                dgvOrders.DefaultCellStyle.Font = _fntSecuritiesTable

                'Wszystkie definicje kolumn
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colID.ToString, "ID")
                ' Columns are addressed by enuDgvOrdersColumns from here on, so its order must match
                ' the order of the Add calls.
                dgvOrders.Columns(enuDgvOrdersColumns.colID).Visible = False

                ' The ID and OrderType columns are hidden. They hold values for code to read, not
                ' for display.
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colOrderType.ToString, "OrderType")
                dgvOrders.Columns(enuDgvOrdersColumns.colOrderType).Visible = False

                ' At 24 pixels wide, the icon column fits a small image only.
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colIcon.ToString, clsTexts._frmMain_dgvOrdersActive_Icon)
                dgvOrders.Columns(enuDgvOrdersColumns.colIcon).Width = 24
                dgvOrders.Columns(enuDgvOrdersColumns.colIcon).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colName.ToString, clsTexts._frmMain_dgvOrdersActive_Name)
                dgvOrders.Columns(enuDgvOrdersColumns.colName).Width = 120
                dgvOrders.Columns(enuDgvOrdersColumns.colName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colCurrentPrice.ToString, clsTexts._frmMain_dgvOrdersActive_CurrentPrice)
                dgvOrders.Columns(enuDgvOrdersColumns.colCurrentPrice).Width = 75
                dgvOrders.Columns(enuDgvOrdersColumns.colCurrentPrice).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' The two condition columns are narrow indicator columns and, unlike their
                ' neighbours, get no header alignment.
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colExecutionCondition.ToString, clsTexts._frmMain_dgvOrdersActive_ExecCondition)
                dgvOrders.Columns(enuDgvOrdersColumns.colExecutionCondition).Width = 24

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colCancelCondition.ToString, clsTexts._frmMain_dgvOrdersActive_CancelCondition)
                dgvOrders.Columns(enuDgvOrdersColumns.colCancelCondition).Width = 24

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colSide.ToString, clsTexts._frmMain_dgvOrdersActive_Side)
                dgvOrders.Columns(enuDgvOrdersColumns.colSide).Width = 28
                dgvOrders.Columns(enuDgvOrdersColumns.colSide).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colStopLoss.ToString, clsTexts._frmMain_dgvOrdersActive_StopLoss)
                dgvOrders.Columns(enuDgvOrdersColumns.colStopLoss).Width = 75
                dgvOrders.Columns(enuDgvOrdersColumns.colStopLoss).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colTakeProfit.ToString, clsTexts._frmMain_dgvOrdersActive_TakeProfit)
                dgvOrders.Columns(enuDgvOrdersColumns.colTakeProfit).Width = 75
                dgvOrders.Columns(enuDgvOrdersColumns.colTakeProfit).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colPriceLimit.ToString, clsTexts._frmMain_dgvOrdersActive_Limit)
                dgvOrders.Columns(enuDgvOrdersColumns.colPriceLimit).Width = 75
                dgvOrders.Columns(enuDgvOrdersColumns.colPriceLimit).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colPriceAct.ToString, clsTexts._frmMain_dgvOrdersActive_LimitAct)
                dgvOrders.Columns(enuDgvOrdersColumns.colPriceAct).Width = 75
                dgvOrders.Columns(enuDgvOrdersColumns.colPriceAct).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                'FORMER AmountAll
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colAmountAll.ToString, clsTexts._frmMain_dgvOrdersActive_AmountAll)
                ' AmountAll and AmountRest are separate columns, so rows added to this grid must
                ' supply a value for both, in enum order.
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountAll).Width = 65
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountAll).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                'NEW colAmountRest
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colAmountRest.ToString, clsTexts._frmMain_dgvOrdersActive_AmountRest)
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountRest).Width = 65
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountRest).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colAmountMin.ToString, clsTexts._frmMain_dgvOrdersActive_AmountMin)
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountMin).Width = 65
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountMin).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colAmountDisplay.ToString, clsTexts._frmMain_dgvOrdersActive_AmountDisplay)
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountDisplay).Width = 65
                dgvOrders.Columns(enuDgvOrdersColumns.colAmountDisplay).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colPackageAmount.ToString, clsTexts._frmMain_dgvOrdersActive_Package)
                dgvOrders.Columns(enuDgvOrdersColumns.colPackageAmount).Width = 55
                dgvOrders.Columns(enuDgvOrdersColumns.colPackageAmount).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colDelay.ToString, clsTexts._frmMain_dgvOrdersActive_Delay)
                dgvOrders.Columns(enuDgvOrdersColumns.colDelay).Width = 45
                dgvOrders.Columns(enuDgvOrdersColumns.colDelay).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' Both date columns are 150 pixels wide, enough for a full date and time.
                dgvOrders.Columns.Add(enuDgvOrdersColumns.colDateBegin.ToString, clsTexts._frmMain_dgvOrdersActive_DateBegin)
                dgvOrders.Columns(enuDgvOrdersColumns.colDateBegin).Width = 150
                dgvOrders.Columns(enuDgvOrdersColumns.colDateBegin).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrders.Columns.Add(enuDgvOrdersColumns.colDateEnd.ToString, clsTexts._frmMain_dgvOrdersActive_DateEnd)
                dgvOrders.Columns(enuDgvOrdersColumns.colDateEnd).Width = 150
                dgvOrders.Columns(enuDgvOrdersColumns.colDateEnd).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


                'Wczytanie bieżących transakcji
                Me._OrdersActive.fXMLLoad()

                ' A manual index is used because orders are removed inside the loop. After
                ' RemoveAt, the index is not advanced, so the next order, which has slid into that
                ' slot, is checked next. Example: with three orders and the one at index 1
                ' expired, it is removed, intIndex stays 1, and the former third order is
                ' processed at index 1.
                Dim intIndex As Integer = 0
                While intIndex < Me._OrdersActive.Count
                    Dim objOrder As clsOrder = Me._OrdersActive(intIndex)

                    'sprawdzam czy blokujemy zle otwarcie programu np. po kilku dniach przerwy
                    If objOrder.pExecutionConditions.pHasCondition Then
                        ' Only orders with execution conditions are checked; others are kept
                        ' whatever their end date. The cutoff is 23:59:59 on the end day, so an
                        ' order ending on day D survives a restart at any time on day D and is
                        ' cancelled on the first start of day D+1.
                        If New DateTime(objOrder.pDateTimeEnd.Year, objOrder.pDateTimeEnd.Month, objOrder.pDateTimeEnd.Day, 23, 59, 59) < DateTime.Now Then
                            ' The order is cancelled and saved before it leaves the in-memory
                            ' list, so its cancelled state is written by the order itself. It is
                            ' never added to the grid.
                            objOrder.fCancel()
                            objOrder.fXMLSave()
                            _OrdersActive.RemoveAt(intIndex)
                            Continue While
                        End If
                    End If

                    ' Adds one row to dgvOrders, which relies on the columns defined above already
                    ' existing.
                    fAddOrderToList(objOrder)
                    intIndex += 1
                End While

                'Pomocnicze połączenie do NOL
                fNOLConnection()

                'Inicjalizacja kolumn w tabeli dgvSecurities
                dgvSecurities.RowHeadersWidth = 24
                ' Row header widths are set together for all three grids so the narrow selector
                ' column matches across tabs.
                dgvOrders.RowHeadersWidth = 24
                dgvOrdersArchive.RowHeadersWidth = 24

                'Ładujemy listę aktywnych  instrumentów z pliku XML, 
                'Zabezpieczenie na wypadek nie załadowania BTP, gdy nie ma pliku to nie pobieramy z NOL3 aktywnego portfela!!!
                'To jest powód blokowania podczas startu nie załadowania pliku na serwerze terminalowym
                If IO.File.Exists(clsConfig.strSecuritiesFile) Then
                    'Wczytanie listy będzie wymagane tylko w awaryjnym przypadku
                    'W metodzie wszytskie instrumenty załadują się do dgvSecurities, ma więc sens wcześniej załadować wszystkie
                    Me._Securities.fXMLLoad()
                End If

                ' The securities grid gets the same single full-row selection and shared font as
                ' the orders grid.
                dgvSecurities.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                dgvSecurities.MultiSelect = False

                dgvSecurities.DefaultCellStyle.Font = _fntSecuritiesTable

                ' Securities columns are addressed by numeric index from 0 to 25 in the order they
                ' are added. Inserting a column shifts every later index used here.
                dgvSecurities.Columns.Add("colIcon", clsTexts._frmMain_dgvQuotes_Icon) 'Ikona
                dgvSecurities.Columns(0).Width = 24
                dgvSecurities.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                'Kolumna statusu jest ukryta
                dgvSecurities.Columns.Add("colStatus", "S")
                ' Status, Symbol, Isin, Phase, Group and Offers are hidden. They carry per-row
                ' data for code without showing it.
                dgvSecurities.Columns(1).Width = 24
                dgvSecurities.Columns(1).Visible = False

                dgvSecurities.Columns.Add("colSymbol", "Symbol")
                dgvSecurities.Columns(2).Width = 45
                dgvSecurities.Columns(2).Visible = False

                dgvSecurities.Columns.Add("colName", clsTexts._frmMain_dgvQuotes_Name) 'Nazwa
                dgvSecurities.Columns(3).Width = 120
                dgvSecurities.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvSecurities.Columns.Add("colBuyCount", clsTexts._frmMain_dgvQuotes_BidCount)
                dgvSecurities.Columns(4).Width = 45
                dgvSecurities.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Quote columns from the bid count onward are not sortable, so the row order stays
                ' as filled. Name and the open, high, low and close columns keep the default sort
                ' mode.
                dgvSecurities.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colBuyVolume", clsTexts._frmMain_dgvQuotes_BidVolume) 'KW
                dgvSecurities.Columns(5).Width = 75
                dgvSecurities.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colBuyPrice", clsTexts._frmMain_dgvQuotes_BidPrice)
                dgvSecurities.Columns(6).Width = 85
                dgvSecurities.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colSellPrice", clsTexts._frmMain_dgvQuotes_AskPrice)
                dgvSecurities.Columns(7).Width = 85
                dgvSecurities.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colSellVolume", clsTexts._frmMain_dgvQuotes_AskVolume)
                dgvSecurities.Columns(8).Width = 75
                dgvSecurities.Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colSellCount", clsTexts._frmMain_dgvQuotes_AskCount)
                dgvSecurities.Columns(9).Width = 45
                dgvSecurities.Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(9).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colTransPrice", clsTexts._frmMain_dgvQuotes_LastPrice) 'Kurs ostatniej transakcji
                dgvSecurities.Columns(10).Width = 85
                dgvSecurities.Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(10).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colTransChange", clsTexts._frmMain_dgvQuotes_Percent) 'Zmiana ostatniej transakcji
                dgvSecurities.Columns(11).Width = 50
                dgvSecurities.Columns(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(11).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colTransVolume", clsTexts._frmMain_dgvQuotes_LastVolume) 'Wolumen ostatniej transakcji
                dgvSecurities.Columns(12).Width = 75
                dgvSecurities.Columns(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(12).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colTransTime", clsTexts._frmMain_dgvQuotes_Time) 'Godzina wystąpienia ostatniej transakcji
                dgvSecurities.Columns(13).Width = 80
                dgvSecurities.Columns(13).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(13).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colPriceRef", clsTexts._frmMain_dgvQuotes_PriceRef) 'Kurs odniesienia
                dgvSecurities.Columns(14).Width = 85
                dgvSecurities.Columns(14).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(14).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colPriceOpen", clsTexts._frmMain_dgvQuotes_Open) 'Kurs otwarcia
                dgvSecurities.Columns(15).Width = 85
                dgvSecurities.Columns(15).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvSecurities.Columns.Add("colPriceHigh", clsTexts._frmMain_dgvQuotes_High) 'Kurs maksymalny
                dgvSecurities.Columns(16).Width = 85
                dgvSecurities.Columns(16).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvSecurities.Columns.Add("colPriceLow", clsTexts._frmMain_dgvQuotes_Low) 'Kurs minimalny
                dgvSecurities.Columns(17).Width = 85
                dgvSecurities.Columns(17).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvSecurities.Columns.Add("colPriceClose", clsTexts._frmMain_dgvQuotes_Close) 'Kurs zamknięcia
                dgvSecurities.Columns(18).Width = 85
                dgvSecurities.Columns(18).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvSecurities.Columns.Add("colIsin", "Isin")
                ' Isin is hidden and gets no explicit width.
                dgvSecurities.Columns(19).Visible = False

                dgvSecurities.Columns.Add("colLOP", "LOP") 'Liczba otwartych pozycji
                dgvSecurities.Columns(20).Width = 65
                dgvSecurities.Columns(20).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(20).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colTotalVolume", clsTexts._frmMain_dgvQuotes_TotalVolume) 'Wolumen obrotu
                dgvSecurities.Columns(21).Width = 80
                dgvSecurities.Columns(21).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(21).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colTotalValue", clsTexts._frmMain_dgvQuotes_TotalValue) 'Wartość obrotu
                dgvSecurities.Columns(22).Width = 115
                dgvSecurities.Columns(22).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvSecurities.Columns(22).SortMode = DataGridViewColumnSortMode.NotSortable

                dgvSecurities.Columns.Add("colPhase", "Phase")
                dgvSecurities.Columns(23).Visible = False

                dgvSecurities.Columns.Add("colGroup", "Group")
                dgvSecurities.Columns(24).Visible = False

                'Kolumna przechowyjaca informacje czy par o nieaktywnych orderach
                dgvSecurities.Columns.Add("colOffers", "Offers")
                ' Offers is the last column, index 25. The context-menu offer choices above relate
                ' to it by name only.
                dgvSecurities.Columns(25).Visible = False


                'Inicjalizacja kolumn w tabeli ArchiwumZlece
                dgvOrdersArchive.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' The archive grid also allows only one selected row, but its columns are
                ' addressed by plain indexes 0 to 8 rather than by an enum.
                dgvOrdersArchive.MultiSelect = False


                ' As in the orders grid, ID and OrderType are hidden columns.
                dgvOrdersArchive.Columns.Add("colID", "ID")
                dgvOrdersArchive.Columns(0).Visible = False

                dgvOrdersArchive.Columns.Add("colOrderType", "OrderType")
                dgvOrdersArchive.Columns(1).Visible = False

                dgvOrdersArchive.Columns.Add("colIco", clsTexts._frmMain_dgvOrdersArchive_Icon)
                dgvOrdersArchive.Columns(2).Width = 24
                dgvOrdersArchive.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrdersArchive.Columns.Add("colName", clsTexts._frmMain_dgvOrdersArchive_Name)
                dgvOrdersArchive.Columns(3).Width = 120
                dgvOrdersArchive.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' The execution/cancel time and creation time columns share a width of 120.
                dgvOrdersArchive.Columns.Add("colExecutionTime", clsTexts._frmMain_dgvOrdersArchive_TimeExecCancel)
                dgvOrdersArchive.Columns(4).Width = 120
                dgvOrdersArchive.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrdersArchive.Columns.Add("colCreateTime", clsTexts._frmMain_dgvOrdersArchive_TimeAdd)
                dgvOrdersArchive.Columns(5).Width = 120
                dgvOrdersArchive.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrdersArchive.Columns.Add("colExecutionPrice", clsTexts._frmMain_dgvOrdersArchive_Price)
                dgvOrdersArchive.Columns(6).Width = 75
                dgvOrdersArchive.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrdersArchive.Columns.Add("colStatus", clsTexts._frmMain_dgvOrdersArchive_State)
                dgvOrdersArchive.Columns(7).Width = 115
                dgvOrdersArchive.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                dgvOrdersArchive.Columns.Add("colParams", clsTexts._frmMain_dgvOrdersArchive_Params)
                ' Params is the widest column, 400 pixels, for a text summary of the order
                ' parameters.
                dgvOrdersArchive.Columns(8).Width = 400
                dgvOrdersArchive.Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                'Pobranie transakcji archiwalnych w tle
                Threading.ThreadPool.QueueUserWorkItem(Sub() fLoadOrdersArchive())

                ' Fills dgvSecurities from _Securities. This works only after the column
                ' definitions above and after the optional XML load.
                Me.fShowSecurities()

                ' pInterval is in seconds and Timer.Interval is in milliseconds, so a pInterval of
                ' 5 gives 5000. A value of zero or less makes this assignment throw, which lands
                ' in the Catch.
                Me.tmrExecutor.Interval = Me._OrderExecutor.pInterval * 1000

                'Display start-stop controls
                Me.tsbExecutorStart.Enabled = True
                ' The window starts with the executor shown as stopped. The restore step below may
                ' switch it to started.
                Me.tsbExecutorStop.Enabled = False

                'Wczytanie ostatniego stanu executora
                If _LastSettings.fXMLLoad Then
                    If _LastSettings.ExecutorStarted Then
                        Me.tsbExecutorStart_Click(sender, e)
                    End If
                End If

                ' The remoting connection is opened last, after orders, securities and the
                ' executor state are in place.
                Me.fRemotingConnection()
            End If


            _blnStartingProcedure = False
        Catch ex As Exception
            ' Any failure in the steps above is reported through fShowError instead of escaping
            ' the Load event.
            Me.fShowError(ex)
        End Try
    End Sub

#End Region

#Region "Funkcje pomocnicze"

    ''' <summary>
    ''' Toggles the connection. If either the wrapper or _blnIsOnline reports offline, it
    ''' reconnects; only when both report online does it disconnect. During form load the securities
    ''' grid has not yet been filled, so the filter step inside is normally skipped.
    ''' </summary>
    Private Sub fNOLConnection()
        Try
            ' Both checks must be True to take the disconnect branch. A wrapper that is online
            ' while the flag is False, for example after fSetConnectionStatus(True), is treated as
            ' offline and reconnected.
            If Not (_NolWrapper.fIsOnline() = True AndAlso _blnIsOnline = True) Then

                Me._Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Inicjalizacja połączenia z CyletraApi...")

                '2010-03-22 2.0.294
                _NolWrapper.fDisconnect()
                ' Connecting always starts from a disconnected wrapper, because fDisconnect is
                ' called first even when no session is open.
                _NolWrapper.fConnect()
                ' Errors recorded on cancel conditions are cleared after each new connection.
                Me._OrderCancelConditions.fClearErrors()

                If dgvSecurities.Rows.Count > 0 Then
                    ' The filter is registered again after reconnecting, but only when the
                    ' securities grid has rows.
                    fAddToNolFilter("")
                End If
            Else
                _NolWrapper.fDisconnect()
                Me._Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, "Rozłączenie z NOL3...")
            End If

            ' Passing False means the icon and _blnIsOnline follow whatever the wrapper's
            ' fIsOnline reports after the connect or disconnect.
            Me.fSetConnectionStatus(False)
        Catch ex As Exception
            Me.fShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' blnOffline = True forces the offline icon and clears _blnIsOnline whatever the wrapper
    ''' reports. With False, the wrapper's own state decides.
    ''' </summary>
    Private Sub fSetConnectionStatus(ByVal blnOffline As Boolean)
        If _NolWrapper.fIsOnline() = True AndAlso blnOffline = False Then
            Me.tsbNol3.Image = My.Resources.online
            _blnIsOnline = True
            ' The blinking message is hidden only on the online path. Going offline leaves it as
            ' it is.
            Me.fHideBlinkingMessage()
        Else
            Me.tsbNol3.Image = My.Resources.offline
            _blnIsOnline = False
        End If
    End Sub

    ''' <summary>
    ''' Refreshes only the toolbar icon from the wrapper. Unlike fSetConnectionStatus, it changes
    ''' neither _blnIsOnline nor the blinking message.
    ''' </summary>
    Private Sub fCheckOnline()
        If _NolWrapper.fIsOnline = True Then
            Me.tsbNol3.Image = My.Resources.online
        Else
            Me.tsbNol3.Image = My.Resources.offline
        End If
    End Sub

    ''' <summary>
    ''' Queued to the thread pool from Load after the archive grid's columns exist. The grid is
    ''' filled only when the XML load returns True, and exceptions are passed to fShowError from the
    ''' worker thread.
    ''' </summary>
    Private Sub fLoadOrdersArchive()
        Try
            If Me._OrdersArchive.fXMLLoad() Then Me.fShowOrdersArchive()
        Catch ex As Exception
            Me.fShowError(ex)
        End Try
    End Sub

#End Region

#Region "Kolorowanie tabeli zleceń"
    ''' <summary>
    ''' Adjusts the cell style before default painting, since e.Handled is not set. Unselected odd
    ''' rows are shaded grey, and selected rows keep their text colour with a slightly different
    ''' blue for even and odd rows. Example: row 3 unselected gets 230,230,230, and row 3 selected
    ''' gets 181,217,254.
    ''' </summary>
    Private Sub dgvOrders_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvOrders.CellPainting
        Try

            If (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.None Then
                'Szare kolorowanie co drugiego wiersza tabel notowań i zleceń
                If ((e.RowIndex Mod 2) = 1) Then
                    ' Grey is applied only when the cell still has the grid's default background,
                    ' so a cell coloured elsewhere keeps its own colour.
                    If (e.CellStyle.BackColor = Me.dgvOrders.DefaultCellStyle.BackColor) Then e.CellStyle.BackColor = Color.FromArgb(255, 230, 230, 230)
                End If
            Else
                ' Setting the selection text colour to the normal text colour keeps any per-cell
                ' text colour visible on selected rows.
                e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
                If ((e.RowIndex Mod 2) = 0) Then
                    e.CellStyle.SelectionBackColor = Color.FromArgb(175, 215, 254)
                Else
                    e.CellStyle.SelectionBackColor = Color.FromArgb(181, 217, 254)
                End If
            End If


        Catch ex As Exception
            Me.fShowError(ex)
        End Try
    End Sub
#End Region

End Class
