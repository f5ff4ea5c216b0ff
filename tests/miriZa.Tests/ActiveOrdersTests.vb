''' <summary>
''' The main window following orders until they end: cancel, cancel conditions, the archive.
''' </summary>
<Collection("clsConfig")>
Public Class ActiveOrdersTests

    Private Function fArchiveState(ByVal Form As frmMain, ByVal strID As String) As String
        ' Column 7 of the archive row whose column 0 holds the ID. When that row is missing, ?.
        ' yields Nothing, and the deletion test waits on exactly that.
        Return CStr(fFindRow(Form.dgvOrdersArchive, 0, strID)?.Cells(7).Value)
    End Function

    <Fact>
    Public Sub CancelFromTheMainWindowEndsABrokerOrder()
        Dim Form As frmMain = fMainWindow()
        Dim strID As String = fPlaceLimit("PKOBP", 15, 11.5D)
        fSelectOrder(strID)
        ' fOnUi can wait for the click to finish because the setup turns off
        ' DisplayOrderCancelQuestion, so no question dialog blocks the UI thread.
        fOnUi(Sub() Form.tsbOrderCancel.PerformClick())
        ' Archiving happens after the click returns, so the state is polled instead of read once.
        Assert.True(fWaitFor(Function() fArchiveState(Form, strID) = clsTexts._frmMain_OrdersArchiveStatusCancelled), "the cancelled order is not archived")
        Assert.Null(fOnUi(Function() fFindRow(Form.dgvOrders, 0, strID)))
    End Sub

    <Fact>
    Public Sub MetCancelConditionCancelsItsOrder()
        Dim Form As frmMain = fMainWindow()
        Dim strID As String = fPlaceLimit("PKOBP", 25, 11.25D)
        fSetCancelCondition(strID, New clsOrderCondition(clsOrderCondition.enuConditionDependency.SECURITY, "PKOBP", clsOrderCondition.enuQuotesElement.LAST_PRICE, "<", 40D))
        ' The condition is stored as a file named after the order ID in
        ' strOrderCancelConditionsPath.
        Assert.True(IO.File.Exists(IO.Path.Combine(clsConfig.strOrderCancelConditionsPath, strID & ".xml")))

        ' 40.05 is not below 40, so the order must survive. Waiting for 40.05 to show in column 10
        ' proves the line was processed before the order is checked.
        fAppendQuote("PKOBP;40.00;100;1;40.10;100;1;40.05;10;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("PKOBP", 10) = Format(40.05, "#0.00##")))
        Assert.NotNull(fOnUi(Function() fFindRow(Form.dgvOrders, 0, strID)))

        ' 39.85 is below 40, so the condition is met. Once the order is cancelled, the condition's
        ' file is deleted.
        fAppendQuote("PKOBP;39.80;100;1;39.90;100;1;39.85;10;;;;;5")
        Assert.True(fWaitFor(Function() fArchiveState(Form, strID) = clsTexts._frmMain_OrdersArchiveStatusCancelled), "the met condition did not cancel the order")
        Assert.False(IO.File.Exists(IO.Path.Combine(clsConfig.strOrderCancelConditionsPath, strID & ".xml")))
    End Sub

    <Fact>
    Public Sub CancelConditionChangedFromTheListIsGoneAsNoneAndFiresAtItsNewLevel()
        Dim Form As frmMain = fMainWindow()
        Dim strID As String = fPlaceLimit("KGHM", 10, 120D)
        ' Changed to none, the condition leaves the list, and a quote leaves the order active.
        Dim List As frmEditOrderCancelCondition = fOpenConditionFromList(strID)
        fOnUi(Sub()
                  Dim Dialog As frmCancelCondition = Application.OpenForms.OfType(Of frmCancelCondition).First
                  ' The combo index is set to the enum value ABSENCE.
                  Dialog.cmbCancelDependencyType.SelectedIndex = clsOrderCondition.enuConditionDependency.ABSENCE
                  Dialog.btnOK.PerformClick()
              End Sub)
        Assert.True(fWaitFor(Function() Not Application.OpenForms.OfType(Of frmCancelCondition).Any))
        ' A condition changed to none disappears from the list straight away.
        Assert.Null(fOnUi(Function() fFindRow(List.dgvConditions, 0, strID)))
        fOnUi(Sub() List.btnClose.PerformClick())
        fAppendQuote("KGHM;147.00;100;1;147.20;100;1;147.10;10;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(147.1, "#0.00##")))
        Assert.NotNull(fOnUi(Function() fFindRow(Form.dgvOrders, 0, strID)))

        ' Opening the list again first gives the order a new KGHM < 146 condition, which is why
        ' the dialog shows 146.
        List = fOpenConditionFromList(strID)
        fOnUi(Sub()
                  Dim Dialog As frmCancelCondition = Application.OpenForms.OfType(Of frmCancelCondition).First
                  Assert.Equal("KGHM", Dialog.cmbCancelElement.Text)
                  Assert.Equal("<", Dialog.cmbCancelOperator.Text)
                  Assert.Equal("146", Dialog.cmbCancelValue.Text)
                  Dialog.cmbCancelValue.Text = "145"
                  Dialog.btnOK.PerformClick()
              End Sub)
        Assert.True(fWaitFor(Function() Not Application.OpenForms.OfType(Of frmCancelCondition).Any))
        ' Only this order's row is read, and its column 2 text must now show the new level.
        Assert.Equal({"KGHM < 145"}, fOnUi(Function() List.dgvConditions.Rows.Cast(Of DataGridViewRow).Where(Function(Row) CStr(Row.Cells(0).Value) = strID).Select(Function(Row) CStr(Row.Cells(2).Value)).ToArray))
        fOnUi(Sub() List.btnClose.PerformClick())

        ' 145.50 is not below 145, so the order stays. The next line's 144.90 is below 145 and
        ' cancels it.
        fAppendQuote("KGHM;145.40;100;1;145.60;100;1;145.50;10;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(145.5, "#0.00##")))
        Assert.NotNull(fOnUi(Function() fFindRow(Form.dgvOrders, 0, strID)))
        fAppendQuote("KGHM;144.80;100;1;145.00;100;1;144.90;10;;;;;5")
        Assert.True(fWaitFor(Function() fArchiveState(Form, strID) = clsTexts._frmMain_OrdersArchiveStatusCancelled), "the changed condition did not cancel the order")
    End Sub

    ''' <summary>
    ''' Gives the order the cancel condition KGHM &lt; 146, opens the cancel-conditions list from the
    ''' menu, then that condition by double-click.
    ''' </summary>
    Private Function fOpenConditionFromList(ByVal strID As String) As frmEditOrderCancelCondition
        fSetCancelCondition(strID, New clsOrderCondition(clsOrderCondition.enuConditionDependency.SECURITY, "KGHM", clsOrderCondition.enuQuotesElement.LAST_PRICE, "<", 146D))
        ' The menu opens the list as a dialog, so the click is started without waiting; fOnUi
        ' would hit its timeout.
        fOnUiLater(Sub() fMainWindow().EditCancelConditionsToolStripMenuItem.PerformClick())
        Assert.True(fWaitFor(Function() Application.OpenForms.OfType(Of frmEditOrderCancelCondition).Any), "the list did not open")
        Dim List As frmEditOrderCancelCondition = fOnUi(Function() Application.OpenForms.OfType(Of frmEditOrderCancelCondition).First)
        Dim intRow As Integer = fOnUi(Function() fFindRow(List.dgvConditions, 0, strID).Index)
        ' OnCellDoubleClick is protected, so reflection raises the double-click on column 2 of the
        ' order's row. Because it opens a dialog, it too runs without waiting.
        fOnUiLater(Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(List.dgvConditions, {New DataGridViewCellEventArgs(2, intRow)}))
        Assert.True(fWaitFor(Function() Application.OpenForms.OfType(Of frmCancelCondition).Any), "the condition did not open")
        Return List
    End Function

    <Fact>
    Public Sub DeletingAnArchivedOrderRemovesItsFileAndRow()
        Dim Form As frmMain = fMainWindow()
        Dim strID As String = fPlaceLimit("PKOBP", 5, 10.75D)
        fSelectOrder(strID)
        fOnUi(Sub() Form.tsbOrderCancel.PerformClick())
        ' Any archive state will do; here the test only needs the row and its file to exist.
        Assert.True(fWaitFor(Function() fArchiveState(Form, strID) IsNot Nothing))
        Dim strFile As String = IO.Path.Combine(clsConfig.strTransactionsArchivePath, strID & ".xml")
        Assert.True(IO.File.Exists(strFile))

        ' The file and row are checked right after the call, without polling, so the deletion has
        ' to happen during the call itself.
        fOnUi(Sub() Form.fDeleteArchivedOrder(CLng(strID)))
        Assert.False(IO.File.Exists(strFile))
        Assert.Null(fOnUi(Function() fFindRow(Form.dgvOrdersArchive, 0, strID)))
    End Sub

    <Fact>
    Public Sub ModifiedLimitOrderGetsItsNewPriceAtNol3()
        Dim Form As frmMain = fMainWindow()
        Dim strID As String = fPlaceLimit("PKOBP", 8, 10.25D)
        Dim Window As frmNewOrder = fOpenModifyWindow(strID)
        fOnUi(Sub()
                  Window.numPriceLimit.Value = 10.4D
                  Window.btnOrderAccept.PerformClick()
              End Sub)
        ' The grid shows the limit in the #0.00## format, so 10.4 appears as 10.40.
        Assert.True(fWaitFor(Function() CStr(fFindRow(Form.dgvOrders, 0, strID)?.Cells(frmMain.enuDgvOrdersColumns.colPriceLimit).Value) = Format(10.4, "#0.00##")), "the new price is not shown")
    End Sub
End Class
