''' <summary>
''' A script's client (MiriZaCOM) driving the running program over the remote link.
''' </summary>
<Collection("clsConfig")>
Public Class RemoteLinkTests

    <Fact>
    Public Sub ScriptsLimitOrderIsAmongTheProgramsActiveOrders()
        Dim Form As frmMain = fMainWindow()
        Assert.True(fWaitFor(Function() fSecurityCell("PKOBP", 7) <> ""))
        Dim Link As New MiriZaCOM
        Link.Polacz()
        Try
            Dim strError As String = ""
            Assert.True(Link.ZlecenieLIMIT(MiriZaCOM.enuOperacjaCOM.KUP, "00-22-000001", "PKOBP", 12, 0, 0, 10.5, MiriZaCOM.enuWaznoscZleceniaCOM.NA_SESJE, Date.Today, strError), strError)
            Dim strLimit As String = Format(10.5, "#0.00##")
            Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the script's order is not in the main window")
            Dim Order As ZlecenieCOM = Link.ListaAktywnychZlecen().FirstOrDefault(Function(Z) Z IsNot Nothing AndAlso Z.Cena = 10.5)
            Assert.NotNull(Order)
            Assert.Equal("PKOBP", Order.Nazwa)
            Assert.Equal(MiriZaCOM.enuOperacjaCOM.KUP, Order.TypOperacji)
            Assert.Equal(MiriZaCOM.enuStatusZleceniaCOM.AKTYWNE, Link.StatusZlecenia(Order.ID, strError))
        Finally
            Link.Rozlacz()
        End Try
    End Sub
End Class
