''' <summary>
''' The main window as the program starts it, on the NOL3 stand-in.
''' </summary>
<Collection("clsConfig")>
Public Class MainWindowTests

    <Fact>
    Public Sub MainWindowConnectsAndAQuoteLineFillsItsSecuritysRow()
        Dim Form As frmMain = fMainWindow()
        Assert.Equal(2, fOnUi(Function() Form.dgvSecurities.Rows.Count))
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(150.2, "#0.00##")), "the snapshot did not fill KGHM's row")
        Assert.Equal(Format(150.3, "#0.00##"), fOnUi(Function() fSecurityCell("KGHM", 7)))

        fAppendQuote("KGHM;150.50;100;1;150.70;100;1;151.00;25;;;;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("KGHM", 10) = Format(151.0, "#0.00##")), "the appended line did not reach the row")
        Assert.Equal(Format(2.03, "#0.00"), fOnUi(Function() fSecurityCell("KGHM", 11)))
        Assert.Equal("25", fOnUi(Function() fSecurityCell("KGHM", 12)))
        Assert.Equal(Format(45.25, "#0.00##"), fOnUi(Function() fSecurityCell("PKOBP", 7)))
    End Sub
End Class
