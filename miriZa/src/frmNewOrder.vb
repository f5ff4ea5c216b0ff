' Lets the user build a new stock order, or change one being modified, then check it and send or
' update it. The buy, sell and accept buttons all go through fObjectToOrder and fCheckParams; then
' fSendOrder places a new order, or fUpdateOrder changes the one held in _ModifyOrder. The
' order-type and time-in-force combos decide which parameter rows and date fields are shown. The
' remaining handlers colour the live bid and ask prices, pass list requests on from the conditions
' control, and paint the section headers and parameter rows.
Imports nol_wrapper
Imports System.Runtime.Remoting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim _Security As clsSecurity
    Dim _Orders As clsOrders
    Dim _LastSettings As clsLastSettings
    Dim _arAccountData As nol_wrapper.clsNolWrapper.clsStatementCollection
    Dim _OrdersTypes As clsOrderTypes
    ''' <summary>
    ''' Rebuilt each time the order type changes, because the allowed validity terms depend on the
    ''' order type.
    ''' </summary>
    Dim _TimeInForceTypes As clsTimeInForceTypes
    Dim _decTrailingStopLvl As Decimal
    Dim _decPriceLimit As Decimal 'El precio figurado que se pone en los parámetros de TP y SL y que se arrastra al TS

#Region "New Order Form handling"

    Private Sub frmNewOrder_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        fInitialize()
    End Sub

    Private Sub frmNewOrder_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Set whenever the form closes, whether through Me.Close in this class or by the user.
        _FormIsDisposing = True
    End Sub

    Private Sub btnBuy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuy.Click
        fPlaceOrder(clsOrder.enuTransactionDirection.T_LONG)
    End Sub

    Private Sub btnSell_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSell.Click
        fPlaceOrder(clsOrder.enuTransactionDirection.T_SHORT)
    End Sub

    ''' <summary>
    ''' Builds the order from the form, checks it and sends or saves it; the account and order type
    ''' are kept as the last used ones.
    ''' </summary>
    Private Sub fPlaceOrder(ByVal Direction As clsOrder.enuTransactionDirection)
        Dim objOrder As clsOrder = fObjectToOrder(Nothing, Direction, False)
        ' AndAlso means the order is sent only after the checks pass, and the last settings are
        ' saved only when sending succeeds.
        If fCheckParams(objOrder, False, False, "") AndAlso fSendOrder(objOrder) Then
            ' The account text and order type are stored and written to XML, so they are
            ' remembered as the last used ones.
            _LastSettings.Account = cmbAccount.Text
            _LastSettings.IDOrderType = objOrder.pOrderType
            _LastSettings.fXMLSave()
            If chbCloseForm.Checked Then Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Changes the order being modified; a new trailing stop or OCO takes its direction from the
    ''' holding, as fSendOrderCOM does.
    ''' </summary>
    Private Sub btnOrderAccept_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrderAccept.Click
        ' With no order being modified, the direction comes from the sign of the holding. For
        ' example, 100 gives T_LONG, while 0 or -50 gives T_SHORT. CInt throws if the label text
        ' is not numeric.
        If _ModifyOrder Is Nothing Then
            fPlaceOrder(If(CInt(lblSecurityAmountValue.Text) > 0, clsOrder.enuTransactionDirection.T_LONG, clsOrder.enuTransactionDirection.T_SHORT))
            Exit Sub
        End If
        ' Starts False and is passed to fObjectToOrder and then to fUpdateOrder; the modified
        ' order keeps its original direction.
        Dim blnHasChanged As Boolean = False
        Dim objOrder As clsOrder = fObjectToOrder(Nothing, _ModifyOrder.pDirection, blnHasChanged)
        ' The form closes only when the checks pass and the update succeeds.
        If fCheckParams(objOrder, True, False, "") AndAlso fUpdateOrder(objOrder, blnHasChanged) Then Me.Close()
    End Sub

    Private Sub btnOrderCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrderCancel.Click
        ' Raised before closing, so listeners get the order under modification; the second
        ' argument is the inverse of _blnOrderWarset.
        RaiseEvent evtOrderCancel(_ModifyOrder, Not _blnOrderWarset, True)
        Me.Close()
    End Sub

    Private Function fSelectedOrderType() As clsOrder.enuOrderType
        ' With nothing selected this returns UNKNOWN, so the visibility rules in
        ' cmbOrderType_SelectedIndexChanged treat it as an ordinary type.
        If cmbOrderType.SelectedIndex < 0 Then Return clsOrder.enuOrderType.UNKNOWN
        ' Each item is a clsComboBoxIconItem whose pID holds the enuOrderType value.
        Return CType(CType(cmbOrderType.SelectedItem, clsComboBoxIconItem).pID, clsOrder.enuOrderType)
    End Function

    Private Sub btnOrderInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrderInfo.Click
        Dim objHelp As New frmHelp(fSelectedOrderType())
        objHelp.Show(Me)
    End Sub

    Private Sub btnOrderInfo_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrderInfo.MouseHover
        ttNewOrderForm.Show(clsTexts._frmNewOrder_btnInfoToolTip, btnOrderInfo)
    End Sub

    Private Sub cmbAccount_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbAccount.SelectedIndexChanged
        ' Restores the normal row colour, which clears any error mark on the account panel.
        pnlAccountError.BackColor = _brushPanel.Color
        fGetAccountInfo()
    End Sub

    ''' <summary>
    ''' Shows the rows, labels and validity terms that the chosen order type needs.
    ''' </summary>
    Private Sub cmbOrderType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbOrderType.SelectedIndexChanged
        Dim OrderType As clsOrder.enuOrderType = fSelectedOrderType()
        ' Relies on the enum order: TRAILING_STOP and every value declared after it count as
        ' program orders, and these hide the time-in-force row.
        Dim blnProgramOrder As Boolean = OrderType >= clsOrder.enuOrderType.TRAILING_STOP
        pnlOrderType.BackColor = _brushPanel.Color

        numSecurityAmountMin.Visible = OrderType = clsOrder.enuOrderType.LIMIT OrElse OrderType = clsOrder.enuOrderType.PCR OrElse OrderType = clsOrder.enuOrderType.DDA
        numSecurityAmountRevealed.Visible = OrderType = clsOrder.enuOrderType.LIMIT OrElse OrderType = clsOrder.enuOrderType.STOP_LIMIT

        pnlPrice.Visible = Not (OrderType = clsOrder.enuOrderType.PKC OrElse OrderType = clsOrder.enuOrderType.TRAILING_STOP OrElse OrderType = clsOrder.enuOrderType.OCO)
        numPriceLimit.Visible = OrderType <> clsOrder.enuOrderType.STOP_LOSS AndAlso OrderType <> clsOrder.enuOrderType.PCR
        numPriceActivation.Visible = OrderType = clsOrder.enuOrderType.LIMIT OrElse OrderType = clsOrder.enuOrderType.STOP_LOSS OrElse
                                     OrderType = clsOrder.enuOrderType.STOP_LIMIT OrElse OrderType = clsOrder.enuOrderType.PCR OrElse OrderType = clsOrder.enuOrderType.IF_OCO
        lblPrice.Text = If(numPriceLimit.Visible, _frmNewOrder_PriceLimit, _frmNewOrder_PriceActivation)

        pnlOtherParams.Visible = OrderType = clsOrder.enuOrderType.TRAILING_STOP OrElse OrderType = clsOrder.enuOrderType.DDA
        lblOtherParams.Text = If(OrderType = clsOrder.enuOrderType.DDA, _frmNewOrder_Delay, _frmNewOrder_StopLoss)
        numStopLoss.Visible = OrderType = clsOrder.enuOrderType.TRAILING_STOP
        numTakeProfit.Visible = False
        cmbTSAlg.Visible = numStopLoss.Visible
        ' The algorithm combo takes the place of the take-profit field, which is always hidden in
        ' this row.
        cmbTSAlg.Location = numTakeProfit.Location
        lblTSOrderType.Visible = numStopLoss.Visible
        pnlTSOrderTypeError.Visible = numStopLoss.Visible
        numTSLimit.Visible = numStopLoss.Visible
        numDelay.Visible = OrderType = clsOrder.enuOrderType.DDA

        pnlParamsSL.Visible = OrderType = clsOrder.enuOrderType.OCO OrElse OrderType = clsOrder.enuOrderType.IF_OCO
        pnlParamsTP.Visible = pnlParamsSL.Visible
        lblLimitStopLoss.Text = _frmNewOrder_StopLoss
        lblLimitTakeProfit.Text = _frmNewOrder_TakeProfit

        pnlTimeInForce.Visible = Not blnProgramOrder
        pnlDates.Visible = Not (OrderType = clsOrder.enuOrderType.TRAILING_STOP OrElse OrderType = clsOrder.enuOrderType.OCO OrElse OrderType = clsOrder.enuOrderType.IF_OCO)
        txtNextSess.Text = _frmNewOrder_NextSess

        ' The list is cleared and refilled, then the first entry is selected. Setting
        ' SelectedIndex raises cmbTimeInForce_SelectedIndexChanged, which updates the date fields.
        _TimeInForceTypes = New clsTimeInForceTypes(OrderType)
        cmbTimeInForce.Items.Clear()
        For i As Integer = 0 To _TimeInForceTypes.Count - 1
            cmbTimeInForce.Items.Add(New clsComboBoxIconItem(_TimeInForceTypes(i).pID, _TimeInForceTypes(i).pName))
        Next
        If cmbTimeInForce.Items.Count > 0 Then cmbTimeInForce.SelectedIndex = 0

        Select Case OrderType
            Case clsOrder.enuOrderType.TRAILING_STOP
                ' The exit-type combos hold enum names as strings, so the last used type is
                ' selected by its ToString.
                cmbTrailingStopOrderType.SelectedItem = _LastSettings.TrailingStopSLOrderType.ToString
            Case clsOrder.enuOrderType.OCO
                cmbStopLossOrderType.SelectedItem = _LastSettings.OCOSLOrderType.ToString
                cmbTakeProfitOrderType.SelectedItem = _LastSettings.OCOTPOrderType.ToString
            Case clsOrder.enuOrderType.IF_OCO
                cmbStopLossOrderType.SelectedItem = _LastSettings.IFOCOSLOrderType.ToString
                cmbTakeProfitOrderType.SelectedItem = _LastSettings.IFOCOTPOrderType.ToString
        End Select
        ' Only for new orders: TRAILING_STOP and OCO use the accept button instead of buy and
        ' sell, so their direction comes from the holding.
        If _ModifyOrder Is Nothing Then
            Dim blnAccept As Boolean = OrderType = clsOrder.enuOrderType.TRAILING_STOP OrElse OrderType = clsOrder.enuOrderType.OCO
            btnBuy.Visible = Not blnAccept
            btnSell.Visible = Not blnAccept
            btnOrderAccept.Visible = blnAccept
            btnOrderCancel.Visible = False
        End If
        ' Passing True also repaints the child panels, so pnlRow_Paint redraws the rows that were
        ' shown or hidden.
        pnlParamsAndConditions.Invalidate(True)
    End Sub

    ''' <summary>
    ''' The end date for "do dnia", the end date and time for "ważne do czasu"; other terms end
    ''' with the session.
    ''' </summary>
    Private Sub cmbTimeInForce_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTimeInForce.SelectedIndexChanged
        Dim TimeInForce As clsOrder.enuTimeInForce = clsOrder.enuTimeInForce.ONE_DAY
        ' Falls back to ONE_DAY when nothing is selected, which leaves both date pickers disabled.
        If cmbTimeInForce.SelectedIndex >= 0 Then TimeInForce = CType(CType(cmbTimeInForce.SelectedItem, clsComboBoxIconItem).pID, clsOrder.enuTimeInForce)
        Dim blnDDA As Boolean = fSelectedOrderType() = clsOrder.enuOrderType.DDA
        dtDateEnd.Enabled = TimeInForce = clsOrder.enuTimeInForce.RANGE
        ' DDA always enables the start and end date-time, whatever the validity term.
        dtDateTimeStartEnd.Enabled = TimeInForce = clsOrder.enuTimeInForce.GOOD_TILL_TIME OrElse blnDDA
        txtNextSess.Visible = Not (dtDateEnd.Enabled OrElse dtDateTimeStartEnd.Enabled)
        ' AndAlso binds tighter than OrElse, so this reads as dtDateEnd.Enabled OrElse
        ' (dtDateTimeStartEnd.Enabled AndAlso Not DDA). So DDA with RANGE gets the end-date label,
        ' while DDA with any other term gets the begin-date label.
        lblDates.Text = If(dtDateEnd.Enabled OrElse dtDateTimeStartEnd.Enabled AndAlso Not blnDDA, _frmNewOrder_DateEnd, _frmNewOrder_DateBegin)
    End Sub

    ''' <summary>
    ''' The limit field beside an exit order type is used only for LIMIT; the red error mark goes.
    ''' </summary>
    Private Sub cmbExitOrderType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStopLossOrderType.SelectedIndexChanged, cmbTakeProfitOrderType.SelectedIndexChanged, cmbTrailingStopOrderType.SelectedIndexChanged, cmbLimitStopOrderType.SelectedIndexChanged
        Dim cmbSender As ComboBox = CType(sender, ComboBox)
        ' Items are strings, so they are compared with the enum name of LIMIT.
        Dim blnLimit As Boolean = CStr(cmbSender.SelectedItem) = clsOrder.enuOrderType.LIMIT.ToString
        ' Resetting the parent panel colour removes the red mark set for an invalid choice.
        cmbSender.Parent.BackColor = _brushPanel.Color
        ' Only the limit field next to the sending combo is toggled; cmbLimitStopOrderType changes
        ' no field here.
        If cmbSender Is cmbStopLossOrderType Then numStopLossLimit.Enabled = blnLimit
        If cmbSender Is cmbTakeProfitOrderType Then numTakeProfitLimit.Enabled = blnLimit
        If cmbSender Is cmbTrailingStopOrderType Then numTSLimit.Enabled = blnLimit
    End Sub

    ''' <summary>
    ''' Bold price in the font that fits it; green when it rose against the last value, red when it
    ''' fell.
    ''' </summary>
    Private Sub lblPrice_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lblAskPrice.TextChanged, lblBidPrice.TextChanged
        Dim lblSender As Label = CType(sender, Label)
        ' Non-numeric text, such as a placeholder, gets the text font and leaves both the colour
        ' and the stored last value unchanged.
        If Not IsNumeric(lblSender.Text) Then
            lblSender.Font = _fntPriceText
            Exit Sub
        End If
        lblSender.Font = _fntPriceDecimal
        Dim decValue As Decimal = CDec(lblSender.Text)
        Dim decLast As Decimal = 0
        ' The first numeric value has nothing to compare with, and an equal value keeps the
        ' current colour. For example, 4.10 followed by 4.15 turns green.
        If _numLastValues.TryGetValue(lblSender.Name, decLast) Then
            If decValue > decLast Then
                lblSender.ForeColor = Color.FromArgb(0, 180, 0)
            ElseIf decValue < decLast Then
                lblSender.ForeColor = Color.FromArgb(250, 0, 0)
            End If
        End If
        ' Stored by label name, so ask and bid are tracked separately.
        _numLastValues(lblSender.Name) = decValue
    End Sub

    Private Sub ctrOrderConditionsControl_evtGetActiveOrdersList(ByRef arList As ArrayList) Handles ctrOrderConditionsControl.evtGetActiveOrdersList
        ' ByRef lets this form's listeners fill the list that the conditions control asked for.
        RaiseEvent evtGetActiveOrdersList(arList)
    End Sub

    Private Sub ctrOrderConditionsControl_evtGetSecuritiesList(ByRef arList As ArrayList) Handles ctrOrderConditionsControl.evtGetSecuritiesList
        RaiseEvent evtGetSecuritiesList(arList)
    End Sub

    ''' <summary>
    ''' The two headers: title with an open or closed triangle on a blue line.
    ''' </summary>
    Private Sub pnlHeader_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlParamsHeader.Paint, pnlConditionsHeader.Paint
        Dim pnlSender As Panel = CType(sender, Panel)
        ' The same handler paints both headers, so the open state and title are chosen by which
        ' panel is painting.
        Dim blnOpened As Boolean = If(pnlSender Is pnlParamsHeader, _blnParamsOpened, _blnConditionsOpened)
        Dim strTitle As String = If(pnlSender Is pnlParamsHeader, _frmNewOrder_gbxHeaderOrderParams, _frmMain_mnuOrderConditions)
        Dim intMid As Integer = pnlSender.Height \ 2
        Dim Triangle() As Point
        If blnOpened Then
            ' Opened draws a downward triangle and closed a right-pointing one. With a height of
            ' 20, intMid is 10 and the open points are (6,7), (14,7) and (10,13).
            Triangle = {New Point(6, intMid - 3), New Point(14, intMid - 3), New Point(10, intMid + 3)}
        Else
            Triangle = {New Point(7, intMid - 5), New Point(13, intMid), New Point(7, intMid + 5)}
        End If
        ' The shadow is drawn first, shifted by 1 px right and down, so the filled and outlined
        ' triangle sits on top of it.
        e.Graphics.FillPolygon(_brushPolygonShadow, Array.ConvertAll(Triangle, Function(pt) New Point(pt.X + 1, pt.Y + 1)))
        e.Graphics.FillPolygon(_brushPolygon, Triangle)
        e.Graphics.DrawPolygon(_penPolygon, Triangle)
        ' The title starts at x 20, past the triangle, and is centred vertically on intMid.
        e.Graphics.DrawString(strTitle, _fntPriceText, Brushes.Black, 20, intMid - _fntPriceText.Height \ 2)
        ' Drawn at Height - 1, because a line at Height would fall outside the panel.
        e.Graphics.DrawLine(_penLineBlue, 0, pnlSender.Height - 1, pnlSender.Width, pnlSender.Height - 1)
    End Sub

    ''' <summary>
    ''' Parameter rows: grey background, a white line on top and a grey one at the bottom.
    ''' </summary>
    Private Sub pnlRow_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlAmount.Paint, pnlDates.Paint, pnlOtherParams.Paint, pnlParamsSL.Paint, pnlParamsTP.Paint, pnlPrice.Paint, pnlTimeInForce.Paint
        Dim pnlSender As Panel = CType(sender, Panel)
        ' The fill comes first so the three lines drawn after it stay visible; the two bottom
        ' lines, light grey then grey, give a two-pixel edge.
        e.Graphics.FillRectangle(_brushPanel, pnlSender.ClientRectangle)
        e.Graphics.DrawLine(_penLineWhite, 0, 0, pnlSender.Width, 0)
        e.Graphics.DrawLine(_penLineLightGray, 0, pnlSender.Height - 2, pnlSender.Width, pnlSender.Height - 2)
        e.Graphics.DrawLine(_penLineGray, 0, pnlSender.Height - 1, pnlSender.Width, pnlSender.Height - 1)
    End Sub

#End Region

End Class
