''' <summary>
''' Edits the order-executor settings on a working copy loaded from XML, not on the object the
''' caller passes in. The Load handler fills the fields, then calls fListExecutorElements,
''' fRefreshFreeElementsList and fShowExample. The add, remove and move handlers change the working
''' copy and then call those same methods to redraw. OK validates the separator and copies the
''' fields into the working copy. It then saves that copy to XML and makes the caller's object
''' reload from the file.
''' </summary>
Friend Class frmExecutorConfig
    ''' <summary>
    ''' This is the caller's configuration. It is never edited here; it only re-reads XML after a
    ''' save, so the caller sees the changes through the file alone.
    ''' </summary>
    Private _OrderExecutorConfigProg As clsOrderExecutorConfig
    ''' <summary>
    ''' The working copy that every edit goes into. Cancel writes nothing, so all edits made in the
    ''' dialog are dropped.
    ''' </summary>
    Private _OrderExecutorConfigTmp As clsOrderExecutorConfig

    Friend Sub New(ByRef OrderExecutorConfig As clsOrderExecutorConfig)
        MyBase.New()

        'To jest wywoływane przez projektanta formularza.
        InitializeComponent()

        Me.Text = clsTexts._frmExecutorConfig_Caption
        _OrderExecutorConfigProg = OrderExecutorConfig
        _OrderExecutorConfigTmp = New clsOrderExecutorConfig

        ' The working copy is filled by its own fXMLLoad, not from the object passed in, so the
        ' dialog opens with the state stored on disk.
        _OrderExecutorConfigTmp.fXMLLoad()

        'Tutaj należy dodać wszelkie calls czy inicjalizacje po InitializeComponent().
        lblSeparator.Text = clsTexts._frmExecutorConfig_SeparatorChar
        lblRefreshDelay.Text = clsTexts._frmExecutorConfig_DelayTime
        lblFilePath.Text = clsTexts._frmExecutorConfig_OrdersFilePath
        lblUsedElements.Text = clsTexts._frmExecutorConfig_UsedElements
        lblFreeElements.Text = clsTexts._frmExecutorConfig_FreeElements
        lblExample.Text = clsTexts._frmExecutorConfig_Example

        btnAddElement.Text = clsTexts._frmExecutorConfig_btnAdd
        btnRemoveElement.Text = clsTexts._frmExecutorConfig_btnRemove

        btnCancel.Text = clsTexts._frmExecutorConfig_btnCancel
    End Sub

    Private Sub frmExecutorConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgvExecutorElements.RowHeadersWidth = 24
        dgvExecutorElements.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvExecutorElements.MultiSelect = False
        ' The three columns are rebuilt on every load. Other methods read and write cells by
        ' position: 0 holds the hidden ID, 1 the position number, and 2 the element name.
        dgvExecutorElements.Columns.Clear()
        dgvExecutorElements.Columns.Add("colID", "ID")
        dgvExecutorElements.Columns(0).Visible = False
        dgvExecutorElements.Columns.Add("colIndex", "L.p.")
        dgvExecutorElements.Columns(1).Width = 40
        dgvExecutorElements.Columns.Add("colElement", "Element")
        ' The element column takes the remaining width: grid width minus 50 minus the 24-pixel row
        ' header. For example, a 300-pixel grid gives 300-50-24 = 226.
        dgvExecutorElements.Columns(2).Width = dgvExecutorElements.Width - 50 - dgvExecutorElements.RowHeadersWidth

        txtSeparator.Text = _OrderExecutorConfigTmp.SeparatorChar
        txtFilePath.Text = _OrderExecutorConfigTmp.Path
        ' NumericUpDown raises ArgumentOutOfRangeException if the stored delay lies outside the
        ' control's Minimum/Maximum.
        numRefreshDelay.Value = _OrderExecutorConfigTmp.RefreshDelay

        fListExecutorElements()
        fRefreshFreeElementsList()
        fShowExample()
    End Sub

    ''' <summary>
    ''' The method returns True once fXMLSave and the reload have both returned. An exception from
    ''' either call leaves the method without returning a value.
    ''' </summary>
    Private Function fSaveConfig() As Boolean
        fSaveConfig = False

        _OrderExecutorConfigTmp.Path = txtFilePath.Text
        _OrderExecutorConfigTmp.RefreshDelay = CInt(numRefreshDelay.Value)
        _OrderExecutorConfigTmp.SeparatorChar = txtSeparator.Text

        _OrderExecutorConfigTmp.fXMLSave()
        ' Reloading makes the caller's object match exactly what was just written.
        _OrderExecutorConfigProg.fXMLLoad()
        fSaveConfig = True

        Return fSaveConfig
    End Function

    ''' <summary>
    ''' Both buttons share this handler and are told apart by the sender's Name.
    ''' </summary>
    Private Sub btnOKCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnOK.Click
        Select Case DirectCast(sender, Button).Name
            Case btnOK.Name
                ' If validation fails, the form stays open with the separator box shown in red.
                If fCheckFields() = True Then
                    If fSaveConfig() = True Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                    ' The form closes after any save attempt, but DialogResult is set to OK only
                    ' when fSaveConfig reported True.
                    Me.Close()
                End If
            Case btnCancel.Name
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select
    End Sub

    Private Function fCheckFields() As Boolean
        fCheckFields = False
        Dim fOK As Boolean = True

        ' The check uses the trimmed text, so a space or a tab alone is rejected. "; " passes, and
        ' the stored separator keeps its space.
        If txtSeparator.Text.Trim.Length = 0 Then
            txtSeparator.BackColor = Color.Red
            MessageBox.Show("Separator nie może być pusty oraz nie może być tzw. białym znkiem (spacja, tabulator, itp.)", _
                            clsTexts._ProgramName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Hand)
            fOK = False
        End If

        fCheckFields = fOK
        Return fCheckFields
    End Function

    ''' <summary>
    ''' Builds one sample order line. It walks the working copy in order and appends a fixed sample
    ''' value for each known element ID. For example, ACCOUNT, SIDE, AMOUNT with ";" gives
    ''' "00-11-123456;K;1". IDs not listed in the Select add nothing.
    ''' </summary>
    Private Sub fShowExample()
        Dim lIndex As Integer = 0
        Dim sExample As String = ""

        For lIndex = 0 To _OrderExecutorConfigTmp.Count - 1
            Select Case _OrderExecutorConfigTmp(lIndex).ID
                Case clsOrderExecutorElement.enuExecutorElements.ACCOUNT
                    ' The separator goes in front only when the text built so far is not blank, so
                    ' the first value has no leading separator. IIf evaluates both branches before
                    ' returning.
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "00-11-123456"
                Case clsOrderExecutorElement.enuExecutorElements.AMOUNT
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "1"
                Case clsOrderExecutorElement.enuExecutorElements.ORDER_TYPE
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "LIMIT"
                Case clsOrderExecutorElement.enuExecutorElements.PRICE_LIMIT
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "3001"
                Case clsOrderExecutorElement.enuExecutorElements.PRICE_ACTIVATION
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "3005"
                Case clsOrderExecutorElement.enuExecutorElements.SECURITY_NAME
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "WIG20"
                Case clsOrderExecutorElement.enuExecutorElements.SIDE
                    sExample &= IIf(sExample.Trim.Length > 0, _OrderExecutorConfigTmp.SeparatorChar, "") & "K" 'kupno
            End Select
        Next

        txtExample.Text = sExample
    End Sub

    ''' <summary>
    ''' Clears and refills the grid so that row i matches config entry i. The remove and move
    ''' handlers depend on this, because they use the grid row index as the config index.
    ''' </summary>
    Friend Sub fListExecutorElements()
        Dim lIndex As Integer = 0
        Dim lRowIndex As Integer = -1
        Dim LightGrey As Color = Color.FromArgb(255, 230, 230, 230)
        Dim _OrderExecutorElementTmp As New clsOrderExecutorElements

        dgvExecutorElements.Rows.Clear()

        For lIndex = 0 To _OrderExecutorConfigTmp.Count - 1
            lRowIndex = dgvExecutorElements.Rows.Add()

            ' After each Add, an odd Rows.Count means the new row is the 1st, 3rd, 5th and so on,
            ' so those rows are shaded grey.
            If (dgvExecutorElements.Rows.Count Mod 2) = 1 Then
                dgvExecutorElements.Rows(dgvExecutorElements.Rows.Count - 1).DefaultCellStyle.BackColor = LightGrey
            End If

            dgvExecutorElements.Rows(lRowIndex).Cells(0).Value = _OrderExecutorConfigTmp(lIndex).ID
            dgvExecutorElements.Rows(lRowIndex).Cells(1).Value = lIndex + 1
            ' Names come from a fresh element catalogue looked up by ID, not from the stored
            ' entry.
            dgvExecutorElements.Rows(lRowIndex).Cells(2).Value = _OrderExecutorElementTmp.pItemByID(_OrderExecutorConfigTmp(lIndex).ID).Name
        Next

    End Sub

    ''' <summary>
    ''' Fills the combo with catalogue elements for which fIndexOf returns -1, that is, those not
    ''' yet in the working copy. As a result, each element can be added only once.
    ''' </summary>
    Friend Sub fRefreshFreeElementsList()
        Dim lIndex As Integer
        Dim _OrderExecutorElement As New clsOrderExecutorElements

        cmbFreeElements.Items.Clear()

        For lIndex = 0 To _OrderExecutorElement.Count - 1
            If _OrderExecutorConfigTmp.fIndexOf(_OrderExecutorElement(lIndex).ID) = -1 Then
                cmbFreeElements.Items.Add(New clsComboBoxIconItem(_OrderExecutorElement(lIndex).ID, _
                                                                  _OrderExecutorElement(lIndex).Name, _
                                                                  clsComboBoxIconItem.enuIcons._NONE))
            End If
        Next

        ' Add stays disabled until a new combo selection raises SelectedIndexChanged.
        btnAddElement.Enabled = False
    End Sub


    Private Sub btnSelectDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDirectory.Click
        ' Forward slashes are turned into backslashes before splitting at the last backslash. For
        ' example, "C:/data/orders.txt" gives folder "C:\data" and file "orders.txt". Text with no
        ' backslash falls back to the startup folder and "orders.txt".
        Dim sText As String = txtFilePath.Text.Replace("/", "\")
        Dim sFileName As String = ""
        Dim sInitialDirectory As String = ""
        Dim lIndex As Integer

        lIndex = sText.LastIndexOf("\")
        If lIndex <> -1 Then
            sInitialDirectory = sText.Substring(0, lIndex)
            sFileName = sText.Substring(lIndex + 1)
        Else
            sInitialDirectory = Application.StartupPath
            sFileName = "orders.txt"
        End If

        fileOrders.InitialDirectory = sInitialDirectory
        fileOrders.FileName = sFileName

        If fileOrders.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The path changes only when the dialog returns OK.
            txtFilePath.Text = fileOrders.FileName
        End If
    End Sub

    Private Sub txtSeparator_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeparator.TextChanged
        ' Typing clears the red mark that fCheckFields set.
        txtSeparator.BackColor = Color.White

        ' Only a non-blank separator is pushed into the working copy and the example. A blank one
        ' is left in the box for fCheckFields to reject.
        If txtSeparator.Text.Trim.Length > 0 Then
            _OrderExecutorConfigTmp.SeparatorChar = txtSeparator.Text
            fShowExample()
        End If
    End Sub

    Private Sub cmbFreeElements_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFreeElements.SelectedIndexChanged
        btnAddElement.Enabled = True
    End Sub

    Private Sub btnRemoveElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveElement.Click
        If dgvExecutorElements.SelectedRows.Count > 0 Then
            ' The grid row index is used directly as the config index; fListExecutorElements keeps
            ' the two aligned.
            _OrderExecutorConfigTmp.RemoveAt(dgvExecutorElements.SelectedRows(0).Index)
            fListExecutorElements()
            fRefreshFreeElementsList()
            fShowExample()
        Else
            MessageBox.Show(clsTexts._frmExecutorConfig_WarningRemoveElement, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnAddElement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddElement.Click
        If cmbFreeElements.SelectedIndex >= 0 Then
            ' The new element takes the ID stored in the combo item and the combo's displayed text
            ' as its name.
            _OrderExecutorConfigTmp.fAdd(New clsOrderExecutorElement(CType(cmbFreeElements.Items(cmbFreeElements.SelectedIndex), clsComboBoxIconItem).pID, cmbFreeElements.Text))
            fListExecutorElements()
            fRefreshFreeElementsList()
            fShowExample()
        Else
            MessageBox.Show(clsTexts._frmExecutorConfig_WarningRemoveElement, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnUpDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click, btnDown.Click
        If dgvExecutorElements.SelectedRows.Count > 0 Then
            ' The index is read before the move, because the rebuild below replaces every row.
            Dim lSelectedRowIndex As Integer = dgvExecutorElements.SelectedRows(0).Index
            Dim lRowDifferential As Integer = 0

            Select Case DirectCast(sender, Button).Name
                Case btnUp.Name
                    _OrderExecutorConfigTmp.fMoveUp(lSelectedRowIndex)
                    lRowDifferential = -1
                Case btnDown.Name
                    _OrderExecutorConfigTmp.fMoveDown(lSelectedRowIndex)
                    lRowDifferential = 1
            End Select

            fListExecutorElements()
            fShowExample()
            ' The selection is set again on the row's new position, clamped to the grid. Moving
            ' row 0 up gives Max(0,-1)=0. Moving the last of 5 rows (index 4) down gives
            ' Min(5,4)=4.
            dgvExecutorElements.Rows(Math.Min(Math.Max(0, lSelectedRowIndex + lRowDifferential), dgvExecutorElements.Rows.Count - 1)).Selected = True
        End If
    End Sub

    Private Sub btnSelectDirectory_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDirectory.MouseHover
        ' The tooltip text is assigned on each hover rather than once at start-up; the next four
        ' handlers do the same for their buttons.
        ttExecutorConfig.SetToolTip(btnSelectDirectory, clsTexts._frmExecutorConfig_BrowseFileToolTip)
    End Sub

    Private Sub btnUp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.MouseHover
        ttExecutorConfig.SetToolTip(btnUp, clsTexts._frmExecutorConfig_ElementUpToolTip)
    End Sub

    Private Sub btnDown_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.MouseHover
        ttExecutorConfig.SetToolTip(btnDown, clsTexts._frmExecutorConfig_ElementDownToolTip)
    End Sub

    Private Sub btnAddElement_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddElement.MouseHover
        ttExecutorConfig.SetToolTip(btnAddElement, clsTexts._frmExecutorConfig_ElementAddToolTip)
    End Sub

    Private Sub btnRemoveElement_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveElement.MouseHover
        ttExecutorConfig.SetToolTip(btnRemoveElement, clsTexts._frmExecutorConfig_ElementRemoveToolTip)
    End Sub
End Class
