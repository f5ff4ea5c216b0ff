''' <summary>
''' The main window as the program starts it, on the NOL3 stand-in.
''' </summary>
<Collection("clsConfig")>
Public Class MainWindowTests

    <Fact>
    Public Sub MainWindowConnectsAndAQuoteLineFillsItsSecuritysRow()
        Dim Form As frmMain = fMainWindow()
        ' The PKOBP row exists before any quote arrives, because the securities file marks PKOBP
        ' as selected.
        Assert.NotNull(fOnUi(Function() fSecurityCell("PKOBP", 3)))
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) <> ""), "no quote filled KGHM's row")

        fAppendQuote("KGHM;140.50;100;1;140.70;100;1;141.00;25;141.00;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(141.0, "#0.00##")), "the appended line did not reach the row")
        ' The empty fields of the last line leave column 7 at 140.70 from the line before.
        Assert.Equal(Format(140.7, "#0.00##"), fOnUi(Function() fSecurityCell("KGHM", 7)))
        Assert.Equal(Format(0, "#0.00"), fOnUi(Function() fSecurityCell("KGHM", 11)))
        Assert.Equal("25", fOnUi(Function() fSecurityCell("KGHM", 12)))

        fAppendQuote("KGHM;;;;;;;148.05;5;;;;;5")
        ' 5.00 is 148.05 measured against 141.00 from the earlier line, in percent: 7.05 / 141.00
        ' × 100. The earlier line's value of 141.00 gave 0.00.
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 11) = Format(5.0, "#0.00")), "the change against the reference price is not shown")
        Assert.Equal(Format(140.7, "#0.00##"), fOnUi(Function() fSecurityCell("KGHM", 7)))
    End Sub

    <Fact>
    Public Sub ClosedNol3IsShownAndTheProgramReconnectsWhenItIsBack()
        Dim Form As frmMain = fMainWindow()
        Dim strClosed As String = IO.Path.Combine(strStubData, "closed")
        IO.File.WriteAllText(strClosed, "")
        ' The main window is shared by all tests, so the Finally deletes the closed marker even
        ' when an assert fails, and the following tests are not left disconnected.
        Try
            Assert.True(fWaitFor(Function() Form.tslMessage.Visible AndAlso Form.tslMessage.Text = clsTexts._frmMain_NOL3Terminated), "the lost connection is not shown")
            Assert.Contains(clsTexts._frmMain_Nol3Status_Terminated, fOnUi(Function() Form.rtfLog.Text))
        Finally
            IO.File.Delete(strClosed)
        End Try
        ' Reconnecting is given 25 seconds instead of the default ten. A fresh quote then proves
        ' that data flows again.
        Assert.True(fWaitFor(Function() Not Form.tslMessage.Visible, 25), "the program did not reconnect")
        fAppendQuote("KGHM;139.00;100;1;139.20;100;1;139.10;10;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(139.1, "#0.00##")), "quotes do not flow after the reconnect")
    End Sub
End Class
