Partial Friend Class frmNewOrder
    Inherits Form

#Region " fCheckParams() "
    ''' <summary>
    ''' Checks objOrder against the rules for its order type and returns True only if every check
    ''' passes. In interactive mode each failure turns the matching control red and shows a message
    ''' box, and risky but valid orders ask for confirmation. In silent mode no control or dialog is
    ''' touched: the failure text goes to strErrorMessage, and a later failure overwrites an earlier
    ''' one. blnModification only relaxes the holdings check for TRAILING_STOP and OCO.
    ''' </summary>
    Private Function fCheckParams(ByVal objOrder As clsOrder, _
                                  ByVal blnModification As Boolean, _
                                  ByVal blnSilentMode As Boolean, _
                                  ByRef strErrorMessage As String) As Boolean

        ' Starts False so that an order type with no Case below comes back as False. Each listed
        ' case overwrites this with its own blnParamsOK, and the checks after End Select can only
        ' lower it to False, never raise it.
        Dim blnRetVal As Boolean = False
        ' Holds the text of the current failure. The same string feeds both the message box and
        ' strErrorMessage, so both modes report the same wording. In interactive mode
        ' strErrorMessage is never assigned, and in silent mode it is only assigned on failure, so
        ' a passing order leaves the caller's value as it was.
        Dim strError As String = ""

        ' Within each case the rules form one ElseIf chain, so only the first broken rule is
        ' reported. Later rules rely on earlier ones having passed, such as a positive amount. An
        ' order type not listed here leaves blnRetVal False, so the function returns False with no
        ' message unless the account or name check adds one.
        Select Case objOrder.pOrderType

            ' PKC and PCRO share one case because both start with the same amount rule. The ElseIf
            ' below tells them apart by pOrderType.
            Case clsOrder.enuOrderType.PKC, _
                 clsOrder.enuOrderType.PCRO

                ' Each Case block declares its own blnParamsOK, so the name is local to the block.
                ' It starts True and becomes False only through the first rule that fails or
                ' through a No answer to a confirmation.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    ' Zero and negative amounts both fail, so an amount of 0 or -5 stops every
                    ' later rule of this case from being checked.
                    blnParamsOK = False
                    strError = "Ilość kupowanych/sprzedawanych papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        ' The red highlight is not cleared anywhere in this function.
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                ElseIf objOrder.pOrderType = clsOrder.enuOrderType.PCRO Then
                    ' PCRO is always rejected once its amount is positive, so an amount error is
                    ' reported first. PKC needs only a positive amount.
                    blnParamsOK = False
                    strError = "Aplikacja pracuje z systemem UTP. Zlecenia PCRO nie są obsługiwane."
                    If Not blnSilentMode Then
                        ' The whole order-type panel is marked, because the problem is the chosen
                        ' type and not a numeric field.
                        pnlOrderType.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                ' For PKC this is True whenever the amount is positive. For PCRO it can only end
                ' up True if neither branch above ran, and a positive amount always triggers the
                ' second branch.
                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.LIMIT

                ' LIMIT runs five rules in order: positive amount, minimum amount, two
                ' revealed-amount rules, then a positive price. The first one that fails ends the
                ' chain.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość kupowanych/sprzedawanych papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmountMin > 0 AndAlso objOrder.pTransactionAmountMin > objOrder.pTransactionAmount Then
                    ' A minimum of 0 means no minimum and is skipped. Otherwise the minimum may
                    ' equal the total but not exceed it: with an amount of 100, a minimum of 100
                    ' passes and a minimum of 150 fails.
                    blnParamsOK = False
                    strError = "Minimalna ilość papierów nie może być większa od łącznej liczby kupowanych/sprzedawanych papierów."
                    If Not blnSilentMode Then
                        numSecurityAmountMin.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmountDisplay > 0 AndAlso objOrder.pTransactionAmountDisplay < 10 Then
                    ' A revealed amount of 0 means the whole amount is shown and is skipped. Any
                    ' value from 1 to 9 fails: 5 is rejected, while 10 passes on to the next rule.
                    blnParamsOK = False
                    strError = "Ujawniana ilość papierów musi być większa lub równa 10."
                    If Not blnSilentMode Then
                        numSecurityAmountRevealed.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmountDisplay > 0 AndAlso objOrder.pTransactionAmountDisplay > objOrder.pTransactionAmount Then
                    ' Reached only when the revealed amount is 0 or at least 10. It may equal the
                    ' total but not exceed it: with an amount of 100, a revealed amount of 100
                    ' passes and 150 fails.
                    blnParamsOK = False
                    strError = "Ujawniana ilość papierów musi być mniejsza lub równa łącznej ilości kupowanych/sprzedawanych papierów."
                    If Not blnSilentMode Then
                        numSecurityAmountRevealed.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit <= 0 Then
                    ' The price check comes last, so an order with both a bad amount and a bad
                    ' price reports only the amount.
                    blnParamsOK = False
                    strError = "Cena musi być większa od 0."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                ' After End Select, the validity-date, conditions, account and name checks can
                ' still turn this True into False.
                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.STOP_LOSS

                ' STOP_LOSS checks only the amount and the activation price. The limit fields play
                ' no part here.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość kupowanych/sprzedawanych papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceActivation = 0 Then
                    ' The test is equality with 0, so only an activation price of exactly 0 is
                    ' rejected by this rule.
                    blnParamsOK = False
                    strError = "Cena aktywacji musi być większa od 0."
                    If Not blnSilentMode Then
                        numPriceActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.STOP_LIMIT

                ' STOP_LIMIT runs the LIMIT revealed-amount rules but not its minimum-amount rule.
                ' It then needs both prices and checks how they are ordered for the direction.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość kupowanych/sprzedawanych papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmountDisplay > 0 AndAlso objOrder.pTransactionAmountDisplay < 10 Then
                    ' Same rule as for LIMIT: 0 means the whole amount is shown, and values 1 to 9
                    ' fail.
                    blnParamsOK = False
                    strError = "Ujawniana ilość papierów musi być większa lub równa 10."
                    If Not blnSilentMode Then
                        numSecurityAmountRevealed.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmountDisplay > 0 AndAlso objOrder.pTransactionAmountDisplay > objOrder.pTransactionAmount Then
                    blnParamsOK = False
                    strError = "Ujawniana ilość papierów musi być mniejsza lub równa łącznej ilości kupowanych/sprzedawanych papierów."
                    If Not blnSilentMode Then
                        numSecurityAmountRevealed.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceActivation = 0 Then
                    blnParamsOK = False
                    strError = "Cena aktywacji musi być większa od 0."
                    If Not blnSilentMode Then
                        numPriceActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit = 0 Then
                    ' Only a limit of exactly 0 is caught here. The activation price has already
                    ' passed its own check above.
                    blnParamsOK = False
                    strError = "Cena musi być większa od 0."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pDirection = clsOrder.enuTransactionDirection.T_SHORT AndAlso _
                      objOrder.pPriceActivation < objOrder.pPriceLimit Then
                    ' For a sell, activation must be at least the limit. Activation 48 with limit
                    ' 50 fails, and 50 with 50 passes because the test is strictly less than.
                    blnParamsOK = False
                    strError = "Cena aktywacji musi być większa od limitu ceny."
                    If Not blnSilentMode Then
                        numPriceActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG AndAlso _
                     objOrder.pPriceActivation > objOrder.pPriceLimit Then
                    ' For a buy the rule is mirrored: activation 52 with limit 50 fails, and equal
                    ' prices pass. A direction other than T_LONG or T_SHORT skips both ordering
                    ' rules.
                    blnParamsOK = False
                    strError = "Cena aktywacji musi być mniejsza od limitu ceny."
                    If Not blnSilentMode Then
                        numPriceActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.PCR

                ' PCR has a single rule, so its result depends only on pTransactionAmount.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    ' PCR checks only the amount.
                    strError = "Ilość papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.PEG

                ' PEG compares the optional limit with the quotes shown in lblAskPrice and
                ' lblBidPrice. It also limits the time in force to two values.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość kupowanych/sprzedawanych papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit > 0 AndAlso objOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG AndAlso _
                        IsNumeric(lblAskPrice.Text) AndAlso objOrder.pPriceLimit <= CDec(lblAskPrice.Text) Then
                    ' Applies only to a buy with a limit above 0 and a numeric ask label. The
                    ' limit must be strictly above the ask: with ask 30.00, a limit of 30.00 fails
                    ' and 30.05 passes. A limit of 0 or a non-numeric ask skips this rule.
                    blnParamsOK = False
                    strError = "Limit dla zlecenia kupna musi być większy niż cena najlepszej oferty sprzedaży."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit > 0 AndAlso objOrder.pDirection = clsOrder.enuTransactionDirection.T_SHORT AndAlso _
                       IsNumeric(lblBidPrice.Text) AndAlso objOrder.pPriceLimit >= CDec(lblBidPrice.Text) Then
                    ' The mirror rule for a sell: the limit must be strictly below the bid. With
                    ' bid 29.80, a limit of 29.80 fails and 29.70 passes. A non-numeric bid label
                    ' skips the rule.
                    blnParamsOK = False
                    strError = "Limit dla zlecenia sprzedaży musi być mniejszy niż cena najlepszej oferty kupna."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf (objOrder.pTimeInForce <> clsOrder.enuTimeInForce.ONE_DAY) AndAlso (objOrder.pTimeInForce <> clsOrder.enuTimeInForce.RANGE) Then
                    ' Any time in force other than ONE_DAY or RANGE fails here, whatever the
                    ' prices are.
                    blnParamsOK = False
                    strError = "Zlecenie PEG może być ważne tylko na sesję lub do określonego dnia."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.TRAILING_STOP

                ' TRAILING_STOP needs a holding to work on. It then checks amounts, the stop level
                ' and the executing order type, and in interactive mode it may ask for
                ' confirmation against the last price.
                Dim blnParamsOK As Boolean = True

                ' A new order needs a nonzero holding shown in lblSecurityAmountValue, while a
                ' modification skips this. The label must hold integer text, or CInt throws.
                If Not blnModification AndAlso CInt(lblSecurityAmountValue.Text) = 0 Then
                    ' No control is marked because the holding comes from a label and not from an
                    ' input field.
                    blnParamsOK = False
                    strError = "Brak pokrycia. Ilość posiadanych papierów wartościowych równa jest 0."
                    If Not blnSilentMode Then
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość papierów w transakcji musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmount > Math.Abs(_intRealSecuritiesAmount) Then
                    ' The holding may be negative, so its absolute value is the cap. With
                    ' _intRealSecuritiesAmount of -200, an amount of 200 passes and 250 fails.
                    ' Unlike the label check above, this one also runs for modifications.
                    blnParamsOK = False
                    strError = "Ilość papierów w transakcji nie może przekraczać ilości posiadanych papierów wartościowych."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pStopLossLevel = 0 Then
                    ' Only a stop level of exactly 0 is rejected. The level is later compared with
                    ' the last price in the confirmation step.
                    blnParamsOK = False
                    strError = "Poziom StopLoss musi być większy od 0."
                    If Not blnSilentMode Then
                        numStopLoss.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pSLOrderType = clsOrder.enuOrderType.UNKNOWN Then
                    ' UNKNOWN means no executing order type was chosen. Its panel is marked
                    ' because it holds the choice controls.
                    blnParamsOK = False
                    strError = "Wybierz typ zlecenia realizującego Trailing Stop."
                    If Not blnSilentMode Then
                        pnlTSOrderTypeError.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pSLOrderType = clsOrder.enuOrderType.LIMIT AndAlso objOrder.pSLLimit = 0 Then
                    ' A limit value is required only when the executing type is LIMIT. Any other
                    ' chosen type skips this rule.
                    blnParamsOK = False
                    strError = "Limit zlecenia StopLoss musi być większy od 0."
                    If Not blnSilentMode Then
                        numTSLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf Not blnSilentMode AndAlso Not objOrder.pExecutionConditions.pHasCondition AndAlso IsNumeric(lblLastPrice.Text) AndAlso CDec(lblLastPrice.Text) > 0 AndAlso _
                     ((CInt(lblSecurityAmountValue.Text) > 0 AndAlso objOrder.pStopLossLevel >= CDec(lblLastPrice.Text)) OrElse _
                      (CInt(lblSecurityAmountValue.Text) < 0 AndAlso objOrder.pStopLossLevel <= CDec(lblLastPrice.Text))) Then
                    ' The side comes from the sign of lblSecurityAmountValue. With a positive
                    ' label and last price 40.00, a stop of 40.00 asks. With a negative label, a
                    ' stop at or below 40.00 asks. A label of 0 matches neither side, so no
                    ' question is shown. IIf picks the above or below wording from the same sign,
                    ' and Yes leaves the order valid.
                    If MessageBox.Show("Poziom Stop znajduje się " & IIf(CInt(lblSecurityAmountValue.Text) > 0, "powyżej", "poniżej") & _
                                       " ceny ostatniej transakcji co spowoduje natychmiastowe zamknięcie pozycji. Czy na pewno złożyć zlecenie?", _
                                       clsTexts._ProgramName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        blnParamsOK = False
                    End If

                ElseIf blnParamsOK AndAlso blnSilentMode AndAlso New clsTSAlgorithmTypes().fIndexOf(objOrder.pTrailingStopAlgorithm) = -1 Then
                    ' Silent mode only, and reached only when every earlier rule passed. An
                    ' algorithm that fIndexOf on a fresh clsTSAlgorithmTypes reports as -1 fails.
                    ' Interactive mode never runs this check. The message goes straight to
                    ' strErrorMessage with no shared strError.
                    blnParamsOK = False
                    strErrorMessage = "Nieprawidlowy typ algorytmu dzialania zlecenia Trailing Stop."
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.OCO

                ' OCO shares the holdings and amount rules with TRAILING_STOP. It then needs both
                ' a StopLoss and a TakeProfit level, each with its executing order type.
                Dim blnParamsOK As Boolean = True

                ' Same holdings rule as for TRAILING_STOP: a modification skips it, and the label
                ' must hold integer text for CInt.
                If Not blnModification AndAlso CInt(lblSecurityAmountValue.Text) = 0 Then
                    blnParamsOK = False
                    strError = "Brak pokrycia. Ilość posiadanych papierów wartościowych równa jest 0."
                    If Not blnSilentMode Then
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość papierów w transakcji musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTransactionAmount > Math.Abs(_intRealSecuritiesAmount) Then
                    ' As for TRAILING_STOP, the cap is the absolute real holding. A short position
                    ' of -300 allows up to 300.
                    blnParamsOK = False
                    strError = "Ilość papierów w transakcji nie może przekraczać ilości posiadanych papierów wartościowych."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pStopLossLevel = 0 Then
                    blnParamsOK = False
                    strError = "Poziom StopLoss musi być większy od 0."
                    If Not blnSilentMode Then
                        ' OCO marks the StopLoss activation field, not numStopLoss as
                        ' TRAILING_STOP does.
                        numStopLossActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTakeProfitLevel = 0 Then
                    ' Reached only once the StopLoss level is nonzero, so a form with both levels
                    ' at 0 reports only the StopLoss message.
                    blnParamsOK = False
                    strError = "Poziom TakeProfit musi być większy od 0."
                    If Not blnSilentMode Then
                        numTakeProfitActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pSLOrderType = clsOrder.enuOrderType.UNKNOWN Then
                    ' The StopLoss type and limit are checked before the TakeProfit ones, so a
                    ' missing StopLoss type is reported even if the TakeProfit side is also
                    ' incomplete.
                    blnParamsOK = False
                    strError = "Wybierz typ zlecenia realizującego Stop Loss."
                    If Not blnSilentMode Then
                        pnlSLOrderTypeError.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pSLOrderType = clsOrder.enuOrderType.LIMIT AndAlso objOrder.pSLLimit = 0 Then
                    blnParamsOK = False
                    strError = "Limit zlecenia StopLoss musi być większy od 0."
                    If Not blnSilentMode Then
                        numStopLossLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTPOrderType = clsOrder.enuOrderType.UNKNOWN Then
                    blnParamsOK = False
                    strError = "Wybierz typ zlecenia realizującego Take Profit."
                    If Not blnSilentMode Then
                        pnlTPOrderTypeError.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTPOrderType = clsOrder.enuOrderType.LIMIT AndAlso objOrder.pTPLimit = 0 Then
                    ' A TakeProfit limit is needed only when its executing type is LIMIT.
                    blnParamsOK = False
                    strError = "Limit zlecenia TakeProfit musi być większy od 0."
                    If Not blnSilentMode Then
                        numTakeProfitLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf Not blnSilentMode AndAlso Not objOrder.pExecutionConditions.pHasCondition AndAlso IsNumeric(lblLastPrice.Text) AndAlso CDec(lblLastPrice.Text) > 0 AndAlso _
                      ((_intRealSecuritiesAmount > 0 AndAlso objOrder.pStopLossLevel >= CDec(lblLastPrice.Text)) OrElse _
                       (_intRealSecuritiesAmount < 0 AndAlso objOrder.pStopLossLevel <= CDec(lblLastPrice.Text)) OrElse _
                       (_intRealSecuritiesAmount > 0 AndAlso objOrder.pTakeProfitLevel <= CDec(lblLastPrice.Text)) OrElse _
                       (_intRealSecuritiesAmount < 0 AndAlso objOrder.pTakeProfitLevel >= CDec(lblLastPrice.Text))) Then
                    ' The side here comes from the sign of _intRealSecuritiesAmount, not from the
                    ' label. With a long position (+100) and last price 50.00, a StopLoss of 48.00
                    ' and a TakeProfit of 50.00 ask, because the TakeProfit is at or below the
                    ' last price. One question covers all four cases, and Yes keeps the order
                    ' valid.
                    If MessageBox.Show("Poziom StopLoss lub TakeProfit znajduje się powyżej/poniżej ceny ostatniej transakcji co " & _
                                       "spowoduje natychmiastowe zamknięcie pozycji. Czy na pewno złożyć zlecenie?", clsTexts._ProgramName, _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        blnParamsOK = False
                    End If
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.IF_OCO

                ' IF_OCO checks the amount, both levels, and that exactly one of the limit and the
                ' activation prices is set. It then checks the executing types, the levels against
                ' the entry price, and in interactive mode any immediate fill against the quotes.
                Dim blnParamsOK As Boolean = True

                ' Unlike OCO, IF_OCO checks no holdings and no last-price confirmation.
                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość kupowanych/sprzedawanych papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pStopLossLevel = 0 Then
                    blnParamsOK = False
                    strError = "Poziom StopLoss musi być większy od 0."
                    If Not blnSilentMode Then
                        numStopLossActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTakeProfitLevel = 0 Then
                    blnParamsOK = False
                    strError = "Poziom TakeProfit musi być większy od 0."
                    If Not blnSilentMode Then
                        numTakeProfitActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit = 0 AndAlso objOrder.pPriceActivation = 0 Then
                    ' Both prices at 0 fail, so a limit or an activation price has to be entered.
                    ' Both fields are marked because either one would do.
                    blnParamsOK = False
                    strError = "Jedna z cen musi być większa od 0 (Limit lub Stop)."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        numPriceActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit > 0 AndAlso objOrder.pPriceActivation > 0 Then
                    ' Both prices above 0 also fail. Together with the rule above, this keeps the
                    ' entry to a single price: limit or stop.
                    blnParamsOK = False
                    strError = "Tylko jedna cena może być większa od 0 (Limit lub Stop)."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        numPriceActivation.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pSLOrderType = clsOrder.enuOrderType.UNKNOWN Then
                    blnParamsOK = False
                    strError = "Wybierz typ zlecenia realizującego Stop Loss."
                    If Not blnSilentMode Then
                        pnlSLOrderTypeError.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pSLOrderType = clsOrder.enuOrderType.LIMIT AndAlso objOrder.pSLLimit = 0 Then
                    blnParamsOK = False
                    strError = "Limit zlecenia StopLoss musi być większy od 0."
                    If Not blnSilentMode Then
                        numStopLossLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTPOrderType = clsOrder.enuOrderType.UNKNOWN Then
                    blnParamsOK = False
                    strError = "Wybierz typ zlecenia realizującego Take Profit."
                    If Not blnSilentMode Then
                        pnlTPOrderTypeError.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTPOrderType = clsOrder.enuOrderType.LIMIT AndAlso objOrder.pTPLimit = 0 Then
                    blnParamsOK = False
                    strError = "Limit zlecenia TakeProfit musi być większy od 0."
                    If Not blnSilentMode Then
                        numTakeProfitLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                Else
                    ' The two checks above leave exactly one positive price, so Math.Max picks it
                    ' when the other is 0. For example, limit 25.00 with activation 0 gives 25.00.
                    Dim decMaxOrderPrice As Decimal = Math.Max(objOrder.pPriceLimit, objOrder.pPriceActivation)
                    ' Only T_LONG and T_SHORT are handled. Another direction leaves blnParamsOK
                    ' True, and the quote confirmations below still run.
                    Select Case objOrder.pDirection
                        Case clsOrder.enuTransactionDirection.T_LONG
                            ' For a buy, StopLoss must not exceed the entry price and TakeProfit
                            ' must not be below it, and equal values pass. With entry 25.00,
                            ' StopLoss 24.00 and TakeProfit 27.00 pass, while StopLoss 25.50
                            ' fails.
                            If objOrder.pStopLossLevel > decMaxOrderPrice Then
                                blnParamsOK = False
                                strError = "Poziom StopLoss musi być mniejszy od ceny zakupu."
                                If Not blnSilentMode Then
                                    numStopLossActivation.BackColor = System.Drawing.Color.Red
                                    MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    strErrorMessage = strError
                                End If
                            ElseIf objOrder.pTakeProfitLevel < decMaxOrderPrice Then
                                ' Reached only if the StopLoss passed. With entry 25.00, a
                                ' TakeProfit of 24.00 fails and 25.00 passes.
                                blnParamsOK = False
                                strError = "Poziom TakeProfit musi być większy od ceny zakupu."
                                If Not blnSilentMode Then
                                    numTakeProfitActivation.BackColor = System.Drawing.Color.Red
                                    MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    strErrorMessage = strError
                                End If
                            End If

                        Case clsOrder.enuTransactionDirection.T_SHORT
                            ' For a sell the rule is mirrored: StopLoss must not be below the
                            ' entry and TakeProfit must not be above it.
                            If objOrder.pStopLossLevel < decMaxOrderPrice Then
                                ' With entry 25.00, a StopLoss of 24.50 fails and 25.00 passes,
                                ' because the test is strictly less than.
                                blnParamsOK = False
                                strError = "Poziom StopLoss musi być większy od ceny sprzedaży."
                                If Not blnSilentMode Then
                                    numStopLossActivation.BackColor = System.Drawing.Color.Red
                                    MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    strErrorMessage = strError
                                End If
                            ElseIf objOrder.pTakeProfitLevel > decMaxOrderPrice Then
                                ' With entry 25.00, a TakeProfit of 26.00 fails and 24.00 passes.
                                blnParamsOK = False
                                strError = "Poziom TakeProfit musi być mniejszy od ceny sprzedaży."
                                If Not blnSilentMode Then
                                    numTakeProfitActivation.BackColor = System.Drawing.Color.Red
                                    MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    strErrorMessage = strError
                                End If
                            End If
                    End Select

                    ' Confirmations are asked only in interactive mode, only when no execution
                    ' conditions are set, and only when both quotes are numeric and positive. An
                    ' earlier failure skips them, so no question follows an error. Only the first
                    ' matching case asks, and answering Yes keeps the order valid.
                    If Not blnSilentMode AndAlso Not objOrder.pExecutionConditions.pHasCondition Then
                        ' Both quote labels must be numeric and above 0, even though each branch
                        ' compares only one of them. A missing bid therefore also suppresses the
                        ' buy-side questions.
                        If blnParamsOK AndAlso IsNumeric(lblAskPrice.Text) AndAlso IsNumeric(lblBidPrice.Text) AndAlso CDec(lblAskPrice.Text) > 0 AndAlso CDec(lblBidPrice.Text) > 0 Then
                            ' A buy limit at or above the best ask would fill at once. With ask
                            ' 30.00, a limit of 30.00 asks for confirmation.
                            If objOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG AndAlso objOrder.pPriceLimit > 0 AndAlso objOrder.pPriceLimit >= CDec(lblAskPrice.Text) Then
                                If MessageBox.Show("Limit ceny zakupu znajduje się powyżej ceny najlepszej oferty sprzedaży " & _
                                                   "co spowoduje natychmiastowe wykonanie zlecenia. Czy na pewno złożyć zlecenie?", clsTexts._ProgramName, _
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    blnParamsOK = False
                                End If

                            ElseIf objOrder.pDirection = clsOrder.enuTransactionDirection.T_SHORT AndAlso objOrder.pPriceLimit > 0 AndAlso objOrder.pPriceLimit <= CDec(lblBidPrice.Text) Then
                                ' A sell limit at or below the best bid would fill at once. With
                                ' bid 29.80, a limit of 29.50 asks for confirmation.
                                If MessageBox.Show("Limit ceny sprzedaży znajduje się poniżej ceny najlepszej oferty kupna " & _
                                    "co spowoduje natychmiastowe wykonanie zlecenia. Czy na pewno złożyć zlecenie?", clsTexts._ProgramName, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    blnParamsOK = False
                                End If

                            ElseIf objOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG AndAlso objOrder.pPriceActivation > 0 AndAlso objOrder.pPriceActivation <= CDec(lblAskPrice.Text) Then
                                ' A buy stop at or below the best ask would trigger at once. With
                                ' ask 30.00, a stop of 29.90 asks. Only one of the limit and the
                                ' activation is positive, so at most one pair of branches can
                                ' match.
                                If MessageBox.Show("Stop ceny zakupu znajduje się poniżej ceny najlepszej oferty sprzedaży " & _
                                    "co spowoduje natychmiastowe wykonanie zlecenia. Czy na pewno złożyć zlecenie?", clsTexts._ProgramName, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    blnParamsOK = False
                                End If

                            ElseIf objOrder.pDirection = clsOrder.enuTransactionDirection.T_SHORT AndAlso objOrder.pPriceActivation > 0 AndAlso objOrder.pPriceActivation >= CDec(lblBidPrice.Text) Then
                                ' A sell stop at or above the best bid would trigger at once. With
                                ' bid 29.80, a stop of 30.00 asks.
                                If MessageBox.Show("Stop ceny sprzedaży znajduje się powyżej ceny najlepszej oferty kupna " & _
                                    "co spowoduje natychmiastowe wykonanie zlecenia. Czy na pewno złożyć zlecenie?", clsTexts._ProgramName, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    blnParamsOK = False
                                End If
                            End If
                        End If
                    End If
                End If

                blnRetVal = blnParamsOK

            Case clsOrder.enuOrderType.DDA

                ' DDA checks the amount and the remaining amount, the holding for stock sells, the
                ' package size, the price, the delay and the start time, in that order.
                Dim blnParamsOK As Boolean = True

                If objOrder.pTransactionAmount <= 0 Then
                    blnParamsOK = False
                    strError = "Ilość papierów musi być większa od 0."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pAmountRest = 0 Then
                    ' Zero remaining amount fails even when pTransactionAmount is positive. The
                    ' amount field is marked so the user can raise the total.
                    blnParamsOK = False
                    strError = "Transakcja jest czesciowo zrealizowana. Ilosc pozostalych do realizacji zlecen wynosi 0. Zwieksz ilosc papieorw wartosciowych lub anuluj zlecenie."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf _Security.Group = clsSecuritiesSelectionGroup.enuSecuritiesGroups.STOCK AndAlso _
                     objOrder.pDirection = clsOrder.enuTransactionDirection.T_SHORT AndAlso _
                     objOrder.pTransactionAmount > Math.Abs(_intRealSecuritiesAmount) Then
                    ' Only a sell of a STOCK-group security is capped by the absolute holding. A
                    ' buy, or another group, may exceed it. With a holding of 300, selling 400
                    ' fails and selling 300 passes.
                    blnParamsOK = False
                    strError = "Ilość papierów w transakcji nie może przekraczać ilości posiadanych papierów wartościowych."
                    If Not blnSilentMode Then
                        numSecurityAmount.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPackageAmount <= 0 Then
                    blnParamsOK = False
                    ' Zero and negative package sizes both fail. The package size is edited in
                    ' numSecurityAmountMin, so that field is marked.
                    strError = "Rozmiar pakietu nie może być mniejszy niż 0."
                    If Not blnSilentMode Then
                        numSecurityAmountMin.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPackageAmount > objOrder.pTransactionAmount Then
                    blnParamsOK = False
                    ' A package equal to the total passes. IIf chooses the buy wording only for
                    ' T_LONG, and every other direction gets the sell wording.
                    strError = "Rozmiar pakietu nie może być większy niż łączna ilość " & _
                               IIf(objOrder.pDirection = clsOrder.enuTransactionDirection.T_LONG, "kupowanych", "sprzedawanych") & _
                               " papierów."
                    If Not blnSilentMode Then
                        numSecurityAmountMin.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pPriceLimit <= 0 Then
                    blnParamsOK = False
                    strError = "Cena musi być więkza od 0."
                    If Not blnSilentMode Then
                        numPriceLimit.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pTimeDelaySeconds <= 0 Then
                    ' Zero and negative delays fail, and any positive value passes this rule.
                    blnParamsOK = False
                    strError = "Czas pomiędzy kolejnymi wysyłkami papierów na rynek musi wynosić min. 1 sekundę."
                    If Not blnSilentMode Then
                        numDelay.BackColor = System.Drawing.Color.Red
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If

                ElseIf objOrder.pDateTimeBegin <= Date.Now Then
                    ' The start must be strictly later than the clock at the moment of the call. A
                    ' start equal to now fails. No control is marked.
                    blnParamsOK = False
                    strError = "Data i godzina rozpoczęcia wysyłania pakietów zleceń na rynek nie może być w przeszłości."
                    If Not blnSilentMode Then
                        MessageBox.Show(strError, clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        strErrorMessage = strError
                    End If
                End If

                ' As with the other cases, the checks after End Select can still lower this to
                ' False.
                blnRetVal = blnParamsOK

        End Select

        ' These validity checks run for every order type, even after a type check has already
        ' failed. In interactive mode a second message box can therefore follow the first.
        If objOrder.pTimeInForce = clsOrder.enuTimeInForce.RANGE Then
            ' A RANGE order must stay valid at least until the end of today. An end of today
            ' 23:59:59 passes; today 16:00 fails.
            If objOrder.pDateTimeEnd < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 23, 59, 59) Then
                ' This lowers blnRetVal even when the type checks passed, and the conditions
                ' control is then skipped at Content.
                blnRetVal = False
                If Not blnSilentMode Then
                    ' Interactive mode moves the end date to the day after dtDateBegin, skipping
                    ' Saturday and Sunday, so a Friday begin date gives Monday. The function still
                    ' returns False, so the user sees the new date and submits again.
                    dtDateEnd.Value = dtDateBegin.Value.AddDays(1)
                    ' The loop runs at most twice: Saturday moves to Sunday, then Sunday moves to
                    ' Monday.
                    Do While dtDateEnd.Value.DayOfWeek = DayOfWeek.Saturday OrElse dtDateEnd.Value.DayOfWeek = DayOfWeek.Sunday
                        dtDateEnd.Value = dtDateEnd.Value.AddDays(1)
                    Loop
                    ' The message shows today's date as yyyy-MM-dd and says the end date was
                    ' changed.
                    MessageBox.Show("Data końcowa okresu ważności zlecenia musi być większa niż data " & Format(Date.Now, "yyyy-MM-dd") & _
                                    "." & vbCrLf & vbCrLf & "Data końcowa została zmieniona.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' Silent mode changes no control, so the caller gets the same date text
                    ' without the note about the change.
                    strErrorMessage = "Data końcowa okresu ważności zlecenia musi być większa niż data " & Format(Date.Now, "yyyy-MM-dd") & "."
                End If
                ' Continues at Content, where the conditions, account and name checks run.
                GoTo Content
            End If

        ElseIf objOrder.pTimeInForce = clsOrder.enuTimeInForce.GOOD_TILL_TIME Then
            ' Seconds are forced to 59, so the end must fall in a later minute than now. At
            ' 14:05:10 an end of 14:05:59 fails and 14:06:00 passes.
            If objOrder.pDateTimeEnd <= New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 59) Then
                ' A time in force other than RANGE or GOOD_TILL_TIME skips both date checks.
                blnRetVal = False
                If Not blnSilentMode Then
                    ' The message shows the current hour and minute as HH:mm, so the user sees
                    ' which minute the end must come after.
                    MessageBox.Show("Czas końcowy okresu ważności zlecenia musi być większy niż bieżąca godzina " & Format(Date.Now, "HH:mm") & ".", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    strErrorMessage = "Czas końcowy okresu ważności zlecenia musi być większy niż bieżąca godzina " & Format(Date.Now, "HH:mm") & "."
                End If
            End If
        End If

' Target of the GoTo in the RANGE branch, and also reached in the normal flow after End If.
Content:

        ' The conditions control is asked only when every earlier check passed, so its result
        ' cannot follow another error. The account and name checks below run whatever this
        ' returns.
        If blnRetVal Then blnRetVal = ctrOrderConditionsControl.fCheckParams()

        ' Runs even when earlier checks failed, and in silent mode its text replaces any earlier
        ' message. pAccount must not be Nothing, because Trim is called on it.
        If objOrder.pAccount.Trim.Length = 0 Then
            blnRetVal = False
            If Not blnSilentMode Then
                ' The account panel is marked because the account is picked from a list and not
                ' typed in a numeric field.
                pnlAccountError.BackColor = System.Drawing.Color.Red
                MessageBox.Show("Nie wybrano rachunku inwestycyjnego." & vbNewLine & "Jeżeli lista rachunków jest pusta sprawdź stan połączenia z NOL3.", clsTexts._ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The silent text differs from the interactive one and leaves out the hint about
                ' the connection.
                strErrorMessage = "Nie podano numeru rachunku inwestycyjnego."
            End If
        End If

        ' Only silent mode checks the name, and as the last check its message wins over all
        ' earlier ones. pName must not be Nothing.
        If blnSilentMode Then
            If objOrder.pName.Trim.Length = 0 Then
                ' A name made only of spaces also fails, because Trim runs before the length test.
                blnRetVal = False
                strErrorMessage = "Nie podano prawidlowej nazwy waloru"
            End If
        End If

        ' True only if the type case, the validity-date check, the conditions control, the account
        ' check and, in silent mode, the name check all passed.
        Return blnRetVal

    End Function
#End Region


End Class
