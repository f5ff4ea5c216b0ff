Imports System.Threading

''' <summary>
''' Runs the program's main window (My.Forms' frmMain, as the program starts it) on its own UI
''' thread, once per test run, with the NOL3 stand-in reading a data folder of the tests.
''' </summary>
Friend Module MainWindow
    Friend strStubData As String
    Private _Form As frmMain

    Friend Function fMainWindow() As frmMain
        If _Form IsNot Nothing Then Return _Form
        Dim strRoot As String = fUseTempFolders()
        strStubData = IO.Path.Combine(strRoot, "nol3")
        IO.Directory.CreateDirectory(strStubData)
        IO.File.WriteAllLines(IO.Path.Combine(strStubData, "instruments.txt"), {
            "PLKGHM000017;KGHM;NM;ESVUFR;01", "PLPKO0000016;PKOBP;NM;ESVUFR;01", "PLPKN0000018;PKNORLEN;NM;ESVUFR;01"})
        IO.File.WriteAllLines(IO.Path.Combine(strStubData, "accounts.txt"), {
            "A;00-22-000001;50000.00", "P;00-22-000001;PLKGHM000017;100;0"})
        IO.File.WriteAllLines(IO.Path.Combine(strStubData, "quotes.txt"), {
            "KGHM;150.10;200;3;150.30;150;2;150.20;50;148.00;1200;180240;;5",
            "PKOBP;45.20;1000;7;45.25;800;5;45.22;300;45.00;15000;678300;;5"})
        Environment.SetEnvironmentVariable("NOL3_STUB_DATA", strStubData)
        IO.File.WriteAllText(clsConfig.strSecuritiesFile,
            "<SECURITIES><STOCK S_ISIN=""PLKGHM000017"" S_NAME=""KGHM"" S_GROUP=""1"" S_SELECTED=""True"" S_OFFERS=""1"" />" &
            "<STOCK S_ISIN=""PLPKO0000016"" S_NAME=""PKOBP"" S_GROUP=""1"" S_SELECTED=""True"" S_OFFERS=""1"" />" &
            "<STOCK S_ISIN=""PLPKN0000018"" S_NAME=""PKNORLEN"" S_GROUP=""1"" S_SELECTED=""False"" S_OFFERS=""1"" /></SECURITIES>")

        Dim ExecutorConfig As New clsOrderExecutorConfig
        ExecutorConfig.RefreshDelay = 1
        ExecutorConfig.Path = IO.Path.Combine(strRoot, "orders.txt")
        ExecutorConfig.fXMLSave()

        Dim Settings As New clsLastSettings
        Settings.DisplayOrderCancelQuestion = False
        Settings.fXMLSave()

        Dim Shown As New ManualResetEvent(False)
        Dim UiThread As New Thread(Sub()
                                       Dim Form As frmMain = Global.miriZa.My.MyProject.Forms.frmMain
                                       AddHandler Form.Shown, Sub() Shown.Set()
                                       _Form = Form
                                       Application.Run(Form)
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Assert.True(Shown.WaitOne(TimeSpan.FromSeconds(30)), "the main window did not open")
        Return _Form
    End Function

    ''' <summary>
    ''' Runs the step on the UI thread; fails, rather than hangs, when a dialog the step opened
    ''' keeps it from returning.
    ''' </summary>
    Friend Function fOnUi(Of T)(ByVal Func As Func(Of T)) As T
        Dim Result As IAsyncResult = _Form.BeginInvoke(Func)
        Assert.True(Result.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(20)), "the window did not answer (a dialog is open?)")
        Return CType(_Form.EndInvoke(Result), T)
    End Function

    ''' <summary>Starts the step on the UI thread without waiting, for one that opens a dialog.</summary>
    Friend Sub fOnUiLater(ByVal Action As Action)
        _Form.BeginInvoke(Action)
    End Sub

    Friend Sub fOnUi(ByVal Action As Action)
        fOnUi(Function()
                  Action()
                  Return True
              End Function)
    End Sub

    ''' <summary>
    ''' Polls the condition on the UI thread until it holds or the seconds (ten unless given) pass.
    ''' </summary>
    Friend Function fWaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal intSeconds As Integer = 10) As Boolean
        Dim dtUntil As Date = Date.Now.AddSeconds(intSeconds)
        While Date.Now < dtUntil
            If fOnUi(Condition) Then Return True
            Thread.Sleep(50)
        End While
        Return False
    End Function

    Friend Sub fAppendQuote(ByVal strLine As String)
        IO.File.AppendAllText(IO.Path.Combine(strStubData, "quotes.txt"), strLine & vbLf)
    End Sub

    Friend Function fSecurityCell(ByVal strName As String, ByVal intColumn As Integer) As String
        For Each Row As DataGridViewRow In _Form.dgvSecurities.Rows
            If CStr(Row.Cells(3).Value) = strName Then Return CStr(Row.Cells(intColumn).Value)
        Next
        Return Nothing
    End Function
End Module

''' <summary>
''' The user's steps in the main window and the order window.
''' </summary>
Friend Module UserSteps
    Friend Function fOpenOrderWindow(ByVal strName As String) As frmNewOrder
        Dim Form As frmMain = fMainWindow()
        Assert.True(fWaitFor(Function() fSecurityCell(strName, 10) <> ""), "no quote for " & strName)
        Return fOnUi(Function()
                         For Each Row As DataGridViewRow In Form.dgvSecurities.Rows
                             If CStr(Row.Cells(3).Value) = strName Then Form.dgvSecurities.CurrentCell = Row.Cells(3)
                         Next
                         Form.tsbNewOrder.PerformClick()
                         Return Application.OpenForms.OfType(Of frmNewOrder).Last
                     End Function)
    End Function

    ''' <summary>Places a LIMIT buy from the order window; returns its ID once it is listed.</summary>
    Friend Function fPlaceLimit(ByVal strName As String, ByVal intAmount As Integer, ByVal decLimit As Decimal) As String
        Dim Form As frmMain = fMainWindow()
        Dim Window As frmNewOrder = fOpenOrderWindow(strName)
        fOnUi(Sub()
                  fChooseOrderType(Window, clsOrder.enuOrderType.LIMIT)
                  Window.numSecurityAmount.Value = intAmount
                  Window.numPriceLimit.Value = decLimit
                  Window.btnBuy.PerformClick()
              End Sub)
        Dim strLimit As String = Format(decLimit, "#0.00##")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the LIMIT order is not listed")
        Return fOnUi(Function() CStr(fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit).Cells(0).Value))
    End Function

    Friend Sub fSelectOrder(ByVal strID As String)
        Dim Form As frmMain = fMainWindow()
        fOnUi(Sub() Form.dgvOrders.CurrentCell = fFindRow(Form.dgvOrders, 0, strID).Cells(3))
    End Sub

    ''' <summary>Selects the order in dgvOrders and opens it in the order window to change it.</summary>
    Friend Function fOpenModifyWindow(ByVal strID As String) As frmNewOrder
        Dim Form As frmMain = fMainWindow()
        fSelectOrder(strID)
        Return fOnUi(Function()
                         Form.tsbOrderModify.PerformClick()
                         Return Application.OpenForms.OfType(Of frmNewOrder).Last
                     End Function)
    End Function

    ''' <summary>
    ''' Sets the order's cancel condition in its modify window, as a user does; waits for its A flag.
    ''' </summary>
    Friend Sub fSetCancelCondition(ByVal strID As String, ByVal Condition As clsOrderCondition)
        Dim Form As frmMain = fMainWindow()
        Dim Window As frmNewOrder = fOpenModifyWindow(strID)
        Dim CancelConditions As New clsOrderConditions
        CancelConditions.fAdd(Condition)
        fOnUi(Sub()
                  Window.ctrOrderConditionsControl.fSetAllConditions(New clsOrderConditions, CancelConditions)
                  Window.btnOrderAccept.PerformClick()
              End Sub)
        Assert.True(fWaitFor(Function() CStr(fFindRow(Form.dgvOrders, 0, strID)?.Cells(frmMain.enuDgvOrdersColumns.colCancelCondition).Value) = clsTexts._frmMain_dgvOrdersActive_CancelCondition), "the cancel condition is not shown")
    End Sub

    Friend Sub fChooseOrderType(ByVal Window As frmNewOrder, ByVal OrderType As clsOrder.enuOrderType)
        For intIndex As Integer = 0 To Window.cmbOrderType.Items.Count - 1
            If CType(Window.cmbOrderType.Items(intIndex), clsComboBoxIconItem).pID = OrderType Then Window.cmbOrderType.SelectedIndex = intIndex
        Next
    End Sub

    ''' <summary>
    ''' Fills the first activation condition row as a user does: a security's quote element, then
    ''' the operator (unless fixed) and the value, typed or picked from the value's list.
    ''' </summary>
    Friend Sub fChooseExecutionCondition(ByVal Window As frmNewOrder, ByVal strSecurity As String, ByVal strQuotesElement As String, ByVal strOperator As String, ByVal strValue As String)
        Dim Row As Control.ControlCollection = Window.ctrOrderConditionsControl.Controls
        CType(Row("cmbActivationType0"), ComboBox).SelectedIndex = clsOrderCondition.enuConditionDependency.SECURITY
        CType(Row("cmbActivationElement0"), ComboBox).SelectedItem = strSecurity
        CType(Row("cmbActivationQuotesElement0"), ComboBox).SelectedItem = strQuotesElement
        If strOperator IsNot Nothing Then CType(Row("cmbActivationOperator0"), ComboBox).SelectedItem = strOperator
        Dim Value As ComboBox = CType(Row("cmbActivationValue0"), ComboBox)
        If Value.DropDownStyle = ComboBoxStyle.DropDownList Then Value.SelectedItem = strValue Else Value.Text = strValue
    End Sub

    ''' <summary>The row of dgvOrders (or the archive grid) whose cell in the column holds the text.</summary>
    Friend Function fFindRow(ByVal Grid As DataGridView, ByVal intColumn As Integer, ByVal strText As String) As DataGridViewRow
        For Each Row As DataGridViewRow In Grid.Rows
            If CStr(Row.Cells(intColumn).Value) = strText Then Return Row
        Next
        Return Nothing
    End Function
End Module
