''' <summary>
''' Orders placed from the order window as a user places them, and what becomes of them.
''' </summary>
<Collection("clsConfig")>
Public Class OrderWindowTests

    <Fact>
    Public Sub LimitOrderReachesNol3IsListedAndItsFillMovesItToTheArchive()
        ' The main form is shared, its grids are read only through fOnUi, and each expected change
        ' is polled with fWaitFor instead of being asserted at once.
        Dim Form As frmMain = fMainWindow()
        fAppendQuote("PKOBP;45.00;500;3;45.30;300;2;45.20;10;;;;;5")
        ' Waiting for the quoted 45.30 in the PKOBP row makes sure the quote has been taken in
        ' before the order is placed; grid cells hold prices formatted as #0.00##.
        Assert.True(fWaitFor(Function() fSecurityCell("PKOBP", 7) = Format(45.3, "#0.00##")))
        ' fPlaceLimit returns the new order's ID, which identifies its row by the first column in
        ' both the active and the archive grids.
        Dim strID As String = fPlaceLimit("PKOBP", 20, 45.1D)

        ' The next quote brings the quoted prices down to the order's 45.10 limit, and the test
        ' expects NOL3 to fill the order.
        fAppendQuote("PKOBP;45.00;500;3;45.10;300;2;45.10;10;;;;;5")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrdersArchive, 0, strID) IsNot Nothing), "the filled order is not in the archive")
        ' The order must leave the active list, not merely be copied into the archive.
        Assert.Null(fOnUi(Function() fFindRow(Form.dgvOrders, 0, strID)))
        ' Column 7 of the archive grid holds the status, and it is compared with the resource
        ' text, not with a literal.
        Assert.Equal(clsTexts._frmMain_OrdersArchiveStatusExecuted, fOnUi(Function() CStr(fFindRow(Form.dgvOrdersArchive, 0, strID).Cells(7).Value)))
        ' The archived file carries the same ID-based name that the active file has.
        Assert.True(IO.File.Exists(IO.Path.Combine(clsConfig.strTransactionsArchivePath, strID & ".xml")))
    End Sub

    <Fact>
    Public Sub TrailingStopOnAHeldSecuritySellsWhenQuotesFallThroughItsLevel()
        Dim Form As frmMain = fMainWindow()
        ' This quote shows 150.00 in KGHM's column 10, and the initial stop of 149 set below is
        ' one point under it.
        fAppendQuote("KGHM;149.90;100;1;150.10;100;1;150.00;10;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(150.0, "#0.00##")))
        Dim Window As frmNewOrder = fOpenOrderWindow("KGHM")
        ' The archive count is taken before the order exists, so the end of the test can expect
        ' exactly two more rows.
        Dim intArchived As Integer = fOnUi(Function() Form.dgvOrdersArchive.Rows.Count)
        ' All form input runs in a single UI-thread block: trailing-stop type, amount 10, stop
        ' 149, PKC as the exit type, then accept.
        fOnUi(Sub()
                  fChooseOrderType(Window, clsOrder.enuOrderType.TRAILING_STOP)
                  Window.numSecurityAmount.Value = 10
                  Window.numStopLoss.Value = 149D
                  Window.cmbTrailingStopOrderType.SelectedItem = "PKC"
                  Window.btnOrderAccept.PerformClick()
              End Sub)
        ' The type column holds the enum's number as text, so the trailing stop's row is found by
        ' that string.
        Dim strType As String = CStr(CInt(clsOrder.enuOrderType.TRAILING_STOP))
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colOrderType, strType) IsNot Nothing), "the trailing stop is not listed")
        ' From here on the order is followed by its ID, which is what the archive grid is searched
        ' by.
        Dim strID As String = fOnUi(Function() CStr(fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colOrderType, strType).Cells(0).Value))

        ' A new high of 155.10 moves the stop from 149 to 154.10, keeping the one-point gap it had
        ' to 150.00.
        fAppendQuote("KGHM;155.00;100;1;155.20;100;1;155.10;10;;;;;5")
        ' The stop trails one point below the new high.
        Assert.True(fWaitFor(Function() CStr(fFindRow(Form.dgvOrders, 0, strID)?.Cells(frmMain.enuDgvOrdersColumns.colStopLoss).Value) = Format(154.1, "#0.00##")), "the stop did not trail the high")
        ' Trailing the high must not end the order, so the archive stays the same size.
        Assert.Equal(intArchived, fOnUi(Function() Form.dgvOrdersArchive.Rows.Count))

        ' The quoted prices drop to about 153, below the 154.10 stop, so the trailing stop ends
        ' and sends its exit order.
        fAppendQuote("KGHM;153.00;100;1;153.20;100;1;153.00;10;;;;;5")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrdersArchive, 0, strID) IsNot Nothing), "the trailing stop did not end")
        ' Its exit, a PKC sell, is filled at NOL3 at the bid and archived as executed.
        Assert.True(fWaitFor(Function() Form.dgvOrdersArchive.Rows.Count = intArchived + 2), "the exit order was not filled")
    End Sub
End Class

''' <summary>
''' Sharing the collection name with the other test classes keeps these tests from running in
''' parallel with them, since xUnit runs one collection's tests one after another and they all use
''' clsConfig's paths.
''' </summary>
<Collection("clsConfig")>
Public Class OrderConditionTests

    <Fact>
    Public Sub OrderWithAnExecutionConditionWaitsUntilAQuoteMeetsIt()
        Dim Form As frmMain = fMainWindow()
        Dim Window As frmNewOrder = fOpenOrderWindow("PKOBP")
        ' The conditions are built in code and handed to the window's condition control, with an
        ' empty set as the second argument.
        Dim Conditions As New clsOrderConditions
        ' The buy on PKOBP is held until another security, KGHM, reaches a last price of 170.
        Conditions.fAdd(New clsOrderCondition(clsOrderCondition.enuConditionDependency.SECURITY, "KGHM", clsOrderCondition.enuQuotesElement.LAST_PRICE, ">=", 170D))
        fOnUi(Sub()
                  fChooseOrderType(Window, clsOrder.enuOrderType.LIMIT)
                  Window.numSecurityAmount.Value = 30
                  Window.numPriceLimit.Value = 11.75D
                  Window.ctrOrderConditionsControl.fSetAllConditions(Conditions, New clsOrderConditions)
                  Window.btnBuy.PerformClick()
              End Sub)
        Dim strLimit As String = Format(11.75, "#0.00##")
        ' The held order is found by its limit of 11.75 formatted as in the grid, and its
        ' condition column must show the text for an order that is waiting on a condition.
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the conditional order is not listed")
        Dim strWaitingID As String = fOnUi(Function() CStr(fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit).Cells(0).Value))
        Assert.Equal(clsTexts._frmMain_dgvOrdersActive_ExecCondition, fOnUi(Function() CStr(fFindRow(Form.dgvOrders, 0, strWaitingID).Cells(frmMain.enuDgvOrdersColumns.colExecutionCondition).Value)))

        ' 169.90 is just short of 170, so the order must stay; waiting for the 169.90 cell first
        ' makes sure this quote was processed before the check.
        fAppendQuote("KGHM;165.00;100;1;165.20;100;1;169.90;10;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(169.9, "#0.00##")))
        Assert.NotNull(fOnUi(Function() fFindRow(Form.dgvOrders, 0, strWaitingID)))

        ' Met: the program order leaves the list and NOL3's order takes its place.
        fAppendQuote("KGHM;170.00;100;1;170.20;100;1;170.10;10;;;;;5")
        ' Once the condition is met, the program's own ID leaves the list; the order sent to NOL3
        ' shows up under the same limit with an empty condition cell, which tells the two rows
        ' apart.
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, 0, strWaitingID) Is Nothing), "the condition did not send the order")
        Assert.True(fWaitFor(Function()
                                 Dim Row As DataGridViewRow = fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit)
                                 Return Row IsNot Nothing AndAlso CStr(Row.Cells(frmMain.enuDgvOrdersColumns.colExecutionCondition).Value) = ""
                             End Function), "NOL3's order is not listed")
    End Sub

    <Fact>
    Public Sub OrderHeldOnItsOwnSecurityGoesOutOnThatSecuritysQuote()
        Dim Form As frmMain = fMainWindow()
        Dim Window As frmNewOrder = fOpenOrderWindow("PKOBP")
        fOnUi(Sub()
                  fChooseOrderType(Window, clsOrder.enuOrderType.LIMIT)
                  Window.numSecurityAmount.Value = 10
                  Window.numPriceLimit.Value = 12.5D
                  ' Here the condition watches PKOBP itself, the security being ordered, and not
                  ' another one.
                  fChooseExecutionCondition(Window, "PKOBP", "Kurs", ">", "46")
                  Window.btnBuy.PerformClick()
              End Sub)
        Dim strLimit As String = Format(12.5, "#0.00##")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the held order is not listed")
        Dim strWaitingID As String = fOnUi(Function() CStr(fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit).Cells(0).Value))

        ' A quote on PKOBP alone, with no other security involved, must release the order.
        fAppendQuote("PKOBP;46.00;100;1;46.20;100;1;46.10;10;;;;;5")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, 0, strWaitingID) Is Nothing), "the security's own quote did not send the order")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "NOL3's order is not listed")
    End Sub

    <Fact>
    Public Sub ConditionRowsSaveTheChosenQuoteElementAndASessionPhaseAsItsNumber()
        Dim Window As frmNewOrder = fOpenOrderWindow("KGHM")
        Dim Condition As clsOrderCondition = fOnUi(Function()
                                                       ' Row 0 of the control's execution conditions is
                                                       ' read straight after it is filled, so the asserts
                                                       ' see what the control would save.
                                                       fChooseExecutionCondition(Window, "KGHM", "Wartość obrotu", ">", "1000")
                                                       Return Window.ctrOrderConditionsControl.fGetExecutionCondition()(0)
                                                   End Function)
        Assert.Equal(clsOrderCondition.enuQuotesElement.TRADING_VALUE, Condition.QuotesElement)
        Assert.Equal(">", Condition.ComparisonOperator)
        Assert.Equal(1000D, Condition.Value)

        Condition = fOnUi(Function()
                              ' No operator is passed for a session status; the control puts = in
                              ' its place.
                              fChooseExecutionCondition(Window, "KGHM", "Status sesji", Nothing, "Notowania ciągłe")
                              Return Window.ctrOrderConditionsControl.fGetExecutionCondition()(0)
                          End Function)
        Assert.Equal(clsOrderCondition.enuQuotesElement.SESSION_PHASE, Condition.QuotesElement)
        Assert.Equal("=", Condition.ComparisonOperator)
        Dim Conditions As New clsOrderConditions
        ' The condition is copied into a new set so it can be checked against a quote built by
        ' hand.
        Conditions.fAdd(New clsOrderCondition(Condition.Type, Condition.Name, Condition.QuotesElement, Condition.ComparisonOperator, Condition.Value))
        Dim objQuote As New clsNolWrapper.clsRecentInfo
        objQuote.ticker.Name = "KGHM"
        objQuote.BitMask = 16384
        objQuote.Phase = "2"
        ' Phase text 2 fails and 3 passes, so the chosen phase is kept as a number that is
        ' compared with the quote's phase.
        Assert.False(Conditions.fCheckCondition(objQuote))
        objQuote.Phase = "3"
        Assert.True(Conditions.fCheckCondition(objQuote))

        ' After a session status, a time is typed again and takes the chosen operator.
        Condition = fOnUi(Function()
                              fChooseExecutionCondition(Window, "KGHM", "Czas", ">", "10:30")
                              Return Window.ctrOrderConditionsControl.fGetExecutionCondition()(0)
                          End Function)
        ' A time is stored as the ticks of that time of day on day one, so 10:30 becomes 10.5
        ' hours of ticks in the decimal Value, read back here with CLng.
        Assert.Equal(New Date(1, 1, 1, 10, 30, 0).Ticks, CLng(Condition.Value))
        Assert.Equal(">", Condition.ComparisonOperator)

        ' The saved condition shows again in a new order window.
        Dim Reopened As frmNewOrder = fOpenOrderWindow("KGHM")
        ' The reopened window must select the saved phase's label again in the first activation
        ' combo, so the stored number maps back to the same text.
        Assert.Equal("Notowania ciągłe", fOnUi(Function()
                                                   Reopened.ctrOrderConditionsControl.fSetAllConditions(Conditions, New clsOrderConditions)
                                                   Return CStr(CType(Reopened.ctrOrderConditionsControl.Controls("cmbActivationValue0"), ComboBox).SelectedItem)
                                               End Function))
        ' Both windows are closed on the UI thread so that neither is left open after the test.
        fOnUi(Sub()
                  Window.Close()
                  Reopened.Close()
              End Sub)
    End Sub

    <Fact>
    Public Sub OrderCheckRefusesAnEmptyAmount()
        Dim Window As frmNewOrder = fOpenOrderWindow("PKOBP")
        ' The amount is left unset while the other fields of a limit buy are filled in, so the
        ' amount is the only gap.
        Dim OrderParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams
        OrderParams.OrderType = clsOrder.enuOrderType.LIMIT
        OrderParams.Direction = clsOrder.enuTransactionDirection.T_LONG
        OrderParams.Account = "00-22-000001"
        OrderParams.Name = "PKOBP"
        OrderParams.PriceLimit = 44D
        OrderParams.DateTimeBegin = Date.Today
        OrderParams.DateTimeEnd = Date.Today
        Dim strError As String = ""
        ' fSendOrderCOM returns False and puts its message in the ByRef error string; the message
        ' is compared word for word, so changing its wording breaks this test.
        Assert.False(fOnUi(Function() Window.fSendOrderCOM(OrderParams, strError)))
        Assert.Equal("Ilość kupowanych/sprzedawanych papierów musi być większa od 0.", strError)
        fOnUi(Sub() Window.Close())
    End Sub
End Class
