''' <summary>
''' Choosing the watched securities: the available ones (by group and the find box) and the
''' selected ones, moved between the lists on clsSecurities' temporary selection; add, modify and
''' delete through frmSecurityAdd; the catalogue downloaded from NOL3 by clsSecListUpdate. OK
''' approves the selection and saves the list.
''' </summary>
Friend Class frmSecuritiesSelection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DropDownList keeps SelectedItem one of the added group objects, which fShowLists casts to
    ''' clsSecuritiesSelectionGroup on every refresh.
    ''' </summary>
    Friend WithEvents cmbGroup As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents txtFind As New TextBox
    ''' <summary>
    ''' Both lists hold security names, not objects, so every action maps a name back to its entry
    ''' through pIndexByName. Sorted shows names alphabetically whatever their order in _Securities,
    ''' and MultiExtended lets one click move several names.
    ''' </summary>
    Friend WithEvents lstAvailable As New ListBox With {.SelectionMode = SelectionMode.MultiExtended, .Sorted = True, .IntegralHeight = False}
    Friend WithEvents lstSelected As New ListBox With {.SelectionMode = SelectionMode.MultiExtended, .Sorted = True, .IntegralHeight = False}
    Friend WithEvents btnAddSelected As New Button With {.Text = ">"}
    Friend WithEvents btnAddAll As New Button With {.Text = ">>"}
    Friend WithEvents btnRemoveSelected As New Button With {.Text = "<"}
    Friend WithEvents btnRemoveAll As New Button With {.Text = "<<"}
    Friend WithEvents btnAdd As New Button With {.Text = clsTexts._frmSecuritiesSelection_btnAdd}
    Friend WithEvents btnMod As New Button With {.Text = clsTexts._frmSecuritiesSelection_btnMod}
    Friend WithEvents btnRem As New Button With {.Text = clsTexts._frmSecuritiesSelection_btnRem}
    Friend WithEvents btnDownload As New Button With {.Text = "NOL3"}
    Friend WithEvents btnOK As New Button With {.Text = clsTexts._OK}
    Friend WithEvents btnCancel As New Button With {.Text = clsTexts._Cancel}
    Friend lblStatus As New Label With {.AutoSize = False}
    Friend pbProgress As New ProgressBar
    Private ttTips As New ToolTip
    ''' <summary>
    ''' Its evtStatus and progress events drive lblStatus and pbProgress through the handlers below.
    ''' </summary>
    Private WithEvents _SecListUpdate As clsSecListUpdate
    Private _Securities As clsSecurities
    Private _NolWrapper As nol_wrapper.clsNolWrapper

    Friend Sub New(ByVal Securities As clsSecurities, ByVal NolWrapper As nol_wrapper.clsNolWrapper)
        _Securities = Securities
        _NolWrapper = NolWrapper
        ' The updater gets the same collection and wrapper as the form, so what it downloads
        ' appears in the lists on the next fShowLists.
        _SecListUpdate = New clsSecListUpdate(_Securities, _NolWrapper)
        Me.Text = clsTexts._frmSecuritiesSelection_Caption
        Me.ClientSize = New Size(560, 430)
        Me.StartPosition = FormStartPosition.CenterParent

        Dim lblGroup As New Label With {.Text = clsTexts._frmSecuritiesSelection_Group, .AutoSize = True, .Location = New Point(8, 12)}
        cmbGroup.SetBounds(60, 8, 180, 24)
        Dim lblFind As New Label With {.Text = clsTexts._frmSecuritiesSelection_Find, .AutoSize = True, .Location = New Point(250, 12)}
        txtFind.SetBounds(310, 8, 120, 24)
        Dim gbAvailable As New GroupBox With {.Text = clsTexts._frmSecuritiesSelection_gbAvailable, .Bounds = New Rectangle(8, 40, 230, 300)}
        Dim gbSelected As New GroupBox With {.Text = clsTexts._frmSecuritiesSelection_gbSelected, .Bounds = New Rectangle(300, 40, 250, 300)}
        lstAvailable.Dock = DockStyle.Fill
        lstSelected.Dock = DockStyle.Fill
        gbAvailable.Controls.Add(lstAvailable)
        gbSelected.Controls.Add(lstSelected)
        btnAddSelected.SetBounds(246, 100, 46, 26)
        btnAddAll.SetBounds(246, 132, 46, 26)
        btnRemoveSelected.SetBounds(246, 180, 46, 26)
        btnRemoveAll.SetBounds(246, 212, 46, 26)
        btnAdd.SetBounds(8, 346, 80, 26)
        btnMod.SetBounds(92, 346, 80, 26)
        btnRem.SetBounds(176, 346, 80, 26)
        btnDownload.SetBounds(260, 346, 80, 26)
        lblStatus.SetBounds(8, 378, 332, 18)
        pbProgress.SetBounds(8, 400, 332, 20)
        btnOK.SetBounds(380, 396, 80, 26)
        btnCancel.SetBounds(466, 396, 80, 26)
        Me.Controls.AddRange({lblGroup, cmbGroup, lblFind, txtFind, gbAvailable, gbSelected, btnAddSelected, btnAddAll, btnRemoveSelected, btnRemoveAll,
                              btnAdd, btnMod, btnRem, btnDownload, lblStatus, pbProgress, btnOK, btnCancel})
        ttTips.SetToolTip(btnAddSelected, clsTexts._frmSecuritiesSelection_AddSelectedToolTip)
        ttTips.SetToolTip(btnAddAll, clsTexts._frmSecuritiesSelection_AddAllToolTip)
        ttTips.SetToolTip(btnRemoveSelected, clsTexts._frmSecuritiesSelection_RemoveSelectedToolTip)
        ttTips.SetToolTip(btnRemoveAll, clsTexts._frmSecuritiesSelection_RemoveAllToolTip)
        ttTips.SetToolTip(btnAdd, clsTexts._frmSecuritiesSelection_AddToolTip)
        ttTips.SetToolTip(btnMod, clsTexts._frmSecuritiesSelection_ModifyToolTip)
        ttTips.SetToolTip(btnRem, clsTexts._frmSecuritiesSelection_DelToolTip)
        ttTips.SetToolTip(btnDownload, clsTexts._frmSecuritiesSelection_DownloadToolTip)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

        Dim Groups As New clsSecuritiesSelectionGroups
        For intIndex As Integer = 0 To Groups.Count - 1
            cmbGroup.Items.Add(Groups(intIndex))
        Next
        ' The temporary selection must be set before SelectedIndex is assigned, because that
        ' assignment raises SelectedIndexChanged and fShowLists reads SelectedTmp. Index 0 needs
        ' at least one group in the combo.
        _Securities.fSetTmpSelection()
        cmbGroup.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills both lists: selected ones whatever the filter, available ones by group and name.
    ''' </summary>
    Private Sub fShowLists() Handles cmbGroup.SelectedIndexChanged, txtFind.TextChanged
        ' Group ID 0 turns the group filter off, as the test below shows.
        Dim intGroup As Integer = CType(cmbGroup.SelectedItem, clsSecuritiesSelectionGroup).ID
        lstAvailable.Items.Clear()
        lstSelected.Items.Clear()
        ' Each entry goes to exactly one list: SelectedTmp decides first, so a selected entry
        ' stays visible even when it fails the group or find filter.
        For intIndex As Integer = 0 To _Securities.Count - 1
            Dim Security As clsSecurity = _Securities(intIndex)
            If Security.SelectedTmp Then
                lstSelected.Items.Add(Security.Name)
            ElseIf (intGroup = 0 OrElse Security.Group = intGroup) AndAlso Security.Name.ToUpper.Contains(txtFind.Text.ToUpper.Trim) Then
                lstAvailable.Items.Add(Security.Name)
            End If
        Next
    End Sub

    Private Sub fSetTmp(ByVal Names As IEnumerable, ByVal blnSelected As Boolean)
        ' ListBox item collections are untyped, so the names are cast before each one is looked
        ' up.
        For Each strName As String In Names.Cast(Of String).ToList
            _Securities(_Securities.pIndexByName(strName)).SelectedTmp = blnSelected
        Next
        ' Rebuilding both lists moves each changed name to its other list and reapplies the
        ' filters.
        fShowLists()
    End Sub

    ''' <summary>
    ''' Double-clicking the available list adds its selected names, just like the button.
    ''' </summary>
    Private Sub btnAddSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddSelected.Click, lstAvailable.DoubleClick
        fSetTmp(lstAvailable.SelectedItems, True)
    End Sub

    Private Sub btnAddAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddAll.Click
        _Securities.fSelectAllTmp()
        fShowLists()
    End Sub

    Private Sub btnRemoveSelected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveSelected.Click, lstSelected.DoubleClick
        fSetTmp(lstSelected.SelectedItems, False)
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveAll.Click
        ' Every SelectedTmp entry is listed in lstSelected whatever the filter, so passing all its
        ' items clears the whole temporary selection, not just the visible part.
        fSetTmp(lstSelected.Items, False)
    End Sub

    ''' <summary>The entry chosen in either list, or Nothing.</summary>
    Private Function fChosenSecurity() As clsSecurity
        ' The selected list's choice takes precedence. With several names highlighted,
        ' SelectedItem gives only the first one.
        Dim strName As String = If(lstSelected.SelectedItem, lstAvailable.SelectedItem)
        If strName Is Nothing Then Return Nothing
        Return _Securities(_Securities.pIndexByName(strName))
    End Function

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim Form As New frmSecurityAdd(_Securities, _NolWrapper)
        ' Nothing is added unless the dialog returns OK. The name and ISIN are stored trimmed and
        ' in upper case, and the group ID comes from the dialog's combo.
        If Form.ShowDialog(Me) = DialogResult.OK Then
            Dim Group As clsSecuritiesSelectionGroup = CType(Form.cmbGroups.SelectedItem, clsSecuritiesSelectionGroup)
            _Securities.fAdd(New clsSecurity(Form.txtISIN.Text.ToUpper.Trim, "", Form.txtName.Text.ToUpper.Trim, Group.ID, False, 1))
            fShowLists()
        End If
    End Sub

    Private Sub btnMod_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMod.Click
        Dim Security As clsSecurity = fChosenSecurity()
        If Security Is Nothing Then Exit Sub
        Dim Form As New frmSecurityAdd(_Securities, _NolWrapper)
        Form.blnModification = True
        Form.txtName.Text = Security.Name
        Form.txtISIN.Text = Security.ISIN
        ' Preselects the entry's group in the dialog. If no ID matches, the combo keeps whatever
        ' selection the dialog already had.
        For Each Group As clsSecuritiesSelectionGroup In Form.cmbGroups.Items
            If Group.ID = Security.Group Then Form.cmbGroups.SelectedItem = Group
        Next
        If Form.ShowDialog(Me) = DialogResult.OK Then
            ' The edits go straight into the shared entry. This form's Cancel does not undo them,
            ' and this form writes the file only in btnOK_Click.
            Security.Name = Form.txtName.Text.ToUpper.Trim
            Security.ISIN = Form.txtISIN.Text.ToUpper.Trim
            Security.Group = CType(Form.cmbGroups.SelectedItem, clsSecuritiesSelectionGroup).ID
            fShowLists()
        End If
    End Sub

    Private Sub btnRem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRem.Click
        Dim Security As clsSecurity = fChosenSecurity()
        If Security Is Nothing Then Exit Sub
        ' The entry leaves the collection at once, again located by its name.
        _Securities.RemoveAt(_Securities.pIndexByName(Security.Name))
        fShowLists()
    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownload.Click
        ' The lists are rebuilt once the update call returns, so the downloaded catalogue becomes
        ' visible.
        _SecListUpdate.fUpdateSecurities()
        fShowLists()
    End Sub

    Private Sub fStatus(ByVal strMessage As String) Handles _SecListUpdate.evtStatus
        lblStatus.Text = strMessage
        ' Refresh repaints the label immediately, so each message appears even while the UI thread
        ' is still busy with the update.
        lblStatus.Refresh()
    End Sub

    Private Sub fSetProgressBarMaxValue(ByVal intMaxValue As String) Handles _SecListUpdate.evtSetProgressBarMaxValue
        ' The values arrive as strings and are converted with CInt. Value must stay within
        ' Maximum, otherwise ProgressBar throws.
        pbProgress.Maximum = CInt(intMaxValue)
    End Sub

    Private Sub fSetProgressBarCurrentValue(ByVal intCurrentValue As String) Handles _SecListUpdate.evtSetProgressBarCurrentValue
        pbProgress.Value = CInt(intCurrentValue)
    End Sub

    Private Sub fProcessEnd() Handles _SecListUpdate.evtProcessEnd
        lblStatus.Text = ""
        ' Clears the status text and empties the bar once the update ends.
        pbProgress.Value = 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The temporary marks are approved first and then the list is saved.
        _Securities.fApproveSelection()
        _Securities.fXMLSave()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Cancel only closes; the temporary selection is left unapproved and nothing is saved.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
