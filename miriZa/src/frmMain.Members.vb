Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp

Partial Public Class frmMain

#Region "Declarations"

    ''' <summary>
    ''' dgvOrders' columns, in the order frmMain_Load adds them.
    ''' </summary>
    Friend Enum enuDgvOrdersColumns
        ''' <summary>
        ''' The member values are cell indexes. fAddOrderToList's SetValues lists its values in this
        ''' same order, so a column added here needs its value at the same place there.
        ''' </summary>
        colID
        colOrderType
        colIcon
        colName
        colCurrentPrice
        colExecutionCondition
        colCancelCondition
        colSide
        colStopLoss
        colTakeProfit
        colPriceLimit
        colPriceAct
        colAmountAll
        colAmountRest
        colAmountMin
        colAmountDisplay
        colPackageAmount
        colDelay
        colDateBegin
        colDateEnd
    End Enum

    ''' <summary>
    ''' While True, fSetExecutorState switches the executor without saving ExecutorStarted.
    ''' </summary>
    Private _blnStartingProcedure As Boolean = False
    ''' <summary>
    ''' tmrReconnect_Tick checks this flag to stop retrying.
    ''' </summary>
    Private _blnIsOnline As Boolean = False
    Private _fntSecuritiesTable As New Font("Microsoft Sans Serif", 8.25!)
    Private _Logger As clsLogger
    ''' <summary>
    ''' Both are assigned outside these declarations. fQuotesOnline, fOrderReport, fOrderCancel and
    ''' the executor timer use them, so they must be set before quotes, reports or ticks arrive.
    ''' </summary>
    Private WithEvents _OrderExecutor As clsOrderExecutor
    Private WithEvents _OrderCancelConditions As clsOrderCancelConditions
    ''' <summary>
    ''' Holds the program orders. fIsProgramOrder is simply membership in this collection, while
    ''' broker orders live in the clsOrdersUTP lists.
    ''' </summary>
    Private WithEvents _OrdersActive As New clsOrders
    Private _OrdersArchive As New clsOrdersArchive
    Private WithEvents _Securities As New clsSecurities
    Private _LastSettings As New clsLastSettings
    Private WithEvents _NolWrapper As New nol_wrapper.clsNolWrapper
    ''' <summary>The last statement of each account, kept for the order windows.</summary>
    Private _arAccountData As New nol_wrapper.clsNolWrapper.clsStatementCollection
    ''' <summary>
    ''' Created by fRemotingConnection; its events are handled in the Remoting region.
    ''' </summary>
    Private WithEvents _RemoteBTPRO As RemoteBTPRO.RemoteBTPRO
    ''' <summary>Broker orders from NOL3's reports: new ones, and the rest (clsOrdersUTP).</summary>
    Private _OrdersUTPNew As New clsOrdersUTP(True)
    Private _OrdersUTPNotNew As New clsOrdersUTP(False)
    ''' <summary>Each security's quote, merged from its updates, for the order windows.</summary>
    Private _LastQuotes As New Dictionary(Of String, nol_wrapper.clsNolWrapper.clsRecentInfo)
    Private _OrdersFunctions As New clsOrdersFunctions

#End Region

#Region "Lists"

    ''' <summary>
    ''' Adds the order's row to dgvOrders, or refreshes it when the order is listed already.
    ''' </summary>
    Friend Sub fAddOrderToList(ByVal Order As clsOrder)
        ' Looks the ID up first, so calling this for an order already listed updates that row
        ' instead of adding a second one.
        Dim Row As DataGridViewRow = fOrderRow(dgvOrders, Order.ID)
        If Row Is Nothing Then
            Row = dgvOrders.Rows(dgvOrders.Rows.Add())
            ' A new row's icon cell is replaced with an image cell so it can take the Image passed
            ' to SetValues below.
            Row.Cells(enuDgvOrdersColumns.colIcon) = New DataGridViewImageCell
        End If
        ' An order counts as a program order when its type is TRAILING_STOP or later in
        ' clsOrder.enuOrderType, or when it carries an execution condition. Program orders get
        ' icon 0; the others get icon 1.
        Dim blnProgramOrder As Boolean = Order.pOrderType >= clsOrder.enuOrderType.TRAILING_STOP OrElse Order.pExecutionConditions.pHasCondition
        ' _OrderCancelConditions is checked for Nothing before it is asked for the ID, so rows can
        ' be drawn before it exists.
        Dim blnCancelCondition As Boolean = _OrderCancelConditions IsNot Nothing AndAlso _OrderCancelConditions.fIndexOf(Order.ID) <> -1
        ' The values follow enuDgvOrdersColumns. Prices go through fPriceToString, so a zero level
        ' shows an empty cell. The side shows K for T_LONG and S otherwise.
        Row.SetValues(Order.ID, CInt(Order.pOrderType), imlIcons.Images(If(blnProgramOrder, 0, 1)), Order.pName,
                      fPriceToString(Order.pCurrentPrice, "#0.00##"),
                      If(Order.pExecutionConditions.pHasCondition, clsTexts._frmMain_dgvOrdersActive_ExecCondition, ""),
                      If(blnCancelCondition, clsTexts._frmMain_dgvOrdersActive_CancelCondition, ""),
                      If(Order.pDirection = clsOrder.enuTransactionDirection.T_LONG, "K", "S"),
                      fPriceToString(Order.pStopLossLevel, "#0.00##"), fPriceToString(Order.pTakeProfitLevel, "#0.00##"),
                      fPriceToString(Order.pPriceLimit, "#0.00##"), fPriceToString(Order.pPriceActivation, "#0.00##"),
                      Order.pTransactionAmount, Order.pAmountRest, Order.pTransactionAmountMin, Order.pTransactionAmountDisplay,
                      Order.pPackageAmount, Order.pTimeDelaySeconds,
                      Format(Order.pDateTimeBegin, "yyyy-MM-dd HH:mm:ss"), Format(Order.pDateTimeEnd, "yyyy-MM-dd HH:mm:ss"))
    End Sub

    ''' <summary>
    ''' One row per selected security, in the columns frmMain_Load adds: name, ISIN, group and
    ''' the number of offers shown; then NOL3 is asked for their quotes.
    ''' </summary>
    Friend Sub fShowSecurities()
        ' The grid is rebuilt from scratch, and unselected securities get no row. Other code reads
        ' these columns by index: 3 for the name and 25 for the offer levels.
        dgvSecurities.Rows.Clear()
        For intIndex As Integer = 0 To _Securities.Count - 1
            Dim Security As clsSecurity = _Securities(intIndex)
            If Security.Selected Then
                Dim Row As DataGridViewRow = dgvSecurities.Rows(dgvSecurities.Rows.Add())
                Row.Cells(3).Value = Security.Name
                Row.Cells(19).Value = Security.ISIN
                Row.Cells(24).Value = CInt(Security.Group)
                Row.Cells(25).Value = Security.Offers
            End If
        Next
        ' An empty name makes fAddToNolFilter subscribe every row just added.
        If _NolWrapper.fIsOnline Then fAddToNolFilter("")
    End Sub

    ''' <summary>
    ''' Fills dgvOrdersArchive from _OrdersArchive; called from a pool thread, so it runs on the
    ''' UI thread.
    ''' </summary>
    Friend Sub fShowOrdersArchive()
        ' Invoke waits for the UI thread, so the archive is fully drawn when the caller goes on.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf fShowOrdersArchive))
            Exit Sub
        End If
        dgvOrdersArchive.Rows.Clear()
        For intIndex As Integer = 0 To _OrdersArchive.Count - 1
            fAddOrderToArchiveList(_OrdersArchive(intIndex))
        Next
    End Sub

    Private Sub fAddOrderToArchiveList(ByVal Order As clsOrder)
        ' Only EXECUTED and CANCELLED get their own text. Any other archive reason keeps the
        ' unknown text.
        Dim strStatus As String = clsTexts._frmMain_OrdersArchiveStatusUnknown
        Select Case Order.pArchive
            Case clsOrder.enuArchiveReason.EXECUTED
                strStatus = clsTexts._frmMain_OrdersArchiveStatusExecuted
            Case clsOrder.enuArchiveReason.CANCELLED
                strStatus = clsTexts._frmMain_OrdersArchiveStatusCancelled
        End Select
        Dim Row As DataGridViewRow = dgvOrdersArchive.Rows(dgvOrdersArchive.Rows.Add())
        ' Column 2 is the icon column, so it needs an image cell before SetValues.
        Row.Cells(2) = New DataGridViewImageCell
        ' Unlike fAddOrderToList, only the type decides the icon here; execution conditions are
        ' not looked at.
        Dim blnProgramOrder As Boolean = Order.pOrderType >= clsOrder.enuOrderType.TRAILING_STOP
        ' The last column sums up type, side, amount and limit. Trim drops the trailing space when
        ' there is no limit: amount 10 with limit 40 ends in "K 10 40.00", and with limit 0 it
        ' ends in "K 10".
        Row.SetValues(Order.ID, CInt(Order.pOrderType), imlIcons.Images(If(blnProgramOrder, 0, 1)), Order.pName,
                      Format(Order.pExecutionTime, "yyyy-MM-dd HH:mm:ss"), Format(Order.pCreationTime, "yyyy-MM-dd HH:mm:ss"),
                      fPriceToString(Order.pCurrentPrice, "#0.00##"), strStatus,
                      String.Format("{0} {1} {2} {3}", Order.pOrderType, If(Order.pDirection = clsOrder.enuTransactionDirection.T_LONG, "K", "S"),
                                    Order.pTransactionAmount, fPriceToString(Order.pPriceLimit, "#0.00##")).Trim)
    End Sub

    ''' <summary>
    ''' A price as the order window shows it; no price (0 or less) is an empty text.
    ''' </summary>
    Friend Function fPriceToString(ByVal dblPrice As Double, ByVal strFormat As String) As String
        ' With "#0.00##", 12.5 gives "12.50" and 12.125 gives "12.125". A price of 0 or below
        ' gives an empty text.
        If dblPrice > 0 Then Return Format(dblPrice, strFormat)
        Return ""
    End Function

#End Region

#Region "Messages"

    ''' <summary>
    ''' Logs the error and shows it in frmError; callable from any thread.
    ''' </summary>
    Friend Sub fShowError(ByVal ex As Exception)
        ' Invoke rather than BeginInvoke, so the calling thread waits until the dialog is closed.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Exception)(AddressOf fShowError), ex)
            Exit Sub
        End If
        ' When no logger exists yet, logging is skipped and only the dialog is shown.
        If _Logger IsNot Nothing Then _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_ERROR, ex.Message)
        Dim objError As New frmError
        objError.txtDescription.Text = ex.Message
        objError.txtDetails.Text = ex.ToString
        objError.ShowDialog(Me)
    End Sub

    Private Sub fShowBlinkingMessage(ByVal strMessage As String)
        tslMessage.Text = strMessage
        tslMessage.Visible = True
        tslMessage.ForeColor = Color.Red
        ' tmrBlink_Tick swaps the colour every 500 ms until fHideBlinkingMessage stops the timer.
        tmrBlink.Interval = 500
        tmrBlink.Start()
    End Sub

    Private Sub fHideBlinkingMessage()
        tmrBlink.Stop()
        tslMessage.Visible = False
        tslMessage.Text = ""
    End Sub

    Private Sub tmrBlink_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrBlink.Tick
        tslMessage.ForeColor = If(tslMessage.ForeColor = Color.Red, SystemColors.ControlText, Color.Red)
    End Sub

#End Region

#Region "NOL3"

    ''' <summary>
    ''' Subscribes the names in dgvSecurities, or only strName when it is given.
    ''' </summary>
    Private Sub fAddToNolFilter(ByVal strName As String)
        ' A non-blank name subscribes just that security. A blank one walks dgvSecurities and
        ' subscribes each row's name from column 3.
        If strName.Trim.Length > 0 Then
            _NolWrapper.fAddToFilter(strName, True)
        Else
            For Each Row As DataGridViewRow In dgvSecurities.Rows
                _NolWrapper.fAddToFilter(CStr(Row.Cells(3).Value), True)
            Next
        End If
    End Sub

    Private Sub tsbNol3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbNol3.Click
        fNOLConnection()
    End Sub

    ''' <summary>
    ''' The program's own view decides: a lost connection (-4) leaves the wrapper's flag set.
    ''' </summary>
    Private Sub tmrReconnect_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrReconnect.Tick
        If _blnIsOnline Then
            tmrReconnect.Stop()
        Else
            fNOLConnection()
        End If
    End Sub

    Private Sub fConnectionStatus(ByVal intStatus As Integer) Handles _NolWrapper.evtConnectionStatus
        ' Status events can come from another thread. BeginInvoke queues the work on the UI thread
        ' without making the wrapper wait.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Integer)(AddressOf fConnectionStatus), intStatus)
            Exit Sub
        End If
        ' The cases are checked in order. The first one takes every status at or above
        ' INIT_STATUS_OK, so the named statuses below are reached only by lower codes.
        Select Case intStatus
            Case Is >= nol_wrapper.clsNolWrapper.INIT_STATUS_OK
                _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, clsTexts._frmMain_Nol3Status_Online)
                tmrReconnect.Stop()
                fSetConnectionStatus(False)
            ' Only a terminated session starts the 10 s reconnect timer; the other offline cases
            ' do not start it.
            Case nol_wrapper.clsNolWrapper.INIT_STATUS_SYNC_NOT_CONNECT
                _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_WARNING, clsTexts._frmMain_Nol3Status_Terminated)
                fSetConnectionStatus(True)
                fShowBlinkingMessage(clsTexts._frmMain_NOL3Terminated)
                tmrReconnect.Interval = 10000
                tmrReconnect.Start()
            ' An unknown user only warns and leaves fSetConnectionStatus uncalled.
            Case nol_wrapper.clsNolWrapper.INIT_STATUS_UNKNOWN_USER
                _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_WARNING, clsTexts._frmMain_Nol3Status_Offline)
                fShowBlinkingMessage(clsTexts._frmMain_NOL3InvestorOffline)
            Case nol_wrapper.clsNolWrapper.INIT_STATUS_DEFAULT
                _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_WARNING, clsTexts._frmMain_Nol3Status_NotStarted)
                fSetConnectionStatus(True)
                fShowBlinkingMessage(clsTexts._frmMain_NOL3NotStarted)
            Case Else
                _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_WARNING, clsTexts._frmMain_Nol3Status_Offline)
                fSetConnectionStatus(True)
                fShowBlinkingMessage(clsTexts._frmMain_NOL3Offline)
        End Select
    End Sub

    ''' <summary>
    ''' Fills the security's row by the quote's mask bits, then hands the quote to the orders.
    ''' </summary>
    Private Sub fQuotesOnline(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo) Handles _NolWrapper.evtQuotesOnline
        ' As in fConnectionStatus, the quote is queued on the UI thread because the grid and the
        ' orders are touched below.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of nol_wrapper.clsNolWrapper.clsRecentInfo)(AddressOf fQuotesOnline), RecentInfo)
            Exit Sub
        End If
        Try
            For Each Row As DataGridViewRow In dgvSecurities.Rows
                ' Names are compared upper-cased and trimmed, and every matching row is filled.
                If CStr(Row.Cells(3).Value).ToUpper.Trim = RecentInfo.ticker.Name.ToUpper.Trim Then fFillQuotesRow(Row, RecentInfo)
            Next
            ' The merge runs before the orders see the quote. Any value lookup made while they
            ' handle it therefore reads the merged fields, including this update's.
            fMergeQuote(RecentInfo)
            _OrdersActive.fReceiveQuotes(RecentInfo)
            _OrderCancelConditions.fReceiveQuotes(RecentInfo)
        Catch ex As Exception
            Me.fShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A quote carries only the fields its BitMask flags. Each flag writes just its own cell, and
    ''' the other cells keep their earlier values. Cells 4 to 9 are bid amount, bid size, bid, ask,
    ''' ask size and ask amount.
    ''' </summary>
    Private Sub fFillQuotesRow(ByVal Row As DataGridViewRow, ByVal Q As nol_wrapper.clsNolWrapper.clsRecentInfo)
        Dim strFormat As String = "#0.00##"
        If (Q.BitMask And 512) <> 0 Then Row.Cells(4).Value = Q.BidAmount
        If (Q.BitMask And 65536) <> 0 Then Row.Cells(5).Value = Q.BidSize
        If (Q.BitMask And 128) <> 0 Then Row.Cells(6).Value = fPriceToString(Q.Bid, strFormat)
        If (Q.BitMask And 256) <> 0 Then Row.Cells(7).Value = fPriceToString(Q.Ask, strFormat)
        If (Q.BitMask And 131072) <> 0 Then Row.Cells(8).Value = Q.AskSize
        If (Q.BitMask And 1024) <> 0 Then Row.Cells(9).Value = Q.AskAmount
        ' The reference price is written before the change is computed, so a quote carrying both
        ' fields uses the new reference.
        If (Q.BitMask And 1048576) <> 0 Then Row.Cells(14).Value = fPriceToString(Q.ReferPrice, strFormat)
        If (Q.BitMask And 1) <> 0 Then
            Row.Cells(10).Value = fPriceToString(Q.ValoLT, strFormat)
            Dim dblRefPrice As Double = 0
            ' The reference is read back from the cell's formatted text, so an empty cell counts
            ' as 0.
            If IsNumeric(Row.Cells(14).Value) Then dblRefPrice = CDbl(Row.Cells(14).Value)
            Dim dblPercent As Double = 0
            ' Change from the reference in percent: last 42 with reference 40 gives (42 - 40) / 40
            ' * 100 = 5, shown as "5.00" in green. A missing price on either side leaves 0, shown
            ' in dark blue.
            If Q.ValoLT > 0 AndAlso dblRefPrice > 0 Then dblPercent = (Q.ValoLT - dblRefPrice) / dblRefPrice * 100
            Row.Cells(11).Value = Format(dblPercent, "#0.00")
            Row.Cells(11).Style.ForeColor = If(dblPercent > 0, Color.FromArgb(0, 180, 0), If(dblPercent < 0, Color.FromArgb(250, 0, 0), Color.DarkBlue))
        End If
        If (Q.BitMask And 2) <> 0 Then Row.Cells(12).Value = Q.VoLT
        If (Q.BitMask And 4) <> 0 Then Row.Cells(13).Value = Q.ToLT
        If (Q.BitMask And 8) <> 0 Then Row.Cells(15).Value = fPriceToString(Q.Open, strFormat)
        If (Q.BitMask And 16) <> 0 Then Row.Cells(16).Value = fPriceToString(Q.High, strFormat)
        If (Q.BitMask And 32) <> 0 Then Row.Cells(17).Value = fPriceToString(Q.Low, strFormat)
        If (Q.BitMask And 64) <> 0 Then Row.Cells(18).Value = fPriceToString(Q.Close, strFormat)
        If (Q.BitMask And 8192) <> 0 Then Row.Cells(20).Value = Q.OpenInterest
        If (Q.BitMask And 2048) <> 0 Then Row.Cells(21).Value = Q.TotalVolume
        If (Q.BitMask And 4096) <> 0 Then Row.Cells(22).Value = Format(Q.TotalValue, "#,##0.00")
        If (Q.BitMask And 16384) <> 0 Then Row.Cells(23).Value = Q.Phase
        ' fFillOffers runs last, so when several levels are shown it overwrites the single values
        ' in cells 4 to 9.
        fFillOffers(Row, Q)
    End Sub

    ''' <summary>
    ''' Keeps each account's last statement, replacing the one of the same account.
    ''' </summary>
    Private Sub fStatement(ByVal Statements As nol_wrapper.clsNolWrapper.clsStatementCollection) Handles _NolWrapper.evtStatement
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of nol_wrapper.clsNolWrapper.clsStatementCollection)(AddressOf fStatement), Statements)
            Exit Sub
        End If
        ' Each incoming statement drops the kept one with the same name and is added at the end.
        ' For example, an update of account A over {A, B} leaves {B, new A}.
        For Each Statement As nol_wrapper.clsNolWrapper.clsStatement In Statements
            Dim Kept As New nol_wrapper.clsNolWrapper.clsStatementCollection
            For Each Old As nol_wrapper.clsNolWrapper.clsStatement In _arAccountData
                If Old.name <> Statement.name Then Kept.fAdd(Old)
            Next
            Kept.fAdd(Statement)
            ' The field gets a new collection rather than a changed one, so the open order windows
            ' are handed the new object below.
            _arAccountData = Kept
        Next
        ' ToList takes a copy of the open-form list before the loop runs.
        For Each Form As frmNewOrder In Application.OpenForms.OfType(Of frmNewOrder).ToList
            Form.fUpdateAccountInfo(_arAccountData)
        Next
    End Sub

    Friend Sub fEventLog(ByVal intLevel As Integer, ByVal strMessage As String) Handles _NolWrapper.evtEventLog
        ' intLevel is cast to clsLogger.enuMessageLogType, so the wrapper's levels must match its
        ' values. The method does not switch threads; it logs on whichever thread raised the
        ' event, including when MyApplication's handler calls it.
        _Logger.fAddToLog(CType(intLevel, clsLogger.enuMessageLogType), strMessage)
    End Sub

    Private Sub fOutlookMessage(ByVal strMessage As String) Handles _NolWrapper.evtOutlookMessage
        _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, strMessage)
    End Sub

#End Region

#Region "Orders"

    ''' <summary>
    ''' Keeps the fields of each update in the security's merged quote.
    ''' </summary>
    Private Sub fMergeQuote(ByVal Q As nol_wrapper.clsNolWrapper.clsRecentInfo)
        ' The same key form is used by every reader of _LastQuotes.
        Dim strName As String = Q.ticker.Name.ToUpper.Trim
        If Not _LastQuotes.ContainsKey(strName) Then
            ' A security's first quote is stored as it came. Later quotes only overwrite the
            ' fields their BitMask flags.
            _LastQuotes(strName) = Q
            Exit Sub
        End If
        Dim M As nol_wrapper.clsNolWrapper.clsRecentInfo = _LastQuotes(strName)
        If (Q.BitMask And 1) <> 0 Then M.ValoLT = Q.ValoLT
        If (Q.BitMask And 2) <> 0 Then M.VoLT = Q.VoLT
        If (Q.BitMask And 4) <> 0 Then M.ToLT = Q.ToLT
        If (Q.BitMask And 8) <> 0 Then M.Open = Q.Open
        If (Q.BitMask And 16) <> 0 Then M.High = Q.High
        If (Q.BitMask And 32) <> 0 Then M.Low = Q.Low
        If (Q.BitMask And 64) <> 0 Then M.Close = Q.Close
        If (Q.BitMask And 128) <> 0 Then M.Bid = Q.Bid
        If (Q.BitMask And 256) <> 0 Then M.Ask = Q.Ask
        If (Q.BitMask And 512) <> 0 Then M.BidAmount = Q.BidAmount
        If (Q.BitMask And 1024) <> 0 Then M.AskAmount = Q.AskAmount
        If (Q.BitMask And 2048) <> 0 Then M.TotalVolume = Q.TotalVolume
        If (Q.BitMask And 4096) <> 0 Then M.TotalValue = Q.TotalValue
        If (Q.BitMask And 8192) <> 0 Then M.OpenInterest = Q.OpenInterest
        If (Q.BitMask And 16384) <> 0 Then M.Phase = Q.Phase
        If (Q.BitMask And 65536) <> 0 Then M.BidSize = Q.BidSize
        If (Q.BitMask And 131072) <> 0 Then M.AskSize = Q.AskSize
        If (Q.BitMask And 1048576) <> 0 Then M.ReferPrice = Q.ReferPrice
        ' The merged mask collects every field ever received, so readers can tell which fields
        ' hold data. For example, a quote with mask 1 followed by one with mask 128 leaves 129.
        M.BitMask = M.BitMask Or Q.BitMask
        ' Offers are taken from every update, whatever its mask.
        M.Offers = Q.Offers
    End Sub

    ''' <summary>
    ''' A report of NOL3's order book: the order's row while it lives; when it ends, the archive.
    ''' </summary>
    Private Sub fOrderReport(ByVal OrderReport As nol_wrapper.clsNolWrapper.clsOrderReport) Handles _NolWrapper.evtOrderReport
        ' Reports are queued on the UI thread the same way as quotes.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of nol_wrapper.clsNolWrapper.clsOrderReport)(AddressOf fOrderReport), OrderReport)
            Exit Sub
        End If
        Try
            Dim Order As clsOrder = Nothing
            ' Both lists are offered the report, and the one that knows the order returns its
            ' index. If both knew it, the later list's order would be kept.
            For Each List As clsOrdersUTP In {_OrdersUTPNew, _OrdersUTPNotNew}
                Dim intIndex As Integer = List.fUpdateOrder(OrderReport)
                If intIndex >= 0 Then Order = List(intIndex)
            Next
            ' A report for an order that neither list knows is dropped.
            If Order Is Nothing Then Exit Sub
            If Order.pArchive = clsOrder.enuArchiveReason.NOT_ARCHIVE Then
                fAddOrderToList(Order)
            Else
                ' Archiving saves the order's file, moves its row, and only then takes it out of
                ' both lists.
                fMoveToArchive(Order)
                For Each List As clsOrdersUTP In {_OrdersUTPNew, _OrdersUTPNotNew}
                    If List.fIndexOf(Order.ID) >= 0 Then List.RemoveAt(List.fIndexOf(Order.ID))
                Next
                ' The program orders and the cancel rules are told the final state first, so
                ' conditions that wait on this order can react. Only then is the ended order's own
                ' cancel rule removed.
                _OrdersActive.fReceiveOrderStatus(Order.ID, Order.pArchive)
                _OrderCancelConditions.fReceiveOrderStatus(Order.ID, Order.pArchive)
                _OrderCancelConditions.fRemoveById(Order.ID)
            End If
        Catch ex As Exception
            Me.fShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A finished order: saved to the archive folder (unless the order saves itself), listed there
    ''' and gone from the active list.
    ''' </summary>
    Private Sub fMoveToArchive(ByVal Order As clsOrder, Optional ByVal blnSave As Boolean = True)
        ' blnSave is False where the order's file is not to be written here, as for program orders
        ' that end on their own.
        If blnSave Then Order.fXMLSave()
        fRemoveOrderRow(Order.ID)
        _OrdersArchive.fAdd(Order)
        fAddOrderToArchiveList(Order)
    End Sub

    ''' <summary>The row of dgvOrders or dgvOrdersArchive (ID in column 0) of the order, or Nothing.</summary>
    Private Function fOrderRow(ByVal Grid As DataGridView, ByVal intID As Long) As DataGridViewRow
        ' A linear scan of column 0, converted with CLng. Returns Nothing when no row has the ID.
        For Each Row As DataGridViewRow In Grid.Rows
            If CLng(Row.Cells(0).Value) = intID Then Return Row
        Next
        Return Nothing
    End Function

    Private Sub fRemoveOrderRow(ByVal intID As Long) Handles _OrdersActive.evtRemoveOrderActive
        Dim Row As DataGridViewRow = fOrderRow(dgvOrders, intID)
        If Row IsNot Nothing Then dgvOrders.Rows.Remove(Row)
    End Sub

    ''' <summary>
    ''' The active order with this ID: a program order, or a broker order from the reports.
    ''' </summary>
    Private Function fFindActiveOrder(ByVal intID As Long) As clsOrder
        ' Program orders are searched first, then broker orders that are not new, then new ones;
        ' the first hit wins.
        If _OrdersActive.fIndexOf(intID) >= 0 Then Return _OrdersActive.pItemByID(intID)
        For Each List As clsOrdersUTP In {_OrdersUTPNotNew, _OrdersUTPNew}
            If List.fIndexOf(intID) >= 0 Then Return List.pItemByID(intID)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends a broker order (new or changed) to NOL3; True when NOL3 took it.
    ''' </summary>
    Private Function fSendToNol(ByVal Order As clsOrder, ByVal blnShowError As Boolean) As Boolean
        Dim OrderReport As New nol_wrapper.clsNolWrapper.clsOrderReport
        ' fOrderSend fills OrderReport, and its Txt is added to the log line.
        Dim intRC As Integer = _OrdersFunctions.fOrderSend(_NolWrapper, Order, OrderReport)
        Return fCheckNolResult(intRC, OrderReport.Txt, Order, blnShowError)
    End Function

    ''' <summary>
    ''' Logs NOL3's answer; a refusal is also shown when the user sent the order himself.
    ''' </summary>
    Private Function fCheckNolResult(ByVal intRC As Integer, ByVal strText As String, ByVal Order As clsOrder, ByVal blnShowError As Boolean) As Boolean
        Dim strMessage As String = Order.pName & " " & Order.pOrderType.ToString & ": " & clsErrors.fApiOrderRequestToString(intRC) & " " & strText
        ' Only return code 18 is taken as accepted. Any other code is logged as an error, with the
        ' code in brackets, and gives False.
        If intRC = 18 Then
            _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, strMessage)
            Return True
        End If
        _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_ERROR, strMessage & " (" & intRC & ")")
        ' The message box appears only for orders the user sent himself; the executor and
        ' automatic sends pass False.
        If blnShowError Then MessageBox.Show(strMessage, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function

    ''' <summary>
    ''' Cancels an order: a program order is archived as cancelled, a broker order is cancelled at
    ''' NOL3 (its report archives it). True when done.
    ''' </summary>
    Private Function fOrderCancel(ByVal Order As clsOrder, ByVal blnProgramOrder As Boolean, ByVal blnAskQuestion As Boolean) As Boolean
        ' The question is asked only when the caller wants it and the setting allows it. Any
        ' answer but Yes leaves the order untouched and returns False.
        If blnAskQuestion AndAlso _LastSettings.DisplayOrderCancelQuestion Then
            If MessageBox.Show(clsTexts._frmMain_QuestionOrderCancel, clsTexts._ProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return False
        End If
        If blnProgramOrder Then
            ' A program order is cancelled locally, unhooked from _OrdersActive's handlers,
            ' removed from it, archived with its file, and its cancel rule dropped, in that order.
            Order.fCancel()
            _OrdersActive.fRemoveEventsHandlers(Order)
            _OrdersActive.fRemoveById(Order.ID)
            fMoveToArchive(Order)
            _OrderCancelConditions.fRemoveById(Order.ID)
            Return True
        End If
        ' For a broker order, the result only says whether NOL3 took the cancel request; the order
        ' stays listed until its report reaches fOrderReport. blnAskQuestion also serves as the
        ' show-error flag.
        Return fCheckNolResult(_OrdersFunctions.fOrderCancel(_NolWrapper, Order), "", Order, blnAskQuestion)
    End Function

    Private Function fIsProgramOrder(ByVal Order As clsOrder) As Boolean
        ' Membership in _OrdersActive alone decides.
        Return _OrdersActive.fIndexOf(Order.ID) >= 0
    End Function

    Private Sub fCancelOrderByCondition(ByVal intID As Long, ByRef blnResult As Boolean, ByRef blnOrderNotFound As Boolean) Handles _OrderCancelConditions.evtCancelOrder
        Dim Order As clsOrder = fFindActiveOrder(intID)
        ' An ID that is no longer active sets blnOrderNotFound for the rule's owner and is logged
        ' as a warning.
        If Order Is Nothing Then
            blnOrderNotFound = True
            _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_WARNING, "Warunek anulowania: nie znaleziono zlecenia " & intID)
        Else
            ' Cancelled with no question and no message box.
            blnResult = fOrderCancel(Order, fIsProgramOrder(Order), False)
        End If
    End Sub

#End Region

#Region "Order windows"

    ''' <summary>
    ''' Opens the order window for the selected security, or for ModifyOrder's security to change
    ''' that order.
    ''' </summary>
    Private Function fOpenOrderWindow(ByVal ModifyOrder As clsOrder) As frmNewOrder
        Dim strName As String = ""
        ' A modified order's own security takes priority over the grid's selection.
        If ModifyOrder IsNot Nothing Then
            strName = ModifyOrder.pName
        ElseIf dgvSecurities.CurrentRow IsNot Nothing Then
            strName = CStr(dgvSecurities.CurrentRow.Cells(3).Value)
        End If
        Dim intIndex As Integer = _Securities.pIndexByName(strName)
        ' No matching security, including the empty name when nothing is selected, stops with a
        ' warning and returns Nothing.
        If intIndex < 0 Then
            MessageBox.Show("Zaznacz walor na liście.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If
        Dim Form As frmNewOrder = fCreateOrderWindow(_Securities(intIndex), ModifyOrder)
        ' Show rather than ShowDialog, so several order windows can stay open; fStatement pushes
        ' account updates to each of them.
        Form.Show(Me)
        Return Form
    End Function

    ''' <summary>
    ''' The order window for a security with its last quote, joined to the main window's handlers.
    ''' </summary>
    Private Function fCreateOrderWindow(ByVal Security As clsSecurity, ByVal ModifyOrder As clsOrder) As frmNewOrder
        Dim RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo = Nothing
        ' A security with no quote yet gets an empty quote object, so the window always has one.
        If Not _LastQuotes.TryGetValue(Security.Name.ToUpper.Trim, RecentInfo) Then RecentInfo = New nol_wrapper.clsNolWrapper.clsRecentInfo
        Dim Form As New frmNewOrder(Security.ISIN, Security, _OrdersActive, _NolWrapper, RecentInfo, _arAccountData, _OrderCancelConditions, ModifyOrder, _LastSettings, 0)
        ' These handlers route the window's requests to the main window. fRemoteOrder builds a
        ' window the same way but never calls Show on it.
        AddHandler Form.evtModWarsetOrder, AddressOf fModWarsetOrder
        AddHandler Form.evtAddModProgramOrder, AddressOf fAddOrderToList
        AddHandler Form.evtOrderCancel, AddressOf fOrderCancelFromWindow
        AddHandler Form.evtUpdateOrderConditionFlag, AddressOf fUpdateOrderConditionFlag
        AddHandler Form.evtGetSecuritiesList, AddressOf fGetSecuritiesList
        AddHandler Form.evtGetSecurityInfo, AddressOf fGetSecurityInfo
        AddHandler Form.evtGetActiveOrdersList, AddressOf fGetActiveOrdersList
        If ModifyOrder IsNot Nothing Then
            ' An unchanged broker order raises nothing; its row shows its cancel conditions anew.
            AddHandler Form.FormClosed, Sub()
                                            ' Looked up again by ID because the order may have
                                            ' ended while the window was open; a missing order is
                                            ' skipped.
                                            Dim Order As clsOrder = fFindActiveOrder(ModifyOrder.ID)
                                            If Order IsNot Nothing Then fAddOrderToList(Order)
                                        End Sub
        End If
        Return Form
    End Function

    Private Sub tsbNewOrder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbNewOrder.Click, NewOrderToolStripMenuItem.Click, NewOrderContextMenuItem.Click
        fOpenOrderWindow(Nothing)
    End Sub

    Private Sub fModWarsetOrder(ByVal Order As clsOrder, ByRef blnResult As Boolean)
        ' True makes a refusal show a message box, since the user sent this order.
        blnResult = fSendToNol(Order, True)
    End Sub

    Private Sub fOrderCancelFromWindow(ByVal Order As clsOrder, ByVal blnProgramOrder As Boolean, ByVal blnAskQuestion As Boolean)
        ' The window's blnProgramOrder is not used; fIsProgramOrder works it out from
        ' _OrdersActive.
        fOrderCancel(Order, fIsProgramOrder(Order), blnAskQuestion)
    End Sub

    Private Sub fUpdateOrderConditionFlag(ByVal intID As Long, ByVal blnExecutionCondition As Boolean, ByVal blnCancelCondition As Boolean)
        ' Only a listed order is updated. The two flags set the two condition columns' texts
        ' directly.
        Dim Row As DataGridViewRow = fOrderRow(dgvOrders, intID)
        If Row Is Nothing Then Exit Sub
        Row.Cells(enuDgvOrdersColumns.colExecutionCondition).Value = If(blnExecutionCondition, clsTexts._frmMain_dgvOrdersActive_ExecCondition, "")
        Row.Cells(enuDgvOrdersColumns.colCancelCondition).Value = If(blnCancelCondition, clsTexts._frmMain_dgvOrdersActive_CancelCondition, "")
    End Sub

    ''' <summary>The watched securities' names.</summary>
    Private Sub fGetSecuritiesList(ByRef arList As ArrayList)
        ' One name per row of dgvSecurities, which means the selected securities in grid order.
        For Each Row As DataGridViewRow In dgvSecurities.Rows
            arList.Add(CStr(Row.Cells(3).Value))
        Next
    End Sub

    Private Sub fGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity)
        ' Security stays as the caller passed it when the name is unknown.
        Dim intIndex As Integer = _Securities.pIndexByName(strSecurityName)
        If intIndex >= 0 Then Security = _Securities(intIndex)
    End Sub

    ''' <summary>The active orders as "ID name side amount", the ID first.</summary>
    Private Sub fGetActiveOrdersList(ByRef arList As ArrayList)
        ' For example, "42 NAME K 10". Callers find an order by the ID before the first space.
        For Each Row As DataGridViewRow In dgvOrders.Rows
            arList.Add(String.Format("{0} {1} {2} {3}", Row.Cells(enuDgvOrdersColumns.colID).Value, Row.Cells(enuDgvOrdersColumns.colName).Value,
                                     Row.Cells(enuDgvOrdersColumns.colSide).Value, Row.Cells(enuDgvOrdersColumns.colAmountAll).Value))
        Next
    End Sub

    Private Sub fOrdersActive_evtOrderSend(ByVal Order As Object, ByRef blnExecuted As Boolean) Handles _OrdersActive.evtOrderSend
        ' False means that refusals of orders sent automatically appear only in the log.
        blnExecuted = fSendToNol(CType(Order, clsOrder), False)
    End Sub

    ''' <summary>
    ''' A program order changed: its row is refreshed, or it moves to the archive when it ended.
    ''' </summary>
    Private Sub fOrdersActive_evtUpdateOrderParams(ByRef Order As clsOrder) Handles _OrdersActive.evtUpdateOrderParams
        If Order.pArchive = clsOrder.enuArchiveReason.NOT_ARCHIVE Then
            fAddOrderToList(Order)
        Else
            ' The order is removed from _OrdersActive first, then archived with blnSave False, so
            ' its file is not written here.
            Dim Ended As clsOrder = Order
            _OrdersActive.fRemoveById(Ended.ID)
            fMoveToArchive(Ended, False)
        End If
    End Sub

    ''' <summary>The amount of the security (by ISIN) held on the account, from its statement.</summary>
    Private Sub fOrdersActive_evtGetOrderAmount(ByVal strIsin As String, ByVal strAccount As String, ByRef intOrderAmount As Integer) Handles _OrdersActive.evtGetOrderAmount
        ' Account names match exactly and ISINs case-insensitively. The last matching position
        ' wins, and intOrderAmount keeps the caller's value when none matches.
        For Each Statement As nol_wrapper.clsNolWrapper.clsStatement In _arAccountData
            If Statement.name = strAccount Then
                For Each Position As nol_wrapper.clsNolWrapper.clsPos In Statement.ptrPos
                    If Position.ticker.Isin.ToUpper = strIsin.ToUpper Then intOrderAmount = Position.acc110
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' A value of a security's last quote, or another order's state (0 active, 1 executed,
    ''' 2 cancelled).
    ''' </summary>
    Private Sub fGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal) Handles _OrdersActive.evtGetConditionElementValue, _OrderCancelConditions.evtGetConditionElementValue
        ' For ORDERS the element name is an order ID. Only an archived order sets a value, namely
        ' its archive reason, so an active or unknown order leaves decElementValue as the caller
        ' set it.
        If ElementType = clsOrderCondition.enuConditionDependency.ORDERS Then
            If IsNumeric(strElementName) Then
                Dim intID As Long = CLng(strElementName)
                Dim Archived As clsOrder = _OrdersArchive.pItemByID(intID)
                If Archived IsNot Nothing Then decElementValue = Archived.pArchive
            End If
            Exit Sub
        End If
        Dim Q As nol_wrapper.clsNolWrapper.clsRecentInfo = Nothing
        ' When there is no quote for the name yet, the value is left unchanged.
        If Not _LastQuotes.TryGetValue(strElementName.ToUpper.Trim, Q) Then Exit Sub
        Select Case QuotesElement
            Case clsOrderCondition.enuQuotesElement.BUY : decElementValue = CDec(Q.Bid)
            Case clsOrderCondition.enuQuotesElement.SELL : decElementValue = CDec(Q.Ask)
            Case clsOrderCondition.enuQuotesElement.LAST_PRICE : decElementValue = CDec(Q.ValoLT)
            Case clsOrderCondition.enuQuotesElement.LOP : decElementValue = Q.OpenInterest
            Case clsOrderCondition.enuQuotesElement.TRADING_VOLUME : decElementValue = Q.TotalVolume
            Case clsOrderCondition.enuQuotesElement.TRADING_VALUE : decElementValue = CDec(Q.TotalValue)
            ' Phase is taken only when numeric; any other phase leaves the value unchanged.
            Case clsOrderCondition.enuQuotesElement.SESSION_PHASE : If IsNumeric(Q.Phase) Then decElementValue = CDec(Q.Phase)
        End Select
    End Sub

#End Region

#Region "Active orders and the archive"

    ''' <summary>The order of dgvOrders' selected row, or Nothing (the user is told).</summary>
    Private Function fSelectedOrder() As clsOrder
        Dim Order As clsOrder = Nothing
        ' The ID in colID is looked up again, so a row whose order is gone counts as no selection.
        If dgvOrders.CurrentRow IsNot Nothing Then Order = fFindActiveOrder(CLng(dgvOrders.CurrentRow.Cells(enuDgvOrdersColumns.colID).Value))
        If Order Is Nothing Then MessageBox.Show(clsTexts._frmMain_WarningOrderModCancel, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return Order
    End Function

    Private Sub tsbOrderModify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbOrderModify.Click
        Dim Order As clsOrder = fSelectedOrder()
        If Order IsNot Nothing Then fOpenOrderWindow(Order)
    End Sub

    Private Sub tsbOrderCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbOrderCancel.Click
        Dim Order As clsOrder = fSelectedOrder()
        ' True asks first (if the setting allows it) and shows NOL3's refusal.
        If Order IsNot Nothing Then fOrderCancel(Order, fIsProgramOrder(Order), True)
    End Sub

    ''' <summary>Deletes the selected archived order, its file and its row, after asking.</summary>
    Private Sub tsbDelArchive_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbDelArchive.Click
        If dgvOrdersArchive.CurrentRow Is Nothing Then
            MessageBox.Show(clsTexts._frmMain_WarningOrderModCancel, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If MessageBox.Show(clsTexts._frmMain_QuestionOrderArchiveDel, clsTexts._ProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        fDeleteArchivedOrder(CLng(dgvOrdersArchive.CurrentRow.Cells(0).Value))
    End Sub

    Friend Sub fDeleteArchivedOrder(ByVal intID As Long)
        ' The file is named after the ID, so ID 42 gives 42.xml in the archive folder. A missing
        ' file is skipped, and the order still leaves the collection and the grid.
        Dim strFile As String = clsConfig.strTransactionsArchivePath & "\" & intID.ToString & ".xml"
        If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
        _OrdersArchive.fRemoveById(intID)
        Dim Row As DataGridViewRow = fOrderRow(dgvOrdersArchive, intID)
        If Row IsNot Nothing Then dgvOrdersArchive.Rows.Remove(Row)
    End Sub

    Private Sub EditCancelConditionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditCancelConditionsToolStripMenuItem.Click
        Dim Form As New frmEditOrderCancelCondition(_OrderCancelConditions)
        AddHandler Form.evtGetSecuritiesList, AddressOf fGetSecuritiesList
        ' The edited order's own entry is removed, so its condition cannot point at itself. The
        ' space in the prefix keeps ID 42 from matching an entry starting "421 ".
        AddHandler Form.evtGetActiveOrdersList, Sub(ByRef arList As ArrayList, ByVal intMyID As Long)
                                                    fGetActiveOrdersList(arList)
                                                    arList.Remove(arList.Cast(Of String).FirstOrDefault(Function(strOrder) strOrder.StartsWith(intMyID & " ")))
                                                End Sub
        ' fAddOrderToList works out both flags again from the order and _OrderCancelConditions, so
        ' the flags passed in are not used.
        AddHandler Form.evtUpdateOrderConditionFlag, Sub(ByVal intID As Long, ByVal blnExecutionCondition As Boolean, ByVal blnCancelCondition As Boolean)
                                                         Dim Order As clsOrder = fFindActiveOrder(intID)
                                                         If Order IsNot Nothing Then fAddOrderToList(Order)
                                                     End Sub
        Form.ShowDialog(Me)
    End Sub

    Private Sub IDShowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IDShowToolStripMenuItem.Click, IDShowCopyToolStripMenuItem.Click
        If dgvOrders.CurrentRow Is Nothing Then
            MessageBox.Show(clsTexts._frmMain_WarningOrderModCancel, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim strID As String = CStr(dgvOrders.CurrentRow.Cells(enuDgvOrdersColumns.colID).Value)
        ' Both menu items share this handler; only the copy item puts the ID on the clipboard.
        If sender Is IDShowCopyToolStripMenuItem Then Clipboard.SetText(strID)
        MessageBox.Show("ID: " & strID, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "Securities, offers, executor and settings"

    Private Sub ChangeListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChangeListToolStripMenuItem.Click, ChooseSecuritiesContextMenuItem.Click, tsbSelectionChange.Click
        Dim Form As New frmSecuritiesSelection(_Securities, _NolWrapper)
        If Form.ShowDialog(Me) = DialogResult.OK Then
            ' All subscriptions are dropped before fShowSecurities subscribes the newly selected
            ' securities, so deselected ones stop sending quotes.
            If _NolWrapper.fIsOnline Then _NolWrapper.fRemoveFromFilterAll()
            fShowSecurities()
        End If
    End Sub

    ''' <summary>A security's ISIN by its name, from NOL3's ticker list.</summary>
    Private Sub fGetIsin(ByVal strSymbol As String, ByRef strISIN As String) Handles _Securities.evtGetIsin
        Dim Tickers As New nol_wrapper.clsNolWrapper.clsNolTickers
        Dim Filter As New nol_wrapper.clsNolWrapper.clsNolTicker
        Filter.Name = strSymbol
        _NolWrapper.fGetTickers(Tickers, nol_wrapper.clsNolWrapper.enuTypeOfList.Symbol, Filter)
        ' The first ticker of the symbol search gives the ISIN. strISIN stays as passed when
        ' nothing is found.
        If Tickers.TickersList.Count > 0 Then strISIN = Tickers.TickersList.pItem(0).Isin
    End Sub

    ''' <summary>
    ''' Sets how many price levels the selected security shows (1 to 5) and keeps it in the list.
    ''' </summary>
    Private Sub tsbOffers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsb1Offer.Click, tsb2Offers.Click, tsb3Offers.Click, tsb4Offers.Click, tsb5Offers.Click,
            OneOfferToolStripMenuItem.Click, TwoOffersToolStripMenuItem.Click, ThreeOffersToolStripMenuItem.Click, FourOffersToolStripMenuItem.Click, FiveOffersToolStripMenuItem.Click
        If dgvSecurities.CurrentRow Is Nothing Then Exit Sub
        ' The position in the toolbar list plus one gives the level count: tsb3Offers is at index
        ' 2, so 3. A sender not found there gives -1 + 1 = 0, and the menu items are tried next.
        Dim intOffers As Integer = Array.IndexOf(New Object() {tsb1Offer, tsb2Offers, tsb3Offers, tsb4Offers, tsb5Offers}, sender) + 1
        If intOffers = 0 Then intOffers = Array.IndexOf(New Object() {OneOfferToolStripMenuItem, TwoOffersToolStripMenuItem, ThreeOffersToolStripMenuItem, FourOffersToolStripMenuItem, FiveOffersToolStripMenuItem}, sender) + 1
        Dim intIndex As Integer = _Securities.pIndexByName(CStr(dgvSecurities.CurrentRow.Cells(3).Value))
        If intIndex < 0 Then Exit Sub
        _Securities(intIndex).Offers = intOffers
        ' Saved at once so the count survives a restart. Column 25 then tells fFillOffers how many
        ' levels to draw.
        _Securities.fXMLSave()
        dgvSecurities.CurrentRow.Cells(25).Value = intOffers
        Dim Quote As nol_wrapper.clsNolWrapper.clsRecentInfo = Nothing
        ' The last merged quote redraws the row at once instead of waiting for the next update.
        If _LastQuotes.TryGetValue(CStr(dgvSecurities.CurrentRow.Cells(3).Value).ToUpper.Trim, Quote) Then fFillOffers(dgvSecurities.CurrentRow, Quote)
    End Sub

    ''' <summary>
    ''' With more than one level wanted, the bid and ask columns show a line per level of the
    ''' quote's offers (side 1 bid, 2 ask).
    ''' </summary>
    Private Sub fFillOffers(ByVal Row As DataGridViewRow, ByVal Q As nol_wrapper.clsNolWrapper.clsRecentInfo)
        ' The level count is read from the row's column 25, as set by fShowSecurities or
        ' tsbOffers_Click.
        Dim intLevels As Integer = CInt(Row.Cells(25).Value)
        ' With one level, or a quote without offers, the row keeps its normal height, and cells 4
        ' to 9 stay as fFillQuotesRow wrote them.
        If intLevels <= 1 OrElse Q.Offers.OffersCollection.Count = 0 Then
            Row.Height = dgvSecurities.RowTemplate.Height
            Exit Sub
        End If
        ' Six line lists, one for each of cells 4 to 9, in fFillQuotesRow's order: bid amount, bid
        ' size and bid price, then ask price, ask size and ask amount.
        Dim Lines(5) As List(Of String)
        For intColumn As Integer = 0 To 5
            Lines(intColumn) = New List(Of String)
        Next
        For Each Offer As nol_wrapper.clsNolWrapper.clsNolBidAskTbl In Q.Offers.OffersCollection
            ' Levels deeper than the wanted count are skipped.
            If Offer.Depth > intLevels Then Continue For
            ' Side 1 fills the bid columns; any other side fills the ask columns.
            If Offer.Side = 1 Then
                Lines(0).Add(CStr(Offer.Amount)) : Lines(1).Add(CStr(Offer.Size)) : Lines(2).Add(fPriceToString(Offer.Price, "#0.00##"))
            Else
                Lines(3).Add(fPriceToString(Offer.Price, "#0.00##")) : Lines(4).Add(CStr(Offer.Size)) : Lines(5).Add(CStr(Offer.Amount))
            End If
        Next
        For intColumn As Integer = 0 To 5
            Row.Cells(4 + intColumn).Value = String.Join(vbLf, Lines(intColumn))
            Row.Cells(4 + intColumn).Style.WrapMode = DataGridViewTriState.True
        Next
        ' The row grows to fit the longer side. For example, 3 bid lines and 2 ask lines give
        ' three times the template height.
        Row.Height = dgvSecurities.RowTemplate.Height * Math.Max(1, Math.Max(Lines(0).Count, Lines(3).Count))
    End Sub

    Private Sub tsbExecutorStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbExecutorStart.Click
        fSetExecutorState(True)
    End Sub

    Private Sub tsbExecutorStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbExecutorStop.Click
        fSetExecutorState(False)
    End Sub

    ''' <summary>Starts or stops the executor's timer and keeps the state for the next start.</summary>
    Private Sub fSetExecutorState(ByVal blnStarted As Boolean)
        ' The timer drives the executor, so while it is disabled fOrderExecute is not called.
        tmrExecutor.Enabled = blnStarted
        tsbExecutorStart.Enabled = Not blnStarted
        tsbExecutorStop.Enabled = blnStarted
        _Logger.fAddToLog(clsLogger.enuMessageLogType.MSG_INFO, If(blnStarted, clsTexts._frmMain_tsbExecutorStart, clsTexts._frmMain_tsbExecutorStop))
        ' During startup the restored state is applied without being written back. Any later start
        ' or stop is saved for the next run.
        If Not _blnStartingProcedure Then
            _LastSettings.ExecutorStarted = blnStarted
            _LastSettings.fXMLSave()
        End If
    End Sub

    ''' <summary>
    ''' Logs a line's error itself: under Mono a timer whose Tick throws never fires again, so
    ''' MyApplication's handler would keep the program but not the executor going.
    ''' </summary>
    Private Sub tmrExecutor_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrExecutor.Tick
        Try
            _OrderExecutor.fOrderExecute()
        Catch ex As Exception
            fEventLog(clsLogger.enuMessageLogType.MSG_ERROR, ex.Message)
        End Try
    End Sub

    Private Sub fOrderExecutor_evtOrderSend(ByVal Order As clsOrder, ByRef blnExecuted As Boolean) Handles _OrderExecutor.evtOrderSend
        blnExecuted = fSendToNol(Order, False)
    End Sub

    Private Sub ExecutorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExecutorToolStripMenuItem.Click
        _OrderExecutor.fExecutorChangeConfig()
        ' pInterval is in seconds and Interval in milliseconds, so 5 gives 5000. The value is
        ' reapplied after each config change.
        tmrExecutor.Interval = _OrderExecutor.pInterval * 1000
    End Sub

    Private Sub ProgramConfigToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProgramConfigToolStripMenuItem.Click
        Dim Form As New frmProgramConfig(_LastSettings)
        Form.ShowDialog(Me)
    End Sub

#End Region

#Region "Grids"

    Private Sub dgvSecurities_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvSecurities.CellPainting, dgvOrdersArchive.CellPainting
        ' The securities and archive grids are painted by the same handler as dgvOrders.
        dgvOrders_CellPainting(sender, e)
    End Sub

    ''' <summary>
    ''' Selects the first security whose name starts with the typed character.
    ''' </summary>
    Private Sub dgvSecurities_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles dgvSecurities.KeyPress
        For Each Row As DataGridViewRow In dgvSecurities.Rows
            ' Only the first character is matched, so typing p jumps to the first name starting
            ' with P or p. Handled is set only when a row was found.
            If CStr(Row.Cells(3).Value).StartsWith(e.KeyChar.ToString, StringComparison.OrdinalIgnoreCase) Then
                dgvSecurities.CurrentCell = Row.Cells(3)
                e.Handled = True
                Exit For
            End If
        Next
    End Sub

#End Region

#Region "Menu"

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click, tsbExit.Click
        Me.Close()
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' NOL3 is disconnected only while the wrapper reports being online.
        If _NolWrapper.fIsOnline Then _NolWrapper.fDisconnect()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        MessageBox.Show(clsTexts._ProgramName & " ver. 3.20", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub GuideToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GuideToolStripMenuItem.Click
        Dim objHelp As New frmHelp(clsOrder.enuOrderType.TRAILING_STOP)
        objHelp.Show(Me)
    End Sub

#End Region

#Region "Remoting"

    ''' <summary>
    ''' Publishes one RemoteBTPRO at tcp://host:8000/miriZa for MiriZaCOM's scripts.
    ''' </summary>
    Private Sub fRemotingConnection()
        ' The IP sink is first in the chain and hands each message to the binary formatter next.
        ' ClientIPAddress is therefore set before the call is deserialized and dispatched.
        Dim Provider As New clsIpInjectorSinkProvider
        Provider.Next = New BinaryServerFormatterSinkProvider
        Dim Properties As New Hashtable
        Properties("port") = 8000
        Properties("name") = "miriZa"
        ChannelServices.RegisterChannel(New TcpServerChannel(Properties, Provider), False)
        ' One instance is published under the URI miriZa and shared by every client. Its lease
        ' never ends, and its events reach this form's handlers.
        _RemoteBTPRO = New RemoteBTPRO.RemoteBTPRO
        RemotingServices.Marshal(_RemoteBTPRO, "miriZa")
    End Sub

    ''' <summary>Runs a remote call's work on the UI thread and hands its result back.</summary>
    Private Function fOnUiThread(Of T)(ByVal Work As Func(Of T)) As T
        ' Remoting calls arrive on channel threads. Invoke runs the work on the UI thread and
        ' blocks until it returns its value, so the event's ByRef results are set before
        ' RemoteBTPRO reads them.
        If Me.InvokeRequired Then Return CType(Me.Invoke(Work), T)
        Return Work()
    End Function

    ''' <summary>
    ''' A script's new order (ID 0) or change, through a window that is not shown.
    ''' </summary>
    Private Sub fRemoteOrder(ByVal OrderParams As IRemoteBTPRO.IRemoteBTPRO.clsOrderParams, ByRef strErrorMessage As String, ByRef blnSuccess As Boolean) Handles _RemoteBTPRO.evtOrder
        ' A lambda cannot use a ByRef parameter, so the error text goes through the local strError
        ' and is copied to strErrorMessage afterwards.
        Dim strError As String = ""
        blnSuccess = fOnUiThread(Function()
                                     Dim ModifyOrder As clsOrder = Nothing
                                     Dim strName As String = OrderParams.Name
                                     ' A nonzero ID changes that active order, and its security
                                     ' comes from the order rather than from OrderParams.Name.
                                     If OrderParams.ID <> 0 Then
                                         ModifyOrder = fFindActiveOrder(OrderParams.ID)
                                         If ModifyOrder Is Nothing Then
                                             strError = "Nie znaleziono zlecenia " & OrderParams.ID
                                             Return False
                                         End If
                                         strName = ModifyOrder.pName
                                     End If
                                     Dim intIndex As Integer = _Securities.pIndexByName(strName)
                                     If intIndex < 0 Then
                                         strError = "Nie znaleziono waloru " & strName
                                         Return False
                                     End If
                                     ' The window is created without being shown, and Using
                                     ' disposes it once fSendOrderCOM returns.
                                     Using Form As frmNewOrder = fCreateOrderWindow(_Securities(intIndex), ModifyOrder)
                                         Return Form.fSendOrderCOM(OrderParams, strError)
                                     End Using
                                 End Function)
        strErrorMessage = strError
    End Sub

    Private Sub fRemoteOrderCancel(ByVal intID As Long, ByRef strErrorMessage As String, ByRef blnSuccess As Boolean) Handles _RemoteBTPRO.evtOrderCancel
        Dim strError As String = ""
        blnSuccess = fOnUiThread(Function()
                                     Dim Order As clsOrder = fFindActiveOrder(intID)
                                     If Order Is Nothing Then
                                         strError = "Nie znaleziono zlecenia " & intID
                                         Return False
                                     End If
                                     ' No question and no message box, since nobody at the window
                                     ' answers a remote call.
                                     Return fOrderCancel(Order, fIsProgramOrder(Order), False)
                                 End Function)
        strErrorMessage = strError
    End Sub

    ''' <summary>-1 unknown, 0 active, 1 executed, 2 cancelled (MiriZaCOM.enuStatusZleceniaCOM).</summary>
    Private Sub fRemoteOrderStatus(ByVal intID As Long, ByRef intStatus As Integer, ByRef strErrorMessage As String) Handles _RemoteBTPRO.evtGetOrderStatus
        ' An active order wins over an archived one. An archived order gives its archive reason as
        ' an Integer, and anything else gives -1.
        intStatus = fOnUiThread(Function()
                                    If fFindActiveOrder(intID) IsNot Nothing Then Return 0
                                    Dim Archived As clsOrder = _OrdersArchive.pItemByID(intID)
                                    If Archived IsNot Nothing Then Return CInt(Archived.pArchive)
                                    Return -1
                                End Function)
        ' The error text is set only for -1. A found order leaves strErrorMessage as the caller
        ' passed it.
        If intStatus = -1 Then strErrorMessage = "Nie znaleziono zlecenia " & intID
    End Sub

    ''' <summary>The account's free cash: CASH, or CASHRECIVABLES when the statement has it.</summary>
    Private Sub fRemoteFreeCash(ByVal strAccount As String, ByRef dAmount As Decimal, ByRef strErrorMessage As String) Handles _RemoteBTPRO.evtFreeCash
        ' -1 marks "not found"; the lambda can only write a captured local, not the ByRef
        ' parameter.
        Dim decCash As Decimal = -1
        fOnUiThread(Function()
                        For Each Statement As nol_wrapper.clsNolWrapper.clsStatement In _arAccountData
                            If Statement.name.Trim.ToUpper = strAccount.Trim.ToUpper Then
                                For Each Fund As nol_wrapper.clsNolWrapper.clsFund In Statement.ptrFund
                                    ' CASH is taken only while nothing has been found yet, but
                                    ' CASHRECIVABLES always overwrites, so CASH 1000 and
                                    ' CASHRECIVABLES 1200 give 1200 in either order. Val reads the
                                    ' text with a dot as the decimal separator.
                                    If Fund.name.ToUpper.Trim = "CASH" AndAlso decCash < 0 Then decCash = CDec(Val(Fund.value))
                                    If Fund.name.ToUpper.Trim = "CASHRECIVABLES" Then decCash = CDec(Val(Fund.value))
                                Next
                            End If
                        Next
                        ' The True result only satisfies Func(Of T); the value comes back through
                        ' decCash.
                        Return True
                    End Function)
        If decCash < 0 Then
            strErrorMessage = "Nie znaleziono rachunku " & strAccount
        Else
            dAmount = decCash
        End If
    End Sub

    ''' <summary>The held (acc110) or locked (acc120) amount of a security by name, on all accounts.</summary>
    Private Function fPositionAmount(ByVal strName As String, ByVal blnLocked As Boolean) As Integer
        Return fOnUiThread(Function()
                               Dim intIndex As Integer = _Securities.pIndexByName(strName)
                               Dim strIsin As String = If(intIndex >= 0, _Securities(intIndex).ISIN.ToUpper, "")
                               Dim intAmount As Integer = 0
                               For Each Statement As nol_wrapper.clsNolWrapper.clsStatement In _arAccountData
                                   For Each Position As nol_wrapper.clsNolWrapper.clsPos In Statement.ptrPos
                                       ' Positions match by ISIN or by name and are summed over
                                       ' every account: 100 held on one account and 50 on another
                                       ' give 150. With no match the result is 0, and the two
                                       ' handlers below set no error text.
                                       If Position.ticker.Isin.ToUpper = strIsin OrElse Position.ticker.Name.ToUpper.Trim = strName.ToUpper.Trim Then
                                           intAmount += If(blnLocked, Position.acc120, Position.acc110)
                                       End If
                                   Next
                               Next
                               Return intAmount
                           End Function)
    End Function

    Private Sub fRemoteSecuritiesAmount(ByVal strName As String, ByRef intAmount As Integer, ByRef strErrorMessage As String) Handles _RemoteBTPRO.evtSecuritiesAmount
        intAmount = fPositionAmount(strName, False)
    End Sub

    Private Sub fRemoteSecuritiesLockedAmount(ByVal strName As String, ByRef intLockedAmount As Integer, ByRef strErrorMessage As String) Handles _RemoteBTPRO.evtSecuritiesLockedAmount
        intLockedAmount = fPositionAmount(strName, True)
    End Sub

    Private Sub fRemoteSecuritiesList(ByRef strSecuritiesList() As String) Handles _RemoteBTPRO.evtGetSecuritiesList
        ' Returns the names of dgvSecurities' rows, which are the selected securities in grid
        ' order.
        strSecuritiesList = fOnUiThread(Function()
                                            Dim arList As New ArrayList
                                            fGetSecuritiesList(arList)
                                            Return arList.Cast(Of String).ToArray
                                        End Function)
    End Sub

    ''' <summary>
    ''' One Object() of 20 plain values per active order, in ZlecenieCOM's constructor order.
    ''' </summary>
    Private Sub fRemoteOrdersActiveList(ByRef arOrdersActiveList() As Object) Handles _RemoteBTPRO.evtGetOrdersActiveList
        arOrdersActiveList = fOnUiThread(Function()
                                             Dim arList As New List(Of Object)
                                             For Each Row As DataGridViewRow In dgvOrders.Rows
                                                 ' The array follows dgvOrders' row order, and a row
                                                 ' whose order cannot be found is skipped.
                                                 Dim O As clsOrder = fFindActiveOrder(CLng(Row.Cells(enuDgvOrdersColumns.colID).Value))
                                                 If O Is Nothing Then Continue For
                                                 ' Only strings, numbers and dates are sent, so the
                                                 ' binary formatter can carry them to a client that
                                                 ' lacks the program's order classes. Enums go out as
                                                 ' Integer and prices as Double.
                                                 arList.Add(New Object() {O.ID.ToString, CInt(O.pOrderType), CInt(O.pDirection), O.pName, O.pAccount,
                                                     O.pTransactionAmount, O.pTransactionAmountMin, O.pTransactionAmountDisplay, CDbl(O.pPriceLimit), CDbl(O.pPriceActivation),
                                                     CInt(O.pTimeInForce), O.pDateTimeBegin, O.pDateTimeEnd, CInt(O.pTrailingStopAlgorithm), CDbl(O.pStopLossLevel),
                                                     CDbl(O.pSLLimit), CDbl(O.pTakeProfitLevel), CDbl(O.pTPLimit), O.pPackageAmount, O.pTimeDelaySeconds})
                                             Next
                                             Return arList.ToArray
                                         End Function)
    End Sub

    ''' <summary>{name, held, locked} per position of the accounts' statements.</summary>
    Private Sub fRemoteOwnedSecuritiesList(ByRef arOwnedSecuritiesList() As Object) Handles _RemoteBTPRO.evtGetOwnedSecuritiesList
        arOwnedSecuritiesList = fOnUiThread(Function()
                                                Dim arList As New List(Of Object)
                                                For Each Statement As nol_wrapper.clsNolWrapper.clsStatement In _arAccountData
                                                    For Each Position As nol_wrapper.clsNolWrapper.clsPos In Statement.ptrPos
                                                        Dim strName As String = Position.ticker.Name
                                                        Dim intIndex As Integer = _Securities.pIndexByIsin(Position.ticker.Isin)
                                                        ' NOL3's name is used when it is given. An empty
                                                        ' name is replaced by the listed security with the
                                                        ' same ISIN, and stays empty if there is none.
                                                        If strName.Trim.Length = 0 AndAlso intIndex >= 0 Then strName = _Securities(intIndex).Name
                                                        arList.Add(New Object() {strName, Position.acc110, Position.acc120})
                                                    Next
                                                Next
                                                Return arList.ToArray
                                            End Function)
    End Sub

#End Region

End Class
