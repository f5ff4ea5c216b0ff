' Builds a clsOrder for the new-order form from one of three sources: a remote clsOrderParams
' object, the form's controls for a brand-new order, or the form's controls laid over the order
' held in _ModifyOrder. The source is chosen by whether the parameters object is Nothing, whether
' its ID is 0, and whether _ModifyOrder is set. Each path then fills type-specific fields in a
' Select on the order type. Modification paths compare incoming values with _ModifyOrder and raise
' the ByRef blnHasChanged flag on any difference. Trailing stops derive their distance from the
' price labels, and _decTrailingStopLvl decides whether a modification recomputes it.
Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

#Region " fObjectToOrder() "

    ''' <summary>
    ''' Every path ends by returning objNewOrder, so the result is never Nothing. blnHasChanged is
    ''' only ever set to True here and never back to False, so the caller must pass it in as False
    ''' to learn whether a modification changed anything. A non-zero objOrderParams.ID, or Nothing
    ''' parameters with _ModifyOrder set, both dereference _ModifyOrder, so it must be assigned
    ''' before the call in those cases.
    ''' </summary>
    Private Function fObjectToOrder(ByVal objOrderParams As IRemoteBTPRO.IRemoteBTPRO.clsOrderParams, ByVal intDirection As clsOrder.enuTransactionDirection, ByRef blnHasChanged As Boolean) As clsOrder
        Dim objReturn As clsOrder = Nothing 'nie zwracamy null dla formularza podmiany danych 

        Dim objNewOrder As New clsOrder
        ' Handlers are attached before any property is assigned. In the branch that replaces
        ' objNewOrder with _ModifyOrder, this prepared instance is discarded and the existing
        ' order keeps whatever handlers it already had.
        _Orders.fSetEventsHandlers(objNewOrder)

        'przekazujemy parametry do obiektu zlecenia
        If objOrderParams IsNot Nothing Then
            'jak z serwera to musi być 0 ID inaczej z listy poprzednich zleceń
            If objOrderParams.ID = 0 Then
                ' ID 0 marks a request for a new order. Every field is copied straight from the
                ' parameters, including both stop-loss and take-profit settings whatever the order
                ' type. No change tracking is done, because there is nothing to compare against.
                objNewOrder.pOrderType = objOrderParams.OrderType
                objNewOrder.pAccount = objOrderParams.Account
                objNewOrder.pIsin = objOrderParams.Isin
                objNewOrder.pName = objOrderParams.Name
                objNewOrder.pDirection = objOrderParams.Direction
                objNewOrder.pPriceLimit = objOrderParams.PriceLimit
                objNewOrder.pPriceActivation = objOrderParams.PriceActivation
                objNewOrder.pTransactionAmount = objOrderParams.TransactionAmount
                objNewOrder.pTransactionAmountMin = objOrderParams.TransactionAmountMin
                objNewOrder.pTransactionAmountDisplay = objOrderParams.TransactionAmountDisplay
                objNewOrder.pTrailingStopAlgorithm = objOrderParams.TrailingStopAlgorithm
                objNewOrder.pSLasPKC = objOrderParams.StopLossAsPKC
                objNewOrder.pSLOrderType = objOrderParams.StopLossOrderType
                objNewOrder.pStopLossLevel = objOrderParams.StopLossLevel
                objNewOrder.pSLLimit = objOrderParams.StopLossLimit
                objNewOrder.pTPasPKC = objOrderParams.TakeProfitAsPKC
                objNewOrder.pTPOrderType = objOrderParams.TakeProfitOrderType
                objNewOrder.pTakeProfitLevel = objOrderParams.TakeProfitLevel
                objNewOrder.pTPLimit = objOrderParams.TakeProfitLimit
                objNewOrder.pTimeInForce = objOrderParams.TimeInForce
                objNewOrder.pDateTimeBegin = objOrderParams.DateTimeBegin
                objNewOrder.pDateTimeEnd = objOrderParams.DateTimeEnd
                objNewOrder.pPackageAmount = objOrderParams.PackageAmount
                objNewOrder.pTimeDelaySeconds = objOrderParams.DelaySec

                ' Only these two types need values that the parameters object does not carry; for
                ' every other type the copied fields are already complete.
                Select Case objNewOrder.pOrderType
                    Case clsOrder.enuOrderType.TRAILING_STOP
                        If intDirection = clsOrder.enuTransactionDirection.T_LONG Then
                            ' The stop distance is measured from the current price: the last
                            ' traded price, or the reference price when the last price is 0.
                            ' Example: last 0, reference 50, stop level 45 gives pCurrentHigh 50
                            ' and distance 5. If both labels read 0, no distance is set. The
                            ' branch follows the intDirection argument rather than the copied
                            ' pDirection, and both label texts must be convertible by CDec.
                            objNewOrder.pCurrentHigh = CDec(lblLastPrice.Text) 'o ile mamy już ustawioną najwyższą cenę to 
                            If objNewOrder.pCurrentHigh = 0 Then objNewOrder.pCurrentHigh = CDec(lblRefPrice.Text)
                            If objNewOrder.pCurrentHigh > 0 Then
                                objNewOrder.pTrailingStopDistance = objNewOrder.pCurrentHigh - objNewOrder.pStopLossLevel
                            End If
                        Else 'SHORT
                            ' For a short position the stop sits above the low, so the distance is
                            ' the stop level minus the low: low 50 and stop 55 give 5.
                            objNewOrder.pCurrentLow = CDec(lblLastPrice.Text)
                            If objNewOrder.pCurrentLow = 0 Then objNewOrder.pCurrentLow = CDec(lblRefPrice.Text)
                            If objNewOrder.pCurrentLow > 0 Then
                                objNewOrder.pTrailingStopDistance = objNewOrder.pStopLossLevel - objNewOrder.pCurrentLow
                            End If
                        End If

                    Case clsOrder.enuOrderType.DDA
                        ' A new split order has executed nothing yet, so the remaining amount
                        ' starts equal to the full amount.
                        objNewOrder.pAmountRest = objNewOrder.pTransactionAmount

                End Select
            Else
                'przepisujemy z starego zlecenia żeby zachował ID itd

                If _ModifyOrder.pOrderType >= 100 Then
                    'z serwera więc trzeba uzupełnić pola standardowe 
                    objNewOrder.ID = _ModifyOrder.ID
                    ' Order types numbered 100 or above get a fresh object. Its identity, account,
                    ' instrument, timing and execution-condition fields are copied from
                    ' _ModifyOrder, and of these only time in force and the dates are later taken
                    ' from the parameters.
                    objNewOrder.pOrdId = _ModifyOrder.pOrdId
                    objNewOrder.pOrdID2 = _ModifyOrder.pOrdID2
                    'dane pomijane podczas zmiany 
                    objNewOrder.pDirection = _ModifyOrder.pDirection
                    objNewOrder.pTimeInForce = _ModifyOrder.pTimeInForce
                    objNewOrder.pDateTimeBegin = _ModifyOrder.pDateTimeBegin
                    objNewOrder.pDateTimeEnd = _ModifyOrder.pDateTimeEnd
                    objNewOrder.pAmountRest = _ModifyOrder.pAmountRest
                    objNewOrder.pAccount = _ModifyOrder.pAccount
                    objNewOrder.pIsin = _ModifyOrder.pIsin
                    objNewOrder.pName = _ModifyOrder.pName
                    objNewOrder.pSymbol = _ModifyOrder.pSymbol
                    ' Copying the stored type makes the Select below branch on the original
                    ' order's type; objOrderParams.OrderType is not read on this path.
                    objNewOrder.pOrderType = _ModifyOrder.pOrderType
                    objNewOrder.pExecutionConditions = _ModifyOrder.pExecutionConditions
                Else
                    'tylko ustawiamy obiekt na stary żeby zachować ID 
                    objNewOrder = _ModifyOrder
                End If

                ' For split orders the remaining amount shifts by the change in the total amount
                ' and is floored at 0. Example: a total of 1000 with 400 left (600 done) and a new
                ' total of 1200 gives 400 + 1200 - 1000 = 600 left; a new total of 500 gives -100,
                ' which is clamped to 0.
                If _ModifyOrder.pOrderType = clsOrder.enuOrderType.DDA Then
                    objNewOrder.pAmountRest = Math.Max(0I, (_ModifyOrder.pAmountRest + objOrderParams.TransactionAmount) - _ModifyOrder.pTransactionAmount)
                End If

                ' Each comparison reads _ModifyOrder before the matching assignment. When
                ' objNewOrder is the same instance as _ModifyOrder, assigning first would make the
                ' old and new values equal and hide the change. The transaction amount is only
                ' flagged here; it is assigned per type below.
                If _ModifyOrder.pTransactionAmount <> objOrderParams.TransactionAmount Then blnHasChanged = True
                If _ModifyOrder.pTimeInForce <> objOrderParams.TimeInForce Then blnHasChanged = True
                objNewOrder.pTimeInForce = objOrderParams.TimeInForce
                ' The start date is taken without raising the flag, so a changed start date alone
                ' does not mark the order as modified.
                objNewOrder.pDateTimeBegin = objOrderParams.DateTimeBegin
                If _ModifyOrder.pDateTimeEnd <> objOrderParams.DateTimeEnd Then blnHasChanged = True
                objNewOrder.pDateTimeEnd = objOrderParams.DateTimeEnd

                ' VB Case blocks do not fall through, so PKC, PCR and PCRO take no type-specific
                ' fields here; LIMIT and PEG copy PriceLimit.
                Select Case objNewOrder.pOrderType
                    Case clsOrder.enuOrderType.PKC
                    Case clsOrder.enuOrderType.PCR
                    Case clsOrder.enuOrderType.PCRO
                    Case clsOrder.enuOrderType.LIMIT, clsOrder.enuOrderType.PEG
                        objNewOrder.pPriceLimit = objOrderParams.PriceLimit

                    Case clsOrder.enuOrderType.STOP_LIMIT
                        objNewOrder.pPriceLimit = objOrderParams.PriceLimit
                        objNewOrder.pPriceActivation = objOrderParams.PriceActivation

                    Case clsOrder.enuOrderType.STOP_LOSS
                        objNewOrder.pPriceActivation = objOrderParams.PriceActivation

                    Case clsOrder.enuOrderType.TRAILING_STOP
                        objNewOrder.pTransactionAmount = objOrderParams.TransactionAmount
                        objNewOrder.pStopLossLevel = objOrderParams.StopLossLevel
                        objNewOrder.pTrailingStopAlgorithm = objOrderParams.TrailingStopAlgorithm
                        objNewOrder.pSLasPKC = objOrderParams.StopLossAsPKC
                        objNewOrder.pSLOrderType = objOrderParams.StopLossOrderType

                        ' The stop-loss limit price only applies when the stop leg is a LIMIT
                        ' order. For any other leg type it is reset to zero, so no limit left over
                        ' from the original order survives.
                        If objNewOrder.pSLOrderType = clsOrder.enuOrderType.LIMIT Then
                            objNewOrder.pSLLimit = objOrderParams.StopLossLimit
                        Else
                            objNewOrder.pSLLimit = Decimal.Zero
                        End If

                        ' This overwrites the end date taken from the parameters just above.
                        objNewOrder.pDateTimeEnd = New DateTime(1900, 1, 1) 'data nie ma znaczenia

                        'sprawdzamy czy trzeba przeliczyć trailing stop distance pod nowy trailing stop level
                        If _decTrailingStopLvl <> CDec(numStopLoss.Value) Then  'oryginalny
                            'nie musimy test warunku bo jak się nie zgadzają to trzeba przeliczyć
                            'jeśli trailing stop level zostaje to zachowujemy odległość z oryginalnego zlecenia
                            'jeśli sie zmienia to trzeba przeliczyć odległość żeby i tak najwyższa/najniższa cena się zmianiła
                            If objNewOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG Then
                                ' Recomputation is triggered by comparing _decTrailingStopLvl with
                                ' the form's numStopLoss control, not with the parameters, and it
                                ' follows the stored pDirection. The arithmetic matches the
                                ' new-order case. When the two levels match, pCurrentHigh,
                                ' pCurrentLow and the distance are not assigned in this branch.
                                objNewOrder.pCurrentHigh = CDec(lblLastPrice.Text) 'o ile mamy już ustawioną najwyższą cenę to 
                                If objNewOrder.pCurrentHigh = 0 Then objNewOrder.pCurrentHigh = CDec(lblRefPrice.Text)
                                If objNewOrder.pCurrentHigh > 0 Then
                                    objNewOrder.pTrailingStopDistance = objNewOrder.pCurrentHigh - objNewOrder.pStopLossLevel
                                End If
                            Else
                                objNewOrder.pCurrentLow = CDec(lblLastPrice.Text)
                                If objNewOrder.pCurrentLow = 0 Then objNewOrder.pCurrentLow = CDec(lblRefPrice.Text)
                                If objNewOrder.pCurrentLow > 0 Then
                                    objNewOrder.pTrailingStopDistance = objNewOrder.pStopLossLevel - objNewOrder.pCurrentLow
                                End If
                            End If
                        End If

                    ' Both exit legs are replaced together; unlike the trailing stop, no current
                    ' price is read.
                    Case clsOrder.enuOrderType.OCO
                        objNewOrder.pTransactionAmount = objOrderParams.TransactionAmount
                        objNewOrder.pStopLossLevel = objOrderParams.StopLossLevel
                        objNewOrder.pTakeProfitLevel = objOrderParams.TakeProfitLevel
                        objNewOrder.pTPasPKC = objOrderParams.TakeProfitAsPKC
                        objNewOrder.pSLasPKC = objOrderParams.StopLossAsPKC
                        objNewOrder.pSLOrderType = objOrderParams.StopLossOrderType
                        objNewOrder.pTPOrderType = objOrderParams.TakeProfitOrderType

                        If objNewOrder.pSLOrderType = clsOrder.enuOrderType.LIMIT Then
                            objNewOrder.pSLLimit = objOrderParams.StopLossLimit
                        Else
                            objNewOrder.pSLLimit = Decimal.Zero
                        End If

                        ' The take-profit limit follows the same rule as the stop-loss limit: it
                        ' is kept only for a LIMIT leg and is zero otherwise.
                        If objNewOrder.pTPOrderType = clsOrder.enuOrderType.LIMIT Then
                            objNewOrder.pTPLimit = objOrderParams.TakeProfitLimit
                        Else
                            objNewOrder.pTPLimit = Decimal.Zero
                        End If

                        objNewOrder.pDateTimeEnd = New DateTime(1900, 1, 1) 'data nie ma znaczenia

                    ' The conditional variant carries an entry limit and an activation price in
                    ' addition to the two exit legs, so all of them are copied.
                    Case clsOrder.enuOrderType.IF_OCO
                        objNewOrder.pTransactionAmount = objOrderParams.TransactionAmount
                        objNewOrder.pPriceLimit = objOrderParams.PriceLimit
                        objNewOrder.pPriceActivation = objOrderParams.PriceActivation
                        objNewOrder.pStopLossLevel = objOrderParams.StopLossLevel
                        objNewOrder.pTakeProfitLevel = objOrderParams.TakeProfitLevel
                        objNewOrder.pSLasPKC = objOrderParams.StopLossAsPKC
                        objNewOrder.pTPasPKC = objOrderParams.TakeProfitAsPKC
                        objNewOrder.pSLOrderType = objOrderParams.StopLossOrderType
                        objNewOrder.pTPOrderType = objOrderParams.TakeProfitOrderType

                        If objNewOrder.pSLOrderType = clsOrder.enuOrderType.LIMIT Then
                            objNewOrder.pSLLimit = objOrderParams.StopLossLimit
                        Else
                            objNewOrder.pSLLimit = Decimal.Zero
                        End If

                        If objNewOrder.pTPOrderType = clsOrder.enuOrderType.LIMIT Then
                            objNewOrder.pTPLimit = objOrderParams.TakeProfitLimit
                        Else
                            objNewOrder.pTPLimit = Decimal.Zero
                        End If

                        objNewOrder.pDateTimeEnd = New DateTime(1900, 1, 1) 'data nie ma znaczenia

                    Case clsOrder.enuOrderType.DDA
                        ' The total is set after pAmountRest was adjusted above, so the equality
                        ' test below compares the new total with the adjusted remainder.
                        objNewOrder.pTransactionAmount = objOrderParams.TransactionAmount
                        objNewOrder.pPackageAmount = objOrderParams.PackageAmount
                        objNewOrder.pPriceLimit = objOrderParams.PriceLimit
                        objNewOrder.pTimeDelaySeconds = objOrderParams.DelaySec
                        objNewOrder.pDateTimeBegin = objOrderParams.DateTimeBegin
                        ' Equal values mean nothing has executed yet, and the end is reset to the
                        ' start. Example: total 1000, 1000 left, new total 1200 gives a remainder
                        ' of 1200 and a total of 1200, so the end moves to the start. With 600
                        ' left, the remainder becomes 800, the test fails, and the end date from
                        ' the parameters stays.
                        If objNewOrder.pTransactionAmount = objNewOrder.pAmountRest Then objNewOrder.pDateTimeEnd = objNewOrder.pDateTimeBegin

                End Select

            End If
        Else

            ' With no parameters and no order to modify, everything is read from the form
            ' controls. The order type is taken from _OrdersTypes at the combo's SelectedIndex, so
            ' that list and the combo must stay in the same order and an item must be selected.
            If IsNothing(_ModifyOrder) Then
                'jak zupełnie nowe to nie ma żadnego obiektu wejściowego i wszystko dzieje się na formularzu

                objNewOrder.pOrderType = CType(_OrdersTypes(cmbOrderType.SelectedIndex).pID, clsOrder.enuOrderType)
                objNewOrder.pDirection = intDirection  'rozkazujemy direction zapisane na formie formularza 
                objNewOrder.pAccount = cmbAccount.Text
                objNewOrder.pIsin = _Security.ISIN
                objNewOrder.pName = _Security.Name
                objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                ' Time in force is the pID of the selected item, which must be a
                ' clsComboBoxIconItem for the cast to succeed.
                objNewOrder.pTimeInForce = CType(CType(cmbTimeInForce.SelectedItem, clsComboBoxIconItem).pID, clsOrder.enuTimeInForce)
                objNewOrder.pDateTimeBegin = dtDateBegin.Value

                ' GOOD_TILL_TIME takes its end from dtDateTimeStartEnd; every other time in force
                ' uses the dtDateEnd picker.
                Select Case objNewOrder.pTimeInForce
                    Case clsOrder.enuTimeInForce.GOOD_TILL_TIME
                        objNewOrder.pDateTimeEnd = dtDateTimeStartEnd.Value
                    Case Else
                        objNewOrder.pDateTimeEnd = dtDateEnd.Value
                End Select
                'Pobieramy warunki zlecenia
                objNewOrder.pExecutionConditions = ctrOrderConditionsControl.fGetExecutionCondition()
                ' Fields are filled per type from the form. Several cases assign the amount again
                ' with the same value already set above.
                Select Case objNewOrder.pOrderType

                    Case clsOrder.enuOrderType.PKC, clsOrder.enuOrderType.PCRO
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)

                    Case clsOrder.enuOrderType.PEG
                        ' PEG takes only its price here and relies on the amount assigned before
                        ' the Select.
                        objNewOrder.pPriceLimit = numPriceLimit.Value

                    Case clsOrder.enuOrderType.LIMIT
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        objNewOrder.pTransactionAmountMin = CInt(numSecurityAmountMin.Value)
                        objNewOrder.pTransactionAmountDisplay = CInt(numSecurityAmountRevealed.Value)
                        objNewOrder.pPriceLimit = numPriceLimit.Value
                        objNewOrder.pPriceActivation = numPriceActivation.Value

                    Case clsOrder.enuOrderType.PCR
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        objNewOrder.pTransactionAmountMin = CInt(numSecurityAmountMin.Value)
                        objNewOrder.pPriceActivation = numPriceActivation.Value

                    Case clsOrder.enuOrderType.STOP_LIMIT
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        objNewOrder.pTransactionAmountDisplay = CInt(numSecurityAmountRevealed.Value)
                        objNewOrder.pPriceLimit = numPriceLimit.Value
                        objNewOrder.pPriceActivation = numPriceActivation.Value

                    Case clsOrder.enuOrderType.STOP_LOSS
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        objNewOrder.pPriceActivation = numPriceActivation.Value

                    Case clsOrder.enuOrderType.TRAILING_STOP
                        ' The algorithm is the combo's SelectedIndex cast to the enum, so the
                        ' combo items must be listed in enum value order.
                        objNewOrder.pTrailingStopAlgorithm = CType(cmbTSAlg.SelectedIndex, clsOrder.enuTrailingStopAlgorithm)
                        objNewOrder.pStopLossLevel = numStopLoss.Value

                        Dim enuOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.UNKNOWN
                        ' TryParse matches the selected item against the enum names. If it fails,
                        ' pSLOrderType keeps the value a new clsOrder starts with. The limit below
                        ' is taken whatever the leg type, unlike the parameters path, which zeroes
                        ' it for non-LIMIT legs.
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbTrailingStopOrderType.SelectedItem, enuOrderType) Then
                            objNewOrder.pSLOrderType = enuOrderType
                        End If
                        objNewOrder.pSLLimit = numTSLimit.Value

                        objNewOrder.pDateTimeEnd = New DateTime(1900, 1, 1, 0, 0, 0) 'data nie ma znaczenia

                        ' This is the same distance calculation as for a trailing stop built from
                        ' parameters, following intDirection.
                        If intDirection = clsOrder.enuTransactionDirection.T_LONG Then
                            objNewOrder.pCurrentHigh = CDec(lblLastPrice.Text) 'o ile mamy już ustawioną najwyższą cenę to 
                            If objNewOrder.pCurrentHigh = 0 Then objNewOrder.pCurrentHigh = CDec(lblRefPrice.Text)
                            If objNewOrder.pCurrentHigh > 0 Then
                                objNewOrder.pTrailingStopDistance = objNewOrder.pCurrentHigh - objNewOrder.pStopLossLevel
                            End If
                        Else 'SHORT
                            objNewOrder.pCurrentLow = CDec(lblLastPrice.Text)
                            If objNewOrder.pCurrentLow = 0 Then objNewOrder.pCurrentLow = CDec(lblRefPrice.Text)
                            If objNewOrder.pCurrentLow > 0 Then
                                objNewOrder.pTrailingStopDistance = objNewOrder.pStopLossLevel - objNewOrder.pCurrentLow
                            End If
                        End If


                    Case clsOrder.enuOrderType.OCO
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        objNewOrder.pStopLossLevel = numStopLossActivation.Value
                        objNewOrder.pTakeProfitLevel = numTakeProfitActivation.Value
                        ' enuOrderType is reused for the take-profit parse; each leg type is
                        ' assigned only when its own parse succeeds.
                        Dim enuOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.UNKNOWN
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbStopLossOrderType.SelectedItem, enuOrderType) Then
                            objNewOrder.pSLOrderType = enuOrderType
                        End If
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbTakeProfitOrderType.SelectedItem, enuOrderType) Then
                            objNewOrder.pTPOrderType = enuOrderType
                        End If
                        objNewOrder.pTPLimit = numTakeProfitLimit.Value
                        objNewOrder.pSLLimit = numStopLossLimit.Value

                        objNewOrder.pDateTimeEnd = New DateTime(1900, 1, 1, 0, 0, 0) 'data nie ma znaczenia

                    Case clsOrder.enuOrderType.IF_OCO
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)

                        objNewOrder.pPriceLimit = numPriceLimit.Value

                        objNewOrder.pPriceActivation = numPriceActivation.Value

                        objNewOrder.pStopLossLevel = numStopLossActivation.Value
                        objNewOrder.pTakeProfitLevel = numTakeProfitActivation.Value
                        Dim enuOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.UNKNOWN
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbStopLossOrderType.SelectedItem, enuOrderType) Then
                            objNewOrder.pSLOrderType = enuOrderType
                        End If
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbTakeProfitOrderType.SelectedItem, enuOrderType) Then
                            objNewOrder.pTPOrderType = enuOrderType
                        End If
                        objNewOrder.pTPLimit = numTakeProfitLimit.Value
                        objNewOrder.pSLLimit = numStopLossLimit.Value
                        objNewOrder.pDateTimeEnd = New DateTime(1900, 1, 1, 0, 0, 0) 'data nie ma znaczenia

                    Case clsOrder.enuOrderType.DDA
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        objNewOrder.pAmountRest = objNewOrder.pTransactionAmount
                        ' The package size is read from the minimum-amount control, which this
                        ' type reuses for that purpose.
                        objNewOrder.pPackageAmount = CInt(numSecurityAmountMin.Value)
                        objNewOrder.pPriceLimit = numPriceLimit.Value
                        objNewOrder.pTimeDelaySeconds = CInt(numDelay.Value)
                        objNewOrder.pDateTimeBegin = dtDateTimeStartEnd.Value
                        ' Seconds are subtracted so the start falls on a whole minute: 10:15:42
                        ' becomes 10:15:00. This replaces the start taken from dtDateBegin above.
                        objNewOrder.pDateTimeBegin = objNewOrder.pDateTimeBegin.AddSeconds(0 - objNewOrder.pDateTimeBegin.Second) 'DDA ogranicza się do minut
                        objNewOrder.pDateTimeEnd = objNewOrder.pDateTimeBegin  'chronologiczny początek i koniec pierwszej daty
                End Select

            Else
                'modyfikacja - generujemy wersję zmodyfikowanną podspodem, ale dopisujemy tylko to co zmodyfikowane 

                objNewOrder.ID = _ModifyOrder.ID
                ' When modifying from the form, identity and instrument fields always come from
                ' _ModifyOrder. pExecutionConditions is not copied, because it is read from the
                ' conditions control below. The form's values are then written over this copy,
                ' with blnHasChanged raised on each difference.
                objNewOrder.pOrdId = _ModifyOrder.pOrdId
                objNewOrder.pOrdID2 = _ModifyOrder.pOrdID2
                'dane pomijane podczas zmiany 
                objNewOrder.pDirection = _ModifyOrder.pDirection
                objNewOrder.pTimeInForce = _ModifyOrder.pTimeInForce
                objNewOrder.pDateTimeBegin = _ModifyOrder.pDateTimeBegin
                objNewOrder.pDateTimeEnd = _ModifyOrder.pDateTimeEnd
                objNewOrder.pAmountRest = _ModifyOrder.pAmountRest
                objNewOrder.pAccount = _ModifyOrder.pAccount
                objNewOrder.pIsin = _ModifyOrder.pIsin
                objNewOrder.pName = _ModifyOrder.pName
                objNewOrder.pSymbol = _ModifyOrder.pSymbol
                objNewOrder.pOrderType = _ModifyOrder.pOrderType

                If _ModifyOrder.pOrderType = clsOrder.enuOrderType.DDA Then
                    ' This uses the same remainder rule as the parameters path, computed in
                    ' Decimal because the control value is Decimal, then converted with CInt.
                    ' Example: total 1000, 250 left, new total 900 gives 250 + 900 - 1000 = 150.
                    objNewOrder.pAmountRest = CInt(Math.Max(0D, _ModifyOrder.pAmountRest + numSecurityAmount.Value - _ModifyOrder.pTransactionAmount))
                End If

                ' Amount and time in force are compared and assigned for every type before the
                ' per-type Select.
                If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                If _ModifyOrder.pTimeInForce <> CType(cmbTimeInForce.SelectedItem, clsComboBoxIconItem).pID Then blnHasChanged = True
                objNewOrder.pTimeInForce = CType(CType(cmbTimeInForce.SelectedItem, clsComboBoxIconItem).pID, clsOrder.enuTimeInForce)
                objNewOrder.pDateTimeBegin = dtDateBegin.Value

                Select Case objNewOrder.pTimeInForce
                    Case clsOrder.enuTimeInForce.GOOD_TILL_TIME
                        ' Only the end picker that matches the new time in force is compared, so
                        ' an edit to the other picker raises no flag.
                        If _ModifyOrder.pDateTimeEnd <> dtDateTimeStartEnd.Value Then blnHasChanged = True
                        objNewOrder.pDateTimeEnd = dtDateTimeStartEnd.Value
                    Case Else
                        If _ModifyOrder.pDateTimeEnd <> dtDateEnd.Value Then blnHasChanged = True
                        objNewOrder.pDateTimeEnd = dtDateEnd.Value
                End Select
                'Pobieramy warunki zlecenia
                objNewOrder.pExecutionConditions = ctrOrderConditionsControl.fGetExecutionCondition()
                ' This branches on the stored order's type, so the form cannot switch an existing
                ' order to another type here.
                Select Case _ModifyOrder.pOrderType

                    Case clsOrder.enuOrderType.PKC, clsOrder.enuOrderType.PCRO
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)

                    Case clsOrder.enuOrderType.PEG
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pPriceLimit <> numPriceLimit.Value Then blnHasChanged = True
                        objNewOrder.pPriceLimit = numPriceLimit.Value

                    Case clsOrder.enuOrderType.LIMIT
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pTransactionAmountMin <> numSecurityAmountMin.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmountMin = CInt(numSecurityAmountMin.Value)
                        If _ModifyOrder.pTransactionAmountDisplay <> numSecurityAmountRevealed.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmountDisplay = CInt(numSecurityAmountRevealed.Value)
                        If _ModifyOrder.pPriceLimit <> numPriceLimit.Value Then blnHasChanged = True
                        objNewOrder.pPriceLimit = numPriceLimit.Value

                    Case clsOrder.enuOrderType.PCR
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pTransactionAmountMin <> numSecurityAmountMin.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmountMin = CInt(numSecurityAmountMin.Value)

                    Case clsOrder.enuOrderType.STOP_LIMIT
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pTransactionAmountDisplay <> numSecurityAmountRevealed.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmountDisplay = CInt(numSecurityAmountRevealed.Value)
                        If _ModifyOrder.pPriceLimit <> numPriceLimit.Value Then blnHasChanged = True
                        objNewOrder.pPriceLimit = numPriceLimit.Value
                        If _ModifyOrder.pPriceActivation <> numPriceActivation.Value Then blnHasChanged = True
                        objNewOrder.pPriceActivation = numPriceActivation.Value

                    Case clsOrder.enuOrderType.STOP_LOSS
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pPriceActivation <> numPriceActivation.Value Then blnHasChanged = True
                        objNewOrder.pPriceActivation = numPriceActivation.Value

                    Case clsOrder.enuOrderType.TRAILING_STOP
                        If _ModifyOrder.pStopLossLevel <> numStopLoss.Value Then blnHasChanged = True
                        objNewOrder.pStopLossLevel = numStopLoss.Value
                        ' The stored algorithm is compared with the combo's SelectedIndex and the
                        ' index is assigned back, which relies on the combo order matching the
                        ' enum values.
                        If _ModifyOrder.pTrailingStopAlgorithm <> cmbTSAlg.SelectedIndex Then blnHasChanged = True
                        objNewOrder.pTrailingStopAlgorithm = cmbTSAlg.SelectedIndex

                        Dim enuOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.UNKNOWN
                        ' If the selected item does not parse, neither the leg type nor the flag
                        ' is touched, and pSLOrderType stays as a new clsOrder has it.
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbTrailingStopOrderType.SelectedItem, enuOrderType) Then
                            If _ModifyOrder.pSLOrderType <> enuOrderType Then blnHasChanged = True
                            objNewOrder.pSLOrderType = enuOrderType
                        End If
                        If _ModifyOrder.pSLLimit <> numTSLimit.Value Then blnHasChanged = True
                        objNewOrder.pSLLimit = numTSLimit.Value

                        'modyfikacja niektórych danych dotyczących obliczeń tej wielkości
                        'to znaczy, że jest jakiś rozdźwięk - coś się zmieniło względem pierwotnego zlecenia
                        If _decTrailingStopLvl <> numStopLoss.Value Then  'oryginalny
                            ' Recomputation needs both a stop level different from
                            ' _decTrailingStopLvl and some change already flagged. It uses the
                            ' original order's direction and the same last-or-reference price rule
                            ' as above.
                            If blnHasChanged Then
                                'nie musimy test warunku bo jak się nie zgadzają to trzeba przeliczyć
                                'jeśli trailing stop level zostaje to zachowujemy odległość z oryginalnego zlecenia
                                'jeśli sie zmienia to trzeba przeliczyć odległość żeby i tak najwyższa/najniższa cena się zmianiła
                                If _ModifyOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG Then
                                    objNewOrder.pCurrentHigh = CDec(lblLastPrice.Text) 'o ile mamy już ustawioną najwyższą cenę to 
                                    If objNewOrder.pCurrentHigh = 0 Then objNewOrder.pCurrentHigh = CDec(lblRefPrice.Text)
                                    If objNewOrder.pCurrentHigh > 0 Then
                                        objNewOrder.pTrailingStopDistance = objNewOrder.pCurrentHigh - objNewOrder.pStopLossLevel
                                    End If
                                Else
                                    objNewOrder.pCurrentLow = CDec(lblLastPrice.Text)
                                    If objNewOrder.pCurrentLow = 0 Then objNewOrder.pCurrentLow = CDec(lblRefPrice.Text)
                                    If objNewOrder.pCurrentLow > 0 Then
                                        objNewOrder.pTrailingStopDistance = objNewOrder.pStopLossLevel - objNewOrder.pCurrentLow
                                    End If
                                End If

                            End If
                        End If

                    Case clsOrder.enuOrderType.OCO
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pStopLossLevel <> numStopLossActivation.Value Then blnHasChanged = True
                        objNewOrder.pStopLossLevel = numStopLossActivation.Value
                        If _ModifyOrder.pTakeProfitLevel <> numTakeProfitActivation.Value Then blnHasChanged = True
                        objNewOrder.pTakeProfitLevel = numTakeProfitActivation.Value

                        Dim enuOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.UNKNOWN
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbStopLossOrderType.SelectedItem, enuOrderType) Then
                            If _ModifyOrder.pSLOrderType <> enuOrderType Then blnHasChanged = True
                            objNewOrder.pSLOrderType = enuOrderType
                        End If
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbTakeProfitOrderType.SelectedItem, enuOrderType) Then
                            If _ModifyOrder.pTPOrderType <> enuOrderType Then blnHasChanged = True
                            objNewOrder.pTPOrderType = enuOrderType
                        End If
                        If _ModifyOrder.pSLLimit <> numStopLossLimit.Value Then blnHasChanged = True
                        objNewOrder.pSLLimit = numStopLossLimit.Value
                        If _ModifyOrder.pTPLimit <> numTakeProfitLimit.Value Then blnHasChanged = True
                        objNewOrder.pTPLimit = numTakeProfitLimit.Value

                    ' The conditional variant compares and replaces its entry prices as well as
                    ' both exit legs.
                    Case clsOrder.enuOrderType.IF_OCO
                        If _ModifyOrder.pTransactionAmount <> numSecurityAmount.Value Then blnHasChanged = True
                        objNewOrder.pTransactionAmount = CInt(numSecurityAmount.Value)
                        If _ModifyOrder.pPriceLimit <> numPriceLimit.Value Then blnHasChanged = True
                        objNewOrder.pPriceLimit = numPriceLimit.Value
                        If _ModifyOrder.pPriceActivation <> numPriceActivation.Value Then blnHasChanged = True
                        objNewOrder.pPriceActivation = numPriceActivation.Value
                        If _ModifyOrder.pStopLossLevel <> numStopLossActivation.Value Then blnHasChanged = True
                        objNewOrder.pStopLossLevel = numStopLossActivation.Value
                        If _ModifyOrder.pTakeProfitLevel <> numTakeProfitActivation.Value Then blnHasChanged = True
                        objNewOrder.pTakeProfitLevel = numTakeProfitActivation.Value
                        Dim enuOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.UNKNOWN
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbStopLossOrderType.SelectedItem, enuOrderType) Then
                            If _ModifyOrder.pSLOrderType <> enuOrderType Then blnHasChanged = True
                            objNewOrder.pSLOrderType = enuOrderType
                        End If
                        If [Enum].TryParse(Of clsOrder.enuOrderType)(cmbTakeProfitOrderType.SelectedItem, enuOrderType) Then
                            If _ModifyOrder.pTPOrderType <> enuOrderType Then blnHasChanged = True
                            objNewOrder.pTPOrderType = enuOrderType
                        End If
                        If _ModifyOrder.pSLLimit <> numStopLossLimit.Value Then blnHasChanged = True
                        objNewOrder.pSLLimit = numStopLossLimit.Value
                        If _ModifyOrder.pTPLimit <> numTakeProfitLimit.Value Then blnHasChanged = True
                        objNewOrder.pTPLimit = numTakeProfitLimit.Value

                    Case clsOrder.enuOrderType.DDA
                        ' Amount and remainder were already set before the Select, so this case
                        ' only handles package size, price, delay and start. Unlike a new split
                        ' order, the start here is not trimmed to the minute.
                        If _ModifyOrder.pPackageAmount <> numSecurityAmountMin.Value Then blnHasChanged = True
                        objNewOrder.pPackageAmount = CInt(numSecurityAmountMin.Value)
                        If _ModifyOrder.pPriceLimit <> numPriceLimit.Value Then blnHasChanged = True
                        objNewOrder.pPriceLimit = numPriceLimit.Value
                        If _ModifyOrder.pTimeDelaySeconds <> numDelay.Value Then blnHasChanged = True
                        objNewOrder.pTimeDelaySeconds = CInt(numDelay.Value)
                        If _ModifyOrder.pDateTimeBegin <> dtDateTimeStartEnd.Value Then blnHasChanged = True
                        objNewOrder.pDateTimeBegin = dtDateTimeStartEnd.Value
                        ' An untouched remainder moves the end to the new start. Example: total
                        ' 1000, 1000 left, new total 800 gives a remainder of 800, equal to the
                        ' total, so the end equals the start. With 300 left, the remainder is 100
                        ' and the end date from the pickers stays.
                        If objNewOrder.pTransactionAmount = objNewOrder.pAmountRest Then objNewOrder.pDateTimeEnd = objNewOrder.pDateTimeBegin
                End Select

                ' When execution conditions are set, the original start is restored. This
                ' overrides both dtDateBegin and, for split orders, dtDateTimeStartEnd.
                If objNewOrder.pExecutionConditions.pHasCondition Then
                    objNewOrder.pDateTimeBegin = _ModifyOrder.pDateTimeBegin
                End If

                ctrOrderConditionsControl.fGetCancelCondition()
            End If
        End If

        objReturn = objNewOrder 'zwracamy obiekt
        Return objReturn
    End Function

#End Region

End Class
