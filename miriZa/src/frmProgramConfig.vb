' Dialog for editing order-related settings. The constructor fills five order-type combo boxes
' with the same three enum names. It then preselects each box and the checkbox from the settings
' object. OK writes the checkbox and each combo choice that parses back into the enum into that
' object, then saves it. The dialog closes with OK only when the save reports success.
Imports System.Windows.Forms

Friend Class frmProgramConfig
#Region "Deklaracje lokalne, punkt startowy projektu"
    ''' <summary>
    ''' Settings object passed to the constructor; it is read to preset the controls and written
    ''' only in btnOK_Click.
    ''' </summary>
    Private _LastSettings As clsLastSettings
#End Region
#Region "Metody i funkcje"
    Friend Sub New(ByRef objLastSettings As clsLastSettings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _LastSettings = objLastSettings

        Me.Text = clsTexts._frmProgramConfig_Caption
        Me.chbOrderCancelQuestion.Text = clsTexts._frmProgramConfig_OrderCancelQuestion
        Me.btnOK.Text = clsTexts._frmProgramConfig_btnOK
        Me.btnCancel.Text = clsTexts._frmProgramConfig_btnCancel

        Me.cmbTSSLOrderType.Items.Clear()
        Me.cmbTSSLOrderType.Items.Add(clsOrder.enuOrderType.LIMIT.ToString.ToUpper.Trim)
        Me.cmbTSSLOrderType.Items.Add(clsOrder.enuOrderType.PKC.ToString.ToUpper.Trim)
        Me.cmbTSSLOrderType.Items.Add(clsOrder.enuOrderType.PCR.ToString.ToUpper.Trim)

        Me.cmbOCOSLOrderType.Items.Clear()
        Me.cmbOCOSLOrderType.Items.Add(clsOrder.enuOrderType.LIMIT.ToString.ToUpper.Trim)
        Me.cmbOCOSLOrderType.Items.Add(clsOrder.enuOrderType.PKC.ToString.ToUpper.Trim)
        Me.cmbOCOSLOrderType.Items.Add(clsOrder.enuOrderType.PCR.ToString.ToUpper.Trim)

        Me.cmbOCOTPOrderType.Items.Clear()
        Me.cmbOCOTPOrderType.Items.Add(clsOrder.enuOrderType.LIMIT.ToString.ToUpper.Trim)
        Me.cmbOCOTPOrderType.Items.Add(clsOrder.enuOrderType.PKC.ToString.ToUpper.Trim)
        Me.cmbOCOTPOrderType.Items.Add(clsOrder.enuOrderType.PCR.ToString.ToUpper.Trim)

        Me.cmbIFOCOSLOrderType.Items.Clear()
        Me.cmbIFOCOSLOrderType.Items.Add(clsOrder.enuOrderType.LIMIT.ToString.ToUpper.Trim)
        Me.cmbIFOCOSLOrderType.Items.Add(clsOrder.enuOrderType.PKC.ToString.ToUpper.Trim)
        Me.cmbIFOCOSLOrderType.Items.Add(clsOrder.enuOrderType.PCR.ToString.ToUpper.Trim)

        Me.cmbIFOCOTPOrderType.Items.Clear()
        Me.cmbIFOCOTPOrderType.Items.Add(clsOrder.enuOrderType.LIMIT.ToString.ToUpper.Trim)
        Me.cmbIFOCOTPOrderType.Items.Add(clsOrder.enuOrderType.PKC.ToString.ToUpper.Trim)
        Me.cmbIFOCOTPOrderType.Items.Add(clsOrder.enuOrderType.PCR.ToString.ToUpper.Trim)

        Me.chbOrderCancelQuestion.Checked = _LastSettings.DisplayOrderCancelQuestion

        ' If the stored value is not one of the three listed types, no item is selected,
        ' SelectedItem stays Nothing and the later TryParse leaves that setting unchanged.
        Me.cmbTSSLOrderType.SelectedItem = _LastSettings.TrailingStopSLOrderType.ToString
        Me.cmbOCOSLOrderType.SelectedItem = _LastSettings.OCOSLOrderType.ToString
        Me.cmbOCOTPOrderType.SelectedItem = _LastSettings.OCOTPOrderType.ToString
        Me.cmbIFOCOSLOrderType.SelectedItem = _LastSettings.IFOCOSLOrderType.ToString
        Me.cmbIFOCOTPOrderType.SelectedItem = _LastSettings.IFOCOTPOrderType.ToString

    End Sub
#End Region
#Region "Zdarzenia"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Reused for all five parses; each TryParse call overwrites it before its result is used.
        Dim objEnumValue As New clsOrder.enuOrderType


        _LastSettings.DisplayOrderCancelQuestion = chbOrderCancelQuestion.Checked

        ' This TryParse overload is case-sensitive, so only a string equal to an enum member name
        ' is accepted; a failed parse keeps the previous setting.
        If [Enum].TryParse(Me.cmbTSSLOrderType.SelectedItem, objEnumValue) Then
            _LastSettings.TrailingStopSLOrderType = objEnumValue
        End If
        If [Enum].TryParse(Me.cmbOCOSLOrderType.SelectedItem, objEnumValue) Then
            _LastSettings.OCOSLOrderType = objEnumValue
        End If
        If [Enum].TryParse(Me.cmbOCOTPOrderType.SelectedItem, objEnumValue) Then
            _LastSettings.OCOTPOrderType = objEnumValue
        End If
        If [Enum].TryParse(Me.cmbIFOCOSLOrderType.SelectedItem, objEnumValue) Then
            _LastSettings.IFOCOSLOrderType = objEnumValue
        End If
        If [Enum].TryParse(Me.cmbIFOCOTPOrderType.SelectedItem, objEnumValue) Then
            _LastSettings.IFOCOTPOrderType = objEnumValue
        End If

        ' When the save returns False the dialog stays open, but the values assigned above are
        ' already in _LastSettings.
        If _LastSettings.fXMLSave() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written here, so settings change only through a prior OK click.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
End Class
