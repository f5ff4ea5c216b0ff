' Builds and fills the order entry dialog, keeps its quote panel live, and hands finished orders
' to the order list. fInitialize runs once per opening: it colours and captions the quote labels,
' fills the order-type, time-in-force, trailing-stop algorithm and sub-order combos, and picks an
' icon from the security group. When _ModifyOrder is set, it then copies that order's fields into
' the controls and locks account and type. Quotes raised by _NolWrapper are filtered by security
' name and marshalled through Invoke to fUpdateQuotes, which rewrites only the fields flagged in
' the bit mask. fNewOrder adds an order to _Orders and primes it with the last price shown on the
' form, while fSetPriceSteps rebuilds _PriceSteps for a security group.
Imports miriZa.clsOrder
Imports miriZa.clsSecuritiesSelectionGroup
Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Sets every control before the dialog is used and returns True once all steps have run; an
    ''' exception from any step propagates to the caller. Lists are filled before anything is
    ''' selected from them, because the modify branch below looks items up in those lists.
    ''' </summary>
    Private Function fInitialize() As Boolean
        fInitialize = False
        Dim i As Integer = 0

        ' Green tints the buy (bid) columns, red the sell (ask) columns and blue the last-trade
        ' columns; each title label and its value label share one tint, so each column reads as
        ' one block.
        Dim _BuyColor As Color = Color.FromArgb(230, 255, 230)
        Dim _SellColor As Color = Color.FromArgb(255, 230, 230)
        Dim _LastTransColor As Color = Color.FromArgb(230, 230, 255)

        lblBuyTitle.BackColor = _BuyColor
        lblSellTitle.BackColor = _SellColor
        lblLastTransTitle.BackColor = _LastTransColor

        lblBidCountTitle.BackColor = _BuyColor
        lblBidCount.BackColor = _BuyColor

        lblBidVolumeTitle.BackColor = _BuyColor
        lblBidVolume.BackColor = _BuyColor

        lblBidPriceTitle.BackColor = _BuyColor
        lblBidPrice.BackColor = _BuyColor

        lblAskPriceTitle.BackColor = _SellColor
        lblAskPrice.BackColor = _SellColor

        lblAskVolumeTitle.BackColor = _SellColor
        lblAskVolume.BackColor = _SellColor

        lblAskCountTitle.BackColor = _SellColor
        lblAskCount.BackColor = _SellColor

        lblLastPriceTitle.BackColor = _LastTransColor
        lblLastPrice.BackColor = _LastTransColor

        lblPercentTitle.BackColor = _LastTransColor
        lblPercent.BackColor = _LastTransColor


        lblLastVolumeTitle.BackColor = _LastTransColor
        lblLastVolume.BackColor = _LastTransColor

        ' The four order-type error panels take the colour of the shared _brushPanel brush.
        pnlTSOrderTypeError.BackColor = _brushPanel.Color
        pnlSLOrderTypeError.BackColor = _brushPanel.Color
        pnlTPOrderTypeError.BackColor = _brushPanel.Color
        pnlLimitStopOrderTypeError.BackColor = _brushPanel.Color

        ' Captions come from the _frmNewOrder_* text fields, so every label and button is set here
        ' and not by the designer.
        gbxQuotes.Text = _frmNewOrder_gbxHeaderQuotes
        btnBuy.Text = _frmNewOrder_btnBuy
        btnSell.Text = _frmNewOrder_btnSell
        btnOrderAccept.Text = _frmNewOrder_btnAccept

        lblBuyTitle.Text = _frmNewOrder_BidTitle
        lblSellTitle.Text = _frmNewOrder_AskTitle
        lblLastTransTitle.Text = _frmNewOrder_LastTransTitle
        lblBidCountTitle.Text = _frmNewOrder_BidCount
        lblBidVolumeTitle.Text = _frmNewOrder_BidVolume
        lblBidPriceTitle.Text = _frmNewOrder_BidPrice

        lblAskPriceTitle.Text = _frmNewOrder_AskPrice
        lblAskVolumeTitle.Text = _frmNewOrder_AskVolume
        lblAskCountTitle.Text = _frmNewOrder_AskCount

        lblLastPriceTitle.Text = _frmNewOrder_LastTransPrice
        lblPercentTitle.Text = _frmNewOrder_LastTransPercent
        lblLastVolumeTitle.Text = _frmNewOrder_LastTransVolume

        lblRefPriceTitle.Text = _frmNewOrder_ReferencePrice

        lblOrderType.Text = _frmNewOrder_OrderType
        lblAccount.Text = _frmNewOrder_Account
        lblSecurityAmount.Text = _frmNewOrder_MySecuritiesAmount
        lblLockedSecAmount.Text = _frmNewOrder_LockedSecuritiesAmount
        lblFreeCash.Text = _frmNewOrder_FreeCash
        lblAmount.Text = _frmNewOrder_SecurityAmount
        chbCloseForm.Text = _frmNewOrder_ConfCloseForm
        lblPrice.Text = _frmNewOrder_PriceActivation
        lblTimeInForce.Text = _frmNewOrder_TimeInForceType
        lblDates.Text = _frmNewOrder_DateBegin
        lblOtherParams.Text = _frmNewOrder_StopLoss
        lblLimitStopLossOrderType.Text = _frmNewOrder_StopLossOrderType
        lblLimitTakeProfitOrderType.Text = _frmNewOrder_TakeProfitOrderType
        lblTSOrderType.Text = _frmNewOrder_StopLossOrderType

        ' All price inputs share _intDecimalPlaces. DecimalPlaces is set before any Value is
        ' assigned, so loaded prices display with the same precision.
        numPriceLimit.DecimalPlaces = _intDecimalPlaces
        numPriceActivation.DecimalPlaces = _intDecimalPlaces

        numStopLoss.DecimalPlaces = _intDecimalPlaces
        numStopLossActivation.DecimalPlaces = _intDecimalPlaces
        numStopLossLimit.DecimalPlaces = _intDecimalPlaces

        numTakeProfit.DecimalPlaces = _intDecimalPlaces
        numTakeProfitActivation.DecimalPlaces = _intDecimalPlaces
        numTakeProfitLimit.DecimalPlaces = _intDecimalPlaces

        numTSLimit.DecimalPlaces = _intDecimalPlaces

        ' Amount inputs start at zero. The price limit starts at _decPriceLimit, and a non-zero
        ' value also decides the default order type in the loop below.
        numSecurityAmount.Value = 0
        numSecurityAmountMin.Value = 0
        numSecurityAmountRevealed.Value = 0
        numPriceLimit.Value = _decPriceLimit
        numPriceActivation.Value = 0
        numSecurityAmount.Enabled = True
        numSecurityAmountMin.Enabled = True
        numSecurityAmountRevealed.Enabled = True
        ' Limit fields for stop loss and take profit start disabled.
        numStopLossLimit.Enabled = False
        numTakeProfitLimit.Enabled = False

        ' The stop loss, take profit and trailing stop combos hold upper-cased, trimmed enum names
        ' (LIMIT, PKC, PCR). The modify branch selects them with exactly the same string form, so
        ' both sides must format the names identically.
        cmbStopLossOrderType.Items.Clear()
        cmbStopLossOrderType.Items.Add(enuOrderType.LIMIT.ToString.ToUpper.Trim)
        cmbStopLossOrderType.Items.Add(enuOrderType.PKC.ToString.ToUpper.Trim)
        cmbStopLossOrderType.Items.Add(enuOrderType.PCR.ToString.ToUpper.Trim)

        cmbTakeProfitOrderType.Items.Clear()
        cmbTakeProfitOrderType.Items.Add(enuOrderType.LIMIT.ToString.ToUpper.Trim)
        cmbTakeProfitOrderType.Items.Add(enuOrderType.PKC.ToString.ToUpper.Trim)
        cmbTakeProfitOrderType.Items.Add(enuOrderType.PCR.ToString.ToUpper.Trim)

        cmbTrailingStopOrderType.Items.Clear()
        cmbTrailingStopOrderType.Items.Add(enuOrderType.LIMIT.ToString.ToUpper.Trim)
        cmbTrailingStopOrderType.Items.Add(enuOrderType.PKC.ToString.ToUpper.Trim)
        cmbTrailingStopOrderType.Items.Add(enuOrderType.PCR.ToString.ToUpper.Trim)

        ' The limit-stop combo is disabled, offers only PKC and PCR, and has PKC preselected.
        cmbLimitStopOrderType.Enabled = False
        cmbLimitStopOrderType.Items.Clear()
        cmbLimitStopOrderType.Items.Add(enuOrderType.PKC.ToString.ToUpper.Trim)
        cmbLimitStopOrderType.Items.Add(enuOrderType.PCR.ToString.ToUpper.Trim)
        cmbLimitStopOrderType.SelectedItem = enuOrderType.PKC.ToString.ToUpper.Trim

        '\\ ORDER TYPES //
        cmbOrderType.Items.Clear()
        ' Icons come from frmMain.imlIcons. Types with an ID below 100 get image index 1 and all
        ' others index 0.
        cmbOrderType.pImageList = frmMain.imlIcons
        Dim intSelectedOrderType As Integer = 0
        For i = 0 To _OrdersTypes.Count - 1
            cmbOrderType.Items.Add(New clsComboBoxIconItem(_OrdersTypes(i).pID, _OrdersTypes(i).pName, IIf(_OrdersTypes(i).pID < 100, 1, 0)))
            ' With no price limit, the type matching the last-used setting is chosen; with a
            ' positive price limit, the item with ID 2 is chosen instead. For example,
            ' _decPriceLimit = 0 and last setting 5 selects the item with pID 5. The loop does not
            ' stop, so the last match wins, and with no match index 0 stays.
            If (_OrdersTypes(i).pID = _LastSettings.IDOrderType AndAlso _decPriceLimit = 0) OrElse (_decPriceLimit > 0 AndAlso _OrdersTypes(i).pID = 2) Then
                intSelectedOrderType = i
            End If
        Next

        '\\ TIME IN FORCE //
        _TimeInForceTypes = New clsTimeInForceTypes(enuOrderType.PKC)
        cmbTimeInForce.Items.Clear()
        For i = 0 To _TimeInForceTypes.Count - 1
            cmbTimeInForce.Items.Add(New clsComboBoxIconItem(_TimeInForceTypes(i).pID, _TimeInForceTypes(i).pName))
        Next

        If cmbOrderType.Items.Count > 0 Then
            cmbTimeInForce.SelectedIndex = 0
        End If

        '\\ ORDER TYPE //
        If cmbOrderType.Items.Count > 0 Then
            ' The order type is selected only after the time-in-force combo already holds its
            ' items.
            cmbOrderType.SelectedIndex = intSelectedOrderType
        End If

        '\\ TS ALGORITHMS //
        cmbTSAlg.Items.Clear()
        For i = 0 To _TSAlgTypes.Count - 1
            cmbTSAlg.Items.Add(New clsComboBoxIconItem(_TSAlgTypes(i).pID, _TSAlgTypes(i).pName))
        Next
        ' Needs at least one algorithm in _TSAlgTypes, since SelectedIndex 0 throws on an empty
        ' combo.
        cmbTSAlg.SelectedIndex = 0

        ' The last-used account is restored only when the saved name is not blank.
        If _LastSettings.Account.Trim.Length > 0 Then
            cmbAccount.SelectedItem = _LastSettings.Account.Trim
        End If

        '/////////////////////////////////
        '\\// SETTING UP IMAGES //\\
        '/////////////////////////////////
        Select Case _Security.Group
            ' All six futures groups share one icon, options and indexes have their own, and every
            ' other group falls through to the stocks icon.
            Case enuSecuritiesGroups.FUTURES, enuSecuritiesGroups.FUTURES_INDEX, enuSecuritiesGroups.FUTURES_STOCK, _
                 enuSecuritiesGroups.FUTURES_CURRENCY, enuSecuritiesGroups.FUTURES_WIBOR, enuSecuritiesGroups.FUTURES_BONDS
                picSecurityIcon.Image = My.Resources.futures
                picSecurityIcon.SizeMode = PictureBoxSizeMode.StretchImage
            Case enuSecuritiesGroups.OPTIONS
                picSecurityIcon.Image = My.Resources.options
                picSecurityIcon.SizeMode = PictureBoxSizeMode.StretchImage
            Case enuSecuritiesGroups.INDEXES
                picSecurityIcon.Image = My.Resources.index
                picSecurityIcon.SizeMode = PictureBoxSizeMode.StretchImage
            Case Else
                picSecurityIcon.Image = My.Resources.stocks
                picSecurityIcon.SizeMode = PictureBoxSizeMode.StretchImage
        End Select


        '//////////////////////////////
        '\\// WHEN ORDER MODIFY  //\\
        '//////////////////////////////
        If Not IsNothing(_ModifyOrder) Then
            'MODIFY ORDER IS NOT EXECOND (DISABLE SECURITY AMOUNT CONTROLS)
            If _ModifyOrder.pOrderType < 100 Then
                numSecurityAmount.Enabled = False
                numSecurityAmountMin.Enabled = False
                numSecurityAmountRevealed.Enabled = False
            End If
            ' Deactivation fields are hidden when the order has execution conditions or its type
            ' ID is 100 or more; otherwise the activation fields are hidden instead.
            If _ModifyOrder.pExecutionConditions.pHasCondition Then
                ctrOrderConditionsControl.fHideDeactivationFields()
            ElseIf _ModifyOrder.pOrderType >= 100 Then
                ctrOrderConditionsControl.fHideDeactivationFields()
            Else
                ctrOrderConditionsControl.fHideActivationFields()
            End If

            ' The title is the modify header plus the security name. A buy or sell suffix is added
            ' from the direction for every type except trailing stop and OCO.
            Me.Text = _frmNewOrder_HeaderModify & lblSecurityName.Text
            Select Case _ModifyOrder.pOrderType
                Case enuOrderType.TRAILING_STOP, enuOrderType.OCO
                Case Else
                    Me.Text &= IIf(_ModifyOrder.pDirection = enuTransactionDirection.T_LONG, _frmNewOrder_HeaderBuy, _frmNewOrder_HeaderSell)
            End Select

            ' Account and order type are locked so a modification cannot move the order to another
            ' account or type.
            cmbAccount.Enabled = False
            cmbOrderType.Enabled = False

            If _ModifyOrder.pAccount.Trim.Length > 0 Then
                cmbAccount.SelectedItem = _ModifyOrder.pAccount
            End If

            ' Linear search by pID; the loop ends at the first match. If none matches, the default
            ' selection made above stays.
            Dim fFound As Boolean = False
            i = 0
            Do While i < cmbOrderType.Items.Count AndAlso fFound = False
                If CType(cmbOrderType.Items(i), clsComboBoxIconItem).pID = _ModifyOrder.pOrderType Then
                    cmbOrderType.SelectedIndex = i
                    fFound = True
                End If
                i = i + 1
            Loop

            ' For trailing stops, the algorithm and sub-order type are restored. When pSLOrderType
            ' is not LIMIT, PKC or PCR, the pSLasPKC flag picks PKC, and otherwise LIMIT.
            If _ModifyOrder.pOrderType = enuOrderType.TRAILING_STOP Then
                fFound = False
                i = 0
                Do While i < cmbTSAlg.Items.Count AndAlso fFound = False
                    If CType(cmbTSAlg.Items(i), clsComboBoxIconItem).pID = _ModifyOrder.pTrailingStopAlgorithm Then
                        cmbTSAlg.SelectedIndex = i
                        fFound = True
                    End If
                    i = i + 1
                Loop

                Select Case _ModifyOrder.pSLOrderType
                    Case enuOrderType.PKC, enuOrderType.LIMIT, enuOrderType.PCR
                        cmbTrailingStopOrderType.SelectedItem = _ModifyOrder.pSLOrderType.ToString.ToUpper.Trim
                    Case Else
                        If _ModifyOrder.pSLasPKC Then
                            cmbTrailingStopOrderType.SelectedItem = enuOrderType.PKC.ToString.ToUpper.Trim
                        Else
                            cmbTrailingStopOrderType.SelectedItem = enuOrderType.LIMIT.ToString.ToUpper.Trim
                        End If
                End Select
            End If

            cmbOrderType.Text = _ModifyOrder.pOrderType
            ' A plain limit order has no activation price, so that input is hidden and the label
            ' reads "Limit:".
            If _ModifyOrder.pOrderType = enuOrderType.LIMIT Then
                numPriceActivation.Visible = False
                lblPrice.Text = "Limit:"
            End If
            ' Each NumericUpDown value must lie within that control's Minimum to Maximum range, or
            ' the assignment throws ArgumentOutOfRangeException.
            numSecurityAmount.Value = _ModifyOrder.pTransactionAmount
            ' For DDA orders the minimum-amount field shows the package amount instead of the
            ' minimum transaction amount.
            numSecurityAmountMin.Value = IIf(_ModifyOrder.pOrderType <> enuOrderType.DDA, _ModifyOrder.pTransactionAmountMin, _ModifyOrder.pPackageAmount)
            numSecurityAmountRevealed.Value = _ModifyOrder.pTransactionAmountDisplay

            numPriceLimit.Value = _ModifyOrder.pPriceLimit
            numPriceActivation.Value = _ModifyOrder.pPriceActivation

            ' Stop-loss and take-profit sub-order types follow the same fallback as the trailing
            ' stop: a recognised type is used directly, otherwise the PKC flag picks PKC or LIMIT.
            Select Case _ModifyOrder.pSLOrderType
                Case enuOrderType.PKC, enuOrderType.LIMIT, enuOrderType.PCR
                    cmbStopLossOrderType.SelectedItem = _ModifyOrder.pSLOrderType.ToString.ToUpper.Trim
                Case Else
                    If _ModifyOrder.pSLasPKC Then
                        cmbStopLossOrderType.SelectedItem = enuOrderType.PKC.ToString.ToUpper.Trim
                    Else
                        cmbStopLossOrderType.SelectedItem = enuOrderType.LIMIT.ToString.ToUpper.Trim
                    End If
            End Select
            Select Case _ModifyOrder.pTPOrderType
                Case enuOrderType.PKC, enuOrderType.LIMIT, enuOrderType.PCR
                    cmbTakeProfitOrderType.SelectedItem = _ModifyOrder.pTPOrderType.ToString.ToUpper.Trim
                Case Else
                    If _ModifyOrder.pTPasPKC Then
                        cmbTakeProfitOrderType.SelectedItem = enuOrderType.PKC.ToString.ToUpper.Trim
                    Else
                        cmbTakeProfitOrderType.SelectedItem = enuOrderType.LIMIT.ToString.ToUpper.Trim
                    End If
            End Select

            numStopLossLimit.Value = _ModifyOrder.pSLLimit
            numTakeProfitLimit.Value = _ModifyOrder.pTPLimit

            fFound = False
            i = 0
            Do While i < cmbTimeInForce.Items.Count AndAlso fFound = False
                If CType(cmbTimeInForce.Items(i), clsComboBoxIconItem).pID = _ModifyOrder.pTimeInForce Then
                    cmbTimeInForce.SelectedIndex = i
                    fFound = True
                End If
                i = i + 1
            Loop

            ' Both date pickers receive the order's end date.
            dtDateEnd.Value = _ModifyOrder.pDateTimeEnd
            dtDateTimeStartEnd.Value = _ModifyOrder.pDateTimeEnd

            ' The stop-loss level fills both the level and activation inputs, and
            ' _decTrailingStopLvl keeps the value loaded here. The trailing-stop limit reuses
            ' pSLLimit.
            numStopLoss.Value = _ModifyOrder.pStopLossLevel
            _decTrailingStopLvl = numStopLoss.Value
            numTSLimit.Value = _ModifyOrder.pSLLimit
            numStopLossActivation.Value = _ModifyOrder.pStopLossLevel
            numTakeProfit.Value = _ModifyOrder.pTakeProfitLevel
            numTakeProfitActivation.Value = _ModifyOrder.pTakeProfitLevel

            numDelay.Value = _ModifyOrder.pTimeDelaySeconds

            btnBuy.Visible = False
            btnSell.Visible = False
            btnOrderAccept.Text = _frmNewOrder_btnAcceptChanges
            btnOrderCancel.Text = _frmNewOrder_btnOrderCancel
            ' The accept button is 1.5 times the buy button's width, and accept and cancel are
            ' centred with a 6-pixel gap. Example: panel 300 and buy 80 give width 120, accept at
            ' 150 − 120 − 3 = 27 and cancel at 153.
            btnOrderAccept.Width = btnBuy.Width * 1.5
            btnOrderAccept.Left = pnlButtonsBuySell.Width / 2 - btnOrderAccept.Width - 3
            btnOrderCancel.Width = btnOrderAccept.Width
            btnOrderCancel.Left = pnlButtonsBuySell.Width / 2 + 3
            btnOrderAccept.Visible = True
            btnOrderCancel.Visible = True

            ' Cancel conditions are looked up by pOrdID2 only when it is numeric and found in
            ' _OrderCancelConditions; otherwise a new, empty clsOrderConditions is passed.
            Dim ocCancel As New clsOrderConditions
            If IsNumeric(_ModifyOrder.pOrdID2) Then
                Dim index As Integer = _OrderCancelConditions.fIndexOf(CLng(_ModifyOrder.pOrdID2))
                If index > -1 Then
                    ocCancel = _OrderCancelConditions(index).Conditions
                End If
            End If
            ctrOrderConditionsControl.fSetAllConditions(_ModifyOrder.pExecutionConditions, ocCancel)
        Else
            ' A new order hides the deactivation fields and unlocks the controls that the modify
            ' branch locks.
            ctrOrderConditionsControl.fHideDeactivationFields()
            cmbAccount.Enabled = True
            cmbOrderType.Enabled = True
            cmbTSAlg.Enabled = True
            numStopLoss.Enabled = True
            btnOrderAccept.Enabled = True
            Me.Text = _frmNewOrder_HeaderNew & lblSecurityName.Text
        End If

        Return True
    End Function

    ''' <summary>
    ''' Raised by _NolWrapper for every ticker, so updates are matched by trimmed, case-insensitive
    ''' name. The update is marshalled to the form's thread through Invoke, and only when
    ''' InvokeRequired is true. Any exception is caught and discarded here.
    ''' </summary>
    Private Sub fQuotesCallback(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo) Handles _NolWrapper.evtQuotesOnline
        Try
            If RecentInfo.ticker.Name.ToUpper.Trim = _Security.Name.ToUpper.Trim() Then
                If Me.InvokeRequired Then
                    Me.Invoke(New fUpdateQuotesDelegate(AddressOf fUpdateQuotes), New Object() {RecentInfo})
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Forwards the conditions control's request through the form's own event. Security is ByRef,
    ''' so whatever the outer handler assigns flows back to the control.
    ''' </summary>
    Private Sub fGetSecurityInfo(ByVal strSecurityName As String, ByRef Security As clsSecurity) Handles ctrOrderConditionsControl.evtGetSecurityInfo
        RaiseEvent evtGetSecurityInfo(strSecurityName, Security)
    End Sub

    ''' <summary>
    ''' Rebuilds the price tick table for a group. Each step gives a lower bound, an upper bound and
    ''' a tick size; 2147483646 sits just below Integer.MaxValue, so the last band is open-ended.
    ''' For a stock, a price of 120 falls in the 100 band and gets a 0.05 tick. INDEXES, and any
    ''' group not listed, leave the table empty.
    ''' </summary>
    Private Sub fSetPriceSteps(ByVal intGroup As enuSecuritiesGroups)
        _PriceSteps.Clear()
        Select Case intGroup
            Case enuSecuritiesGroups.STOCK, enuSecuritiesGroups.FUTURES_STOCK
                _PriceSteps.fAdd(New clsPriceStep(0, 100, 0.01D))
                _PriceSteps.fAdd(New clsPriceStep(100, 2147483646, 0.05D))

            Case enuSecuritiesGroups.FUTURES, enuSecuritiesGroups.FUTURES_INDEX 'FUTURES INDEX
                _PriceSteps.fAdd(New clsPriceStep(0, 2147483646, 1))

            Case enuSecuritiesGroups.CERTIFICATES, enuSecuritiesGroups.ETF, enuSecuritiesGroups.FUTURES_CURRENCY,
                enuSecuritiesGroups.FUTURES_WIBOR, enuSecuritiesGroups.FUTURES_BONDS 'FUTURES CURRENCY, FUTURES WIBOR, FUTURES BONDS
                _PriceSteps.fAdd(New clsPriceStep(0, 2147483646, 0.01D))

            Case enuSecuritiesGroups.OPTIONS
                _PriceSteps.fAdd(New clsPriceStep(0, 50, 0.01D))
                _PriceSteps.fAdd(New clsPriceStep(50, 2147483646, 0.05D))

            Case enuSecuritiesGroups.INDEXES
        End Select
    End Sub

    ''' <summary>
    ''' Each field changes only when its bit is set in BitMask. Bit 1 is last price, 2 last volume,
    ''' 128 bid, 256 ask, 512 bid count, 1024 ask count, 65536 bid size, 131072 ask size and 1048576
    ''' reference price. For example, BitMask 129 updates only bid price and last price.
    ''' </summary>
    Private Sub fUpdateQuotes(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo)
        If (RecentInfo.BitMask And 512) <> 0 Then
            lblBidCount.Text = RecentInfo.BidAmount.ToString
        End If
        If (RecentInfo.BitMask And 65536) <> 0 Then
            lblBidVolume.Text = RecentInfo.BidSize.ToString
        End If
        If (RecentInfo.BitMask And 128) <> 0 Then
            lblBidPrice.Text = frmMain.fPriceToString(RecentInfo.Bid, _strPriceFormat)
        End If
        If (RecentInfo.BitMask And 1024) <> 0 Then
            lblAskCount.Text = RecentInfo.AskAmount.ToString
        End If
        If (RecentInfo.BitMask And 131072) <> 0 Then
            lblAskVolume.Text = RecentInfo.AskSize.ToString
        End If
        If (RecentInfo.BitMask And 256) <> 0 Then
            lblAskPrice.Text = frmMain.fPriceToString(RecentInfo.Ask, _strPriceFormat)
        End If

        ' When the update carries no reference price, the value is read back from the label, so
        ' the label must already hold a number by then.
        Dim dblRefPriceNum As Double = 0
        If (RecentInfo.BitMask And 1048576) <> 0 Then
            lblRefPrice.Text = Format(RecentInfo.ReferPrice, _strPriceFormat)
            dblRefPriceNum = RecentInfo.ReferPrice
        Else
            dblRefPriceNum = CDbl(lblRefPrice.Text)
        End If

        If (RecentInfo.BitMask And 1) <> 0 Then
            lblLastPrice.Text = Format(RecentInfo.ValoLT, _strPriceFormat)
            Dim fltPercent As Single = 0
            ' The change is computed only when both prices are positive, and otherwise stays 0.
            ' Example: last 105 against reference 100 gives 5.00, shown in green; a negative
            ' change is red and zero is dark blue.
            If (RecentInfo.ValoLT > 0 AndAlso dblRefPriceNum > 0) Then
                fltPercent = CSng((RecentInfo.ValoLT - dblRefPriceNum) / dblRefPriceNum * 100)
            End If
            lblPercent.Text = Format(fltPercent, "#0.00")
            If fltPercent > 0 Then
                lblPercent.ForeColor = Color.FromArgb(0, 180, 0)
            ElseIf fltPercent < 0 Then
                lblPercent.ForeColor = Color.FromArgb(250, 0, 0)
            Else
                lblPercent.ForeColor = Color.DarkBlue
            End If
        End If
        If (RecentInfo.BitMask And 2) <> 0 Then
            lblLastVolume.Text = CStr(RecentInfo.VoLT)
        End If
    End Sub

    ''' <summary>
    ''' _Orders.fAdd returns the new index, or -1 when the order was not added. On success the form
    ''' raises evtAddModProgramOrder and reports True; otherwise the result is whatever fAdd leaves
    ''' in fInserted.
    ''' </summary>
    Private Function fNewOrder(ByVal objOrder As clsOrder) As Boolean
        Dim fResult As Boolean = False 'Result of transaction
        Dim fInserted As Boolean = False 'Was order inserted in collection
        Dim intIndex As Integer = -1

        intIndex = _Orders.fAdd(objOrder, fInserted)

        If intIndex <> -1 Then
            RaiseEvent evtAddModProgramOrder(objOrder)
            fInserted = True
        End If

        If intIndex <> -1 Then
            ' The stored order receives the last trade price currently on the form, so
            ' lblLastPrice must hold a number that CDec can read.
            _Orders(intIndex).fPriceChanged(CDec(lblLastPrice.Text))
        End If

        fResult = fInserted

        Return fResult
    End Function

#End Region

End Class
