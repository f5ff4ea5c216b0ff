''' <summary>
''' The watched securities' selection and the order executor, as a user drives them.
''' </summary>
<Collection("clsConfig")>
Public Class SecuritiesAndExecutorTests

    <Fact>
    Public Sub SelectionDialogsOkSavesTheChosenSecuritiesAndTheGridShowsThem()
        Dim Form As frmMain = fMainWindow()
        ' The menu click is queued with fOnUiLater rather than run inside fOnUi, and the dialog is
        ' then looked up among the open forms once it appears.
        fOnUiLater(Sub() Form.ChangeListToolStripMenuItem.PerformClick())
        Assert.True(fWaitFor(Function() Application.OpenForms.OfType(Of frmSecuritiesSelection).Any), "the selection dialog did not open")
        fOnUi(Sub()
                  Dim Dialog As frmSecuritiesSelection = Application.OpenForms.OfType(Of frmSecuritiesSelection).First
                  ' PKNORLEN starts among the available securities and KGHM among the selected
                  ' ones; the add button moves PKNORLEN across before OK.
                  Assert.Contains("PKNORLEN", Dialog.lstAvailable.Items.Cast(Of String))
                  Assert.Contains("KGHM", Dialog.lstSelected.Items.Cast(Of String))
                  Dialog.lstAvailable.SelectedItem = "PKNORLEN"
                  Dialog.btnAddSelected.PerformClick()
                  Assert.Contains("PKNORLEN", Dialog.lstSelected.Items.Cast(Of String))
                  Dialog.btnOK.PerformClick()
              End Sub)
        ' A non-null cell means the grid has a PKNORLEN row even before any quote arrives.
        Assert.True(fWaitFor(Function() fSecurityCell("PKNORLEN", 3) IsNot Nothing), "the grid does not show the chosen security")
        fAppendQuote("PKNORLEN;62.00;400;4;62.10;350;3;62.05;100;61.50;5000;310250;;5")
        Assert.True(fWaitFor(Function() fSecurityCell("PKNORLEN", 10) = Format(62.05, "#0.00##")), "the chosen security's quotes do not show")
        ' A new clsSecurities read from the securities file proves that OK saved both the added
        ' security and the one selected before.
        Dim Saved As New clsSecurities
        Saved.fXMLLoad()
        Assert.True(Saved(Saved.pIndexByName("PKNORLEN")).Selected)
        Assert.True(Saved(Saved.pIndexByName("KGHM")).Selected)
    End Sub

    <Fact>
    Public Sub ExecutorTickPlacesAnOrderLineAndRefusesALineWithTooFewFields()
        Dim Form As frmMain = fMainWindow()
        ' fUseTempFolders returns this run's existing root, so the orders file sits beside the
        ' other test folders.
        Dim strOrders As String = IO.Path.Combine(fUseTempFolders(), "orders.txt")
        ' The executor is started before the file is written, so it has to pick up the lines on a
        ' later tick.
        fOnUi(Sub() Form.tsbExecutorStart.PerformClick())
        ' The first line has six fields, with its price 12,25 written with a decimal comma; the
        ' second line has only three.
        IO.File.WriteAllText(strOrders, "00-22-000001;KGHM;LIMIT;K;7;12,25" & vbCrLf & "00-22-000001;KGHM;LIMIT" & vbCrLf)
        Dim strLimit As String = Format(12.25, "#0.00##")
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the executor's order is not listed")
        ' colAmountAll shows 7, the amount from the line's fifth field.
        Assert.Equal("7", fOnUi(Function() CStr(fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit).Cells(frmMain.enuDgvOrdersColumns.colAmountAll).Value)))
        Assert.Contains("Niepoprawna ilość parametrów w wierszu: 00-22-000001;KGHM;LIMIT", fOnUi(Function() Form.rtfLog.Text))
        ' The executor empties the file after reading it, the rejected line included.
        Assert.Equal("", IO.File.ReadAllText(strOrders))
        fOnUi(Sub() Form.tsbExecutorStop.PerformClick())
    End Sub

    <Fact>
    Public Sub ExecutorLogsLinesWhoseValuesDoNotParseAndPlacesTheRest()
        Dim Form As frmMain = fMainWindow()
        Dim strOrders As String = IO.Path.Combine(fUseTempFolders(), "orders.txt")
        fOnUi(Sub() Form.tsbExecutorStart.PerformClick())
        ' The amount abc and the price 1.234,50 with a thousands dot both fail to parse; only the
        ' third line is valid.
        IO.File.WriteAllText(strOrders, "00-22-000001;PKOBP;LIMIT;K;abc;45,00" & vbCrLf & "00-22-000001;PKOBP;LIMIT;K;4;1.234,50" & vbCrLf &
                             "00-22-000001;PKOBP;LIMIT;K;3;13,75" & vbCrLf)
        Dim strLimit As String = Format(13.75, "#0.00##")
        ' The valid last line is placed, so a bad line is logged and skipped instead of stopping
        ' the executor.
        Assert.True(fWaitFor(Function() fFindRow(Form.dgvOrders, frmMain.enuDgvOrdersColumns.colPriceLimit, strLimit) IsNot Nothing), "the executor stopped after a bad line")
        Assert.Contains("Niepoprawna wartość w wierszu: 00-22-000001;PKOBP;LIMIT;K;abc;45,00", fOnUi(Function() Form.rtfLog.Text))
        Assert.Contains("Niepoprawna wartość w wierszu: 00-22-000001;PKOBP;LIMIT;K;4;1.234,50", fOnUi(Function() Form.rtfLog.Text))
        fOnUi(Sub() Form.tsbExecutorStop.PerformClick())
    End Sub
End Class
