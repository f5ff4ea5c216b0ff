''' <summary>
''' A script's client (MiriZaCOM) driving the running program over the remote link.
''' </summary>
<Collection("clsConfig")>
Public Class RemoteLinkTests

    <Fact>
    Public Sub ScriptsLimitOrderIsAmongTheProgramsActiveOrders()
        Dim Form As frmMain = fMainWindow()
        ' Waiting until PKOBP's column 7 is no longer empty makes sure the security has data
        ' before the script orders it.
        Assert.True(fWaitFor(Function() fSecurityCell("PKOBP", 7) <> ""))
        Dim Link As New MiriZaCOM
        ' Rozlacz sits in the Finally block, so the link is closed even when an assert fails.
        Link.Polacz()
        Try
            Dim strError As String = ""
            ' A session-long buy limit for 12 PKOBP at 10.50; on failure, the returned error
            ' string becomes the assert message.
            Assert.True(Link.ZlecenieLIMIT(MiriZaCOM.enuOperacjaCOM.KUP, "00-22-000001", "PKOBP", 12, 0, 0, 10.5, MiriZaCOM.enuWaznoscZleceniaCOM.NA_SESJE, Date.Today, strError), strError)
            Dim strLimit As String = Format(10.5, "#0.00##")
            Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the script's order is not in the main window")
            ' Seen from the script, the same order is found by its price and must report its name,
            ' a buy operation and an active status.
            Dim Order As ZlecenieCOM = Link.ListaAktywnychZlecen().FirstOrDefault(Function(Z) Z.Cena = 10.5)
            Assert.NotNull(Order)
            Assert.Equal("PKOBP", Order.Nazwa)
            Assert.Equal(MiriZaCOM.enuOperacjaCOM.KUP, Order.TypOperacji)
            Assert.Equal(MiriZaCOM.enuStatusZleceniaCOM.AKTYWNE, Link.StatusZlecenia(Order.ID, strError))

            ' The lists hold exactly what the program holds.
            Assert.Equal(fOnUi(Function() Form.dgvOrders.Rows.Cast(Of DataGridViewRow).Select(Function(Row) CStr(Row.Cells(0).Value)).ToArray),
                         Link.ListaAktywnychZlecen().Select(Function(Z) Z.ID).ToArray)
            ' Every owned position comes back non-null, and KGHM must be among them.
            Dim Owned As PosiadanePapieryWart() = Link.ListaPosiadanychPapierowWart()
            Assert.All(Owned, Sub(Position) Assert.NotNull(Position))
            Assert.Contains(Owned, Function(Position) Position.Nazwa = "KGHM")
        Finally
            Link.Rozlacz()
        End Try
    End Sub

    <Fact>
    Public Sub ScriptsPegChangeGetsItsNewLimit()
        Dim Form As frmMain = fMainWindow()
        Dim Link As New MiriZaCOM
        Link.Polacz()
        Try
            Dim strError As String = ""
            ' A PEG limit buy for 4 PKOBP with a limit of 60, found in the grid by that limit.
            Assert.True(Link.ZleceniePEGLimit(MiriZaCOM.enuOperacjaCOM.KUP, "00-22-000001", "PKOBP", 4, 60, MiriZaCOM.enuWaznoscZleceniaCOM.NA_SESJE, Date.Today, strError), strError)
            Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, Format(60, "#0.00##")) IsNot Nothing), "the PEG order is not listed")
            Dim strID As String = fOnUi(Function() CStr(fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, Format(60, "#0.00##")).Cells(0).Value))

            ' Changing the PEG through the link must reach both the main window's limit cell and
            ' the link's own list of active orders.
            Assert.True(Link.ModyfikujPEG(strID, 61.5, MiriZaCOM.enuWaznoscZleceniaCOM.NA_SESJE, Date.Today, strError), strError)
            ' The ?. lets the wait keep polling while the row is briefly missing, instead of
            ' throwing.
            Assert.True(fWaitFor(Function() CStr(fFindRow(Form.dgvOrders, 0, strID)?.Cells(frmMain.enuDgvOrdersColumns.colPriceLimit).Value) = Format(61.5, "#0.00##")), "the new limit is not shown")
            Assert.Equal(61.5, Link.ListaAktywnychZlecen().Single(Function(Z) Z.ID = strID).Cena)
        Finally
            Link.Rozlacz()
        End Try
    End Sub
End Class
