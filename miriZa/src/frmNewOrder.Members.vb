' Builds the new-order or modify-order form for one security and keeps its account figures
' current. The constructor stores the shared security, order list, account data, cancel conditions
' and last settings, fills the account combo box and sets price steps and form sizes.
' fUpdateAccountInfo swaps in fresh account data and calls fGetAccountInfo, which always runs on
' the UI thread and writes the cash, held amount and locked amount labels. fSendOrderCOM reads the
' held amount label that fGetAccountInfo wrote, so account info must be loaded before trailing
' stop or OCO orders are sent.
Imports clsOrderParams = IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

    '********************************************************************
    ' Events and delegates definitions
    '********************************************************************
#Region " Events and delegates "

    ''' <summary>
    ''' The list events pass an ArrayList ByRef, so the handler fills in or replaces the list the
    ''' form then reads.
    ''' </summary>
    Friend Event evtGetSecuritiesList As evtGetSecuritiesListEventHandler
    Friend Event evtGetSecurityInfo As evtGetSecurityInfoEventHandler
    Friend Event evtGetActiveOrdersList As evtGetActiveOrdersListEventHandler

    Friend Delegate Sub evtGetSecuritiesListEventHandler(ByRef arList As ArrayList)
    Friend Delegate Sub evtGetSecurityInfoEventHandler(ByVal strSecurityName As String, ByRef Security As clsSecurity)
    Friend Delegate Sub evtGetActiveOrdersListEventHandler(ByRef arList As ArrayList)
    Friend Delegate Sub evtAddModProgramOrderEventHandler(ByVal Order As clsOrder)
    Friend Delegate Sub evtModWarsetOrderEventHandler(ByVal Order As clsOrder, ByRef blnResult As Boolean)
    Friend Delegate Sub evtOrderCancelEventHandler(ByVal Order As clsOrder, ByVal blnProgramOrder As Boolean, ByVal blnAskQuestion As Boolean)
    Friend Delegate Sub evtUpdateOrderConditionFlagEventHandler(ByVal intID As Long, ByVal blnExecutionCondition As Boolean, ByVal blnCancelCondition As Boolean)
    ''' <summary>
    ''' Lets fGetAccountInfo pass itself to Invoke when it is called from a thread other than the
    ''' one that owns the form.
    ''' </summary>
    Private Delegate Sub fGetAccountInfoDelegate()
    Private Delegate Sub fUpdateQuotesDelegate(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo)

#End Region


    '********************************************************************
    ' Variables
    '********************************************************************
#Region " Variables "

    ''' <summary>
    ''' Kept in upper case by fGetAccountInfo and compared with each position's ISIN to find the
    ''' held amount.
    ''' </summary>
    Private _strIsin As String = ""
    Private _strPriceFormat As String = "#0.0000"
    ''' <summary>
    ''' Stays at 4 unless the constructor finds a FUTURES_INDEX security, which sets it to 0.
    ''' </summary>
    Private _intDecimalPlaces As Integer = 4
    Private WithEvents _ModifyOrder As clsOrder = Nothing

    Private WithEvents _NolWrapper As nol_wrapper.clsNolWrapper
    Private WithEvents _OrderCancelConditions As clsOrderCancelConditions
    Private _PriceSteps As New clsPriceSteps
    Private _TSAlgTypes As New clsTSAlgorithmTypes
    Private _blnOrderWarset As Boolean = False

    ''' <summary>
    ''' Both amounts are reset to 0 on every fGetAccountInfo call and then set from acc110 and
    ''' acc120 of the matching position.
    ''' </summary>
    Private _intRealSecuritiesAmount As Integer = 0
    Private _intLockedSecuritiesAmount As Integer = 0

    ''' <summary>
    ''' Exposed read-only through FormIsDisposing.
    ''' </summary>
    Private _FormIsDisposing As Boolean = False

    Private _fntPriceDecimal As New System.Drawing.Font("Microsoft Sans Serif", 11, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
    Private _fntPriceText As New System.Drawing.Font("Microsoft Sans Serif", 9, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
    Private _numLastValues As New Dictionary(Of String, Decimal)
    Private _brushPanel As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(224, 224, 224))
    Private _blnParamsOpened As Boolean = True
    Private _blnConditionsOpened As Boolean = True
    Private _stackPanels As New Stack()

    Private _brushPolygonShadow As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)
    Private _brushPolygon As New System.Drawing.SolidBrush(System.Drawing.Color.CornflowerBlue)
    Private _penPolygon As New Pen(System.Drawing.Color.CornflowerBlue)
    Private _penLineLightGray As New Pen(System.Drawing.Color.LightGray)
    Private _penLineGray As New Pen(System.Drawing.Color.Gray)
    Private _penLineWhite As New Pen(System.Drawing.Color.White)
    Private _penLineBlue As New Pen(System.Drawing.Color.Blue)

#End Region


    '********************************************************************
    ' Properties
    '********************************************************************
#Region " Properties "

    Friend ReadOnly Property FormIsDisposing() As Boolean
        Get
            Return _FormIsDisposing
        End Get
    End Property

#End Region


    '********************************************************************
    ' Methods
    '********************************************************************
#Region " Methods "

    '--------------------------------------------------------------------
    ' New
    '--------------------------------------------------------------------
    Friend Sub New(ByVal strIsin As String, ByRef Security As clsSecurity,
                   ByRef Orders As clsOrders, ByRef NolWrapper As nol_wrapper.clsNolWrapper,
                   ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo,
                   ByRef arAccountData As nol_wrapper.clsNolWrapper.clsStatementCollection,
                   ByRef OrderCancelConditions As clsOrderCancelConditions,
                   ByRef ModifyOrder As clsOrder, ByRef LastSettings As clsLastSettings,
                   ByVal decPriceLimit As Decimal)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _Security = Security
        _Orders = Orders
        _NolWrapper = NolWrapper
        _arAccountData = arAccountData
        _OrderCancelConditions = OrderCancelConditions
        _LastSettings = LastSettings
        _decPriceLimit = decPriceLimit

        ' Pobierz listę obsługiwanych typów zleceń 
        _OrdersTypes = New clsOrderTypes

        ' A Nothing ISIN becomes an empty string, so the later ToUpper calls in fGetAccountInfo
        ' never run on Nothing.
        _strIsin = IIf(Not IsNothing(strIsin),
                    strIsin, "")

        ' Falls back to an empty collection so the account loop below and fGetAccountInfo can read
        ' Count without a null check.
        If IsNothing(_arAccountData) Then
            _arAccountData = New nol_wrapper.clsNolWrapper.clsStatementCollection
        End If

        Me.lblSecurityName.Text = Security.Name.ToUpper
        If Me._Security.Group = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES_INDEX Then
            Me._intDecimalPlaces = 0
        End If
        ' Called only after the futures check, so _intDecimalPlaces already has its final value
        ' here.
        fUpdateQuotes(RecentInfo)

        Dim i As Integer = 0
        Dim j As Integer = 0
        Me.cmbAccount.Items.Clear()
        ' j ends on the last account whose name equals the saved account. If none match, index 0
        ' is selected. Example: names A, B, B with saved B give j = 2.
        For i = 0 To _arAccountData.Count - 1
            Me.cmbAccount.Items.Add(_arAccountData(i).name)
            If _arAccountData(i).name = _LastSettings.Account Then j = i
        Next
        If Me.cmbAccount.Items.Count > 0 Then
            Me.cmbAccount.SelectedIndex = j
        End If

        _ModifyOrder = ModifyOrder
        _blnOrderWarset = False
        ' An order counts as Warset only when one is being modified and its pOrdID2 is numeric and
        ' greater than zero.
        If Not IsNothing(Me._ModifyOrder) AndAlso IsNumeric(Me._ModifyOrder.pOrdID2) AndAlso Me._ModifyOrder.pOrdID2 > 0 Then
            _blnOrderWarset = True
        End If

        ' 0.0001 is the step used by every price field.
        Dim stepDec As Decimal = 0.0001D
        Me.numPriceLimit.Increment = stepDec
        Me.numPriceActivation.Increment = stepDec
        Me.numStopLoss.Increment = stepDec
        Me.numTakeProfit.Increment = stepDec
        Me.numTakeProfitActivation.Increment = stepDec
        Me.numTakeProfitLimit.Increment = stepDec
        Me.numStopLossActivation.Increment = stepDec
        Me.numStopLossLimit.Increment = stepDec
        Me.numTSLimit.Increment = stepDec


        'odpowiednie rozmiary formy
        Me.MinimumSize = New System.Drawing.Size(500, 550)
        ' The maximum height is the primary screen's working area height, but never less than the
        ' 550 minimum height, so the two limits cannot conflict on small screens.
        Me.MaximumSize = New System.Drawing.Size(800, Math.Max(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height, 550))
        Me.Height = 640
    End Sub


    '--------------------------------------------------------------------
    ' fUpdateAccountInfo
    ' Kiedy uruchamiane (okresowo, lub po operacjach portfela), 
    ' aktualizuje informacje o ilościach papierów na rachunku i zablokowanych zleceniach
    '--------------------------------------------------------------------
    Friend Sub fUpdateAccountInfo(ByVal arAccountData As nol_wrapper.clsNolWrapper.clsStatementCollection)
        ' Replaces the form's account snapshot before the labels are recomputed from it.
        _arAccountData = arAccountData
        fGetAccountInfo()
    End Sub

    '--------------------------------------------------------------------
    ' fGetAccountInfo
    '--------------------------------------------------------------------
    Private Sub fGetAccountInfo()
        ' Invoke blocks until the UI thread has run this same method, so the labels are only
        ' touched on the form's own thread.
        If Me.InvokeRequired Then
            Me.Invoke(New fGetAccountInfoDelegate(AddressOf fGetAccountInfo))
        Else
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim blnAccountFound As Boolean = False
            Dim blnCashFound As Boolean = False
            Dim blnSecuritiesAmountFound As Boolean = False

            ' Defaults are written first, so if no account matches the combo text the form shows
            ' 0.00 cash and zero amounts, not stale values.
            Me.lblFreeCashValue.Text = "0.00"
            _intRealSecuritiesAmount = 0
            _intLockedSecuritiesAmount = 0

            ' Najpierw znajdź konto, po tym leci
            While i < _arAccountData.Count AndAlso Not blnAccountFound
                ' The match ignores case and surrounding spaces. Once an account matches,
                ' blnAccountFound ends the outer loop.
                If _arAccountData(i).name.ToUpper.Trim = cmbAccount.Text.ToUpper.Trim Then
                    ' Znajdź środki na koncie
                    While j < _arAccountData(i).ptrFund.Count AndAlso Not blnCashFound
                        ' A CASH entry sets the label but the search goes on. A later
                        ' CASHRECIVABLES entry overwrites it and stops the loop, so that entry
                        ' takes priority.
                        If _arAccountData(i).ptrFund(j).name.ToUpper.Trim = "CASH" Then
                            Me.lblFreeCashValue.Text = _arAccountData(i).ptrFund(j).value
                        End If
                        If _arAccountData(i).ptrFund(j).name.ToUpper.Trim = "CASHRECIVABLES" Then
                            Me.lblFreeCashValue.Text = _arAccountData(i).ptrFund(j).value
                            blnCashFound = True
                        End If
                        j = j + 1
                    End While

                    blnAccountFound = True
                    ' j is reused as the position index, so it must return to 0 after the fund
                    ' loop.
                    j = 0
                    _strIsin = _strIsin.ToUpper
                    blnSecuritiesAmountFound = False

                    ' Znajdź ilość akcji posiadanych
                    While j < _arAccountData(i).ptrPos.Count AndAlso Not blnSecuritiesAmountFound
                        ' Only the first position with a matching ISIN is used.
                        If _arAccountData(i).ptrPos(j).ticker.Isin.ToUpper = _strIsin Then
                            _intRealSecuritiesAmount = _arAccountData(i).ptrPos(j).acc110
                            _intLockedSecuritiesAmount = _arAccountData(i).ptrPos(j).acc120
                            blnSecuritiesAmountFound = True
                        End If
                        j = j + 1
                    End While
                End If

                i = i + 1
            End While

            '-----------------------------------------------------
            ' pokaż stan portfela jako ilościowy = czyli z uwzględnieniem transakcji
            ' oczekujących na wykonanie, np. SL1
            '-----------------------------------------------------
            Dim intShownAmount As Integer = _intRealSecuritiesAmount
            Dim intShownLockedAmount As Integer = _intLockedSecuritiesAmount

            i = 0
            ' The scan stops as soon as the shown amount reaches zero. Only orders whose name
            ' matches the upper-case security label are applied.
            While i < _Orders.Count AndAlso intShownAmount <> 0
                If (_Orders(i)).pName.ToUpper.Trim = Me.lblSecurityName.Text.Trim Then
                    Select Case _Orders(i).pOrderType

                        ' Trailing stop and OCO orders move the shown amount toward zero. Example:
                        ' 100 held and a 30-unit order gives 70 shown. With -100 held it gives
                        ' -70. Either way the locked amount grows by 30.
                        Case clsOrder.enuOrderType.TRAILING_STOP, clsOrder.enuOrderType.OCO
                            If intShownAmount > 0 Then
                                intShownAmount = intShownAmount - _Orders(i).pTransactionAmount
                            Else
                                intShownAmount = intShownAmount + _Orders(i).pTransactionAmount
                            End If

                            intShownLockedAmount = intShownLockedAmount + _Orders(i).pTransactionAmount

                        ' DDA orders only reduce a position opposite to their direction, and the
                        ' result is clamped so it cannot change sign. Example: -100 held and a
                        ' 150-unit T_LONG order gives 50, clamped to 0. 100 held and a 30-unit
                        ' T_SHORT order gives 70.
                        Case clsOrder.enuOrderType.DDA
                            Select Case _Orders(i).pDirection
                                Case clsOrder.enuTransactionDirection.T_LONG
                                    If _intRealSecuritiesAmount < 0 Then
                                        intShownAmount = intShownAmount + _Orders(i).pTransactionAmount
                                        intShownAmount = Math.Min(0, intShownAmount)
                                    End If
                                Case clsOrder.enuTransactionDirection.T_SHORT
                                    If _intRealSecuritiesAmount > 0 Then
                                        intShownAmount = intShownAmount - _Orders(i).pTransactionAmount
                                        intShownAmount = Math.Max(0, intShownAmount)
                                    End If
                            End Select

                            intShownLockedAmount = intShownLockedAmount + _Orders(i).pTransactionAmount
                    End Select
                End If
                i = i + 1
            End While
            Me.lblSecurityAmountValue.Text = intShownAmount
            ' The locked amount shown is clamped at zero, while the held amount can be negative
            ' for a short position.
            Me.lblLockedSecAmountValue.Text = Math.Max(0, intShownLockedAmount)
        End If
    End Sub

    '------------------------------------------------------------------------------------
    ' fSendOrderCOM
    '------------------------------------------------------------------------------------
    Friend Function fSendOrderCOM(ByVal OrderParams As clsOrderParams, _
                                  ByRef strErrorMessage As String) As Boolean
        ' Stays False when the parameter object is missing or fCheckParams rejects the order, so
        ' the caller then reads strErrorMessage.
        Dim blnResult As Boolean = False

        If Not OrderParams Is Nothing Then
            ' dostosuj kierunek zlecenia JSLS do faktycznego kierunku portfela
            If OrderParams.OrderType = clsOrder.enuOrderType.TRAILING_STOP OrElse OrderParams.OrderType = clsOrder.enuOrderType.OCO Then
                ' For trailing stop and OCO orders the direction is taken from the displayed amount written
                ' by fGetAccountInfo. A positive amount gives T_LONG, while zero or negative gives
                ' T_SHORT.
                OrderParams.Direction = _
                        IIf(CInt(Me.lblSecurityAmountValue.Text) > 0, _
                        clsOrder.enuTransactionDirection.T_LONG, _
                        clsOrder.enuTransactionDirection.T_SHORT)
            End If

            ' The direction passed here already reflects the trailing stop or OCO adjustment
            ' above.
            Dim Order As clsOrder = fObjectToOrder(OrderParams, OrderParams.Direction, False)
            ' strErrorMessage is passed through by reference to fCheckParams. Only a passing check
            ' sends or updates anything.
            If fCheckParams(Order, False, True, strErrorMessage) Then
                ' Jeżeli brakuje ID to wysyłamy nowe zlecenie
                If OrderParams.ID = 0 Then
                    ' An ID of 0 marks a new order. Any other ID sends the order to
                    ' fUpdateOrderCOM as a modification of an existing one.
                    blnResult = fSendOrder(Order)
                Else
                    ' W przeciwnym przypadku modyfikujemy zlecenie o nowy parametry
                    blnResult = fUpdateOrderCOM(Order)
                End If
            End If
        Else
            ' Only this branch sets the message here directly. A failed check leaves it to
            ' whatever fCheckParams wrote.
            strErrorMessage = "Błąd podczas przesyłania zlecenia. Brak obiektu z parametrami."
        End If

        Return blnResult
    End Function


#End Region


End Class
