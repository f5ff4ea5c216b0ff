''' <summary>
''' Dialog for entering a security's name, ISIN and group, which closes with OK only after
''' validation passes. The constructor sets captions, caps the lengths of the text boxes and fills
''' the group combo from clsSecuritiesSelectionGroups. Leaving the name box looks up an ISIN through
''' the ticker list of the shared wrapper if the ISIN box is empty. OK runs fCheckValues, which
''' checks the group, the name length, that an ISIN is present and that it matches the lookup.
''' Unless blnModification is set, it also checks that the name is not already in the passed
''' securities collection. Failing fields turn red and go back to white once their text changes.
''' </summary>
Friend Class frmSecurityAdd
    Private _NolWrapper As nol_wrapper.clsNolWrapper
    Private _SecuritiesGroups As New clsSecuritiesSelectionGroups
    Private _SecuritiesList As clsSecurities
    ''' <summary>
    ''' When True, fCheckValues skips the duplicate-name check, so an existing entry can be saved
    ''' under its own name.
    ''' </summary>
    Friend blnModification As Boolean = False

    Friend Sub New(ByRef Securities As clsSecurities, ByRef objNolWrapper As nol_wrapper.clsNolWrapper)
        InitializeComponent()

        _NolWrapper = objNolWrapper
        _SecuritiesList = Securities

        Me.Text = clsTexts._frmSecurityAdd_Caption
        lblGroups.Text = clsTexts._frmSecurityAdd_Group
        lblISIN.Text = clsTexts._frmSecurityAdd_ISIN
        lblName.Text = clsTexts._frmSecurityAdd_Name

        btnOK.Text = clsTexts._OK
        btnCancel.Text = clsTexts._Cancel

        txtISIN.MaxLength = 20
        txtName.MaxLength = 100

        Dim pId As Integer = 0

        cmbGroups.Items.Clear()
        ' Starts at 1 to leave out the "All" group at index 0. The combo holds the group objects
        ' themselves, so the selected item carries both ID and text.
        For pId = 1 To _SecuritiesGroups.Count - 1
            cmbGroups.Items.Add(_SecuritiesGroups.pItem(pId))
        Next
        ' Preselecting the first real group means the SelectedIndex < 0 check in fCheckValues only
        ' fails when no group was loaded.
        If cmbGroups.Items.Count > 0 Then cmbGroups.SelectedIndex = 0
    End Sub

    Private Sub frmSecurityAdd_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtName.Focus()
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If fCheckValues() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Function fCheckValues() As Boolean
        Dim fSuccess As Boolean = False
        Dim bError As Boolean = False
        Dim strError As String = ""

        If cmbGroups.SelectedIndex < 0 Then
            cmbGroups.BackColor = Color.Red
            strError += "Grupy: Wybierz odpowiednią grupę z listy" & vbCrLf
            bError = True
        End If

        ' Trimmed length: "PK" fails and "PKO" passes.
        If Me.txtName.Text.Trim.Length < 3 Then
            Me.txtName.BackColor = Color.Red
            strError += "Nazwa: Wprowadź nazwę waloru składający się min. z 3 znaków." & vbCrLf
            bError = True
        End If

        If Me.txtISIN.Text.Trim.Length = 0 Then
            Me.txtISIN.BackColor = Color.Red
            strError += "ISIN: Wprowadź prawidłowy ISIN waloru." & vbCrLf
            bError = True
        Else
            ' Looks up by the name, not by the typed ISIN. An empty result (no ticker found) skips
            ' the comparison, so any non-empty ISIN is accepted.
            Dim strISIN As String = fGetIsin(Me.txtName.Text)
            If strISIN.Length > 0 Then
                If strISIN <> Me.txtISIN.Text.ToUpper.Trim Then
                    ' Declining the replacement sets bError without adding any message text.
                    If MessageBox.Show("Wprowadzony ISIN (" & Me.txtISIN.Text & ") jest nieprawidłowy dla podanej nazwy waloru." & vbCrLf & vbCrLf & _
                    "Czy chcesz zamienić podany ISIN na prawidłowy (" & strISIN & ")?", clsTexts._ProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Me.txtISIN.Text = strISIN
                    Else
                        Me.txtISIN.BackColor = Color.Red
                        bError = True
                    End If
                End If
            End If
        End If

        ' Runs only when every other check passed. The name is passed upper-cased and trimmed, and
        ' -1 means no match.
        If Not bError AndAlso Not blnModification Then
            If _SecuritiesList.pIndexByName(txtName.Text.ToUpper.Trim) <> -1 Then
                txtName.BackColor = Color.Red
                strError += "W kolekcji istnieje już walor o podanej nazwie." & vbCrLf
                bError = True
            End If
        End If

        ' The text-length test stops an empty error box when the only failure was a declined ISIN
        ' replacement.
        If bError AndAlso strError.Trim.Length > 0 Then
            MessageBox.Show(strError.Trim, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        fSuccess = Not bError
        Return fSuccess
    End Function

    Private Function fGetIsin(ByVal strSymbol As String) As String
        Dim retISIN As String = ""
        Dim ISIN As String = ""
        Dim objTickers As New nol_wrapper.clsNolWrapper.clsNolTickers
        Dim objTicker As New nol_wrapper.clsNolWrapper.clsNolTicker
        objTicker.Name = strSymbol
        ' Fills objTickers with the matches for objTicker.Name taken as a symbol. Only the first
        ' match's Isin is used, and an empty string is returned when nothing is found.
        _NolWrapper.fGetTickers(objTickers, nol_wrapper.clsNolWrapper.enuTypeOfList.Symbol, objTicker)
        If objTickers.TickersList.Count > 0 Then
            'znaleziono przynajmniej jeden walor - bierzemy pierwszy z brzegu
            ISIN = objTickers.TickersList.pItem(0).Isin
        End If
        objTickers = Nothing
        objTicker = Nothing
        retISIN = ISIN
        Return retISIN
    End Function

    Private Sub txtName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtName.KeyPress
        ' Upper-cases each typed character. Text pasted into the box does not go through KeyPress.
        e.KeyChar = Char.ToUpperInvariant(e.KeyChar)
    End Sub

    Private Sub txtSymbol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtISIN.KeyPress
        e.KeyChar = Char.ToUpperInvariant(e.KeyChar)
    End Sub

    Private Sub txtName_LostFocus(sender As Object, e As EventArgs) Handles txtName.LostFocus
        ' Restores the lowercase first letter of these two index names, because KeyPress
        ' upper-cases everything that is typed.
        If Me.txtName.Text.ToUpper.Trim = "MWIG40" Then Me.txtName.Text = "mWIG40"
        If Me.txtName.Text.ToUpper.Trim = "SWIG80" Then Me.txtName.Text = "sWIG80"

        ' Fills the ISIN only when it is empty, so an ISIN the user typed is never overwritten
        ' here. It is checked in fCheckValues instead.
        If Me.txtName.Text.Trim.Length > 0 AndAlso Me.txtISIN.Text.Trim.Length = 0 Then
            Me.txtISIN.Text = fGetIsin(Me.txtName.Text)
        End If
    End Sub

    Private Sub txtValues_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged, txtISIN.TextChanged
        ' Also fires when code sets Text, such as the auto-filled ISIN, which clears the red
        ' highlight too.
        DirectCast(sender, TextBox).BackColor = Color.White
    End Sub
End Class
