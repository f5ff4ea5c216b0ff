Partial Friend Class frmNewOrder
    Inherits System.Windows.Forms.Form

#Region " Enviar Orden "
    Private Function fSendOrder(ByRef Order As clsOrder) As Boolean

        Dim fOrderAdded As Boolean = False

        Dim intIndex As Integer

        '==============================================================
        ' En Ordenes tipo Trailing Stop
        ' necesito el precio actual para determinar
        ' el maximo precio del activo
        '==============================================================
        If (Order.pOrderType = clsOrder.enuOrderType.TRAILING_STOP) Then
            If (Order.pDirection = clsOrder.enuTransactionDirection.T_LONG) Then
                Order.pCurrentHigh = CDec(lblLastPrice.Text)
                ' A last price of zero falls back to the reference price. If both are zero, the
                ' trailing distance is left unchanged.
                If (Order.pCurrentHigh = 0) Then Order.pCurrentHigh = CDec(lblRefPrice.Text)
                If (Order.pCurrentHigh > 0) Then
                    ' Long orders trail below the high. For example, a high of 10.50 and a stop of
                    ' 10.20 give a distance of 0.30.
                    Order.pTrailingStopDistance = Order.pCurrentHigh - Order.pStopLossLevel
                End If
            Else
                Order.pCurrentLow = CDec(lblLastPrice.Text)
                If (Order.pCurrentLow = 0) Then Order.pCurrentLow = CDec(lblRefPrice.Text)
                If (Order.pCurrentLow > 0) Then
                    ' Short orders trail above the low. For example, a stop of 10.80 and a low of
                    ' 10.50 give a distance of 0.30.
                    Order.pTrailingStopDistance = Order.pStopLossLevel - Order.pCurrentLow
                End If
            End If

        ElseIf (Order.pOrderType = clsOrder.enuOrderType.DDA) Then

            ' The remaining amount starts at the full transaction amount.
            Order.pAmountRest = Order.pTransactionAmount
            ' Only whole seconds are removed, so 09:31:47.250 becomes 09:31:00.250.
            Order.pDateTimeBegin = Order.pDateTimeBegin.AddSeconds(-CDbl(Order.pDateTimeBegin.Second))

            Order.pDateTimeEnd = Order.pDateTimeBegin

        End If

        If Order.pIsin.Trim.Length = 0 Then Order.pIsin = _strIsin

        intIndex = _Orders.fAdd(Order, fOrderAdded)

        ' A negative index means the order was not added, so listeners are not notified and no
        ' price check runs.
        If (intIndex >= 0) Then
            RaiseEvent evtAddModProgramOrder(Order)
            fOrderAdded = True
        End If

        '==============================================================
        ' Si tiene condiciones no se hace check de tipo order 
        ' se harà al recibir data
        '
        '==============================================================
        If (intIndex <> -1) Then
            If Not _Orders.pItem(intIndex).pExecutionConditions.pHasCondition Then
                ' Label text must be numeric, or CDec throws.
                _Orders.pItem(intIndex).fPriceChanged(CDec(lblLastPrice.Text))
            End If
        End If

        Return fOrderAdded

    End Function

    Private Function fUpdateOrderCOM(ByRef Order As clsOrder) As Boolean

        Dim fConditionPassed, fSendToMQ As Boolean
        Dim intIndex As Integer

        fConditionPassed = False

        '==============================================================
        ' Si tiene condiciones que deben chequearse para determinar si 
        ' es tiempo de adicionar o modificar en MQ
        '{_ModifyOrder} incluye la nueva modificación
        '==============================================================
        If Order.pExecutionConditions.pHasCondition Then
            fConditionPassed = _ModifyOrder.pExecutionConditions.fCheckCondition()
        Else
            fConditionPassed = True
        End If

        '============================================================
        ' Si no tiene condiciones o la condición ya se cumplió
        ' Adiciona a MQ
        ' -La fecha/hora de inicio solo se recalcula con la primera
        '   ejecución de la orden
        ' -Los pesos de la orden siempre se pasan   
        '============================================================
        If fConditionPassed AndAlso CInt(Order.pOrderType) < 100 Then

            ' The result returned is whatever fSendToMQ holds after the event. It starts as False.
            RaiseEvent evtModWarsetOrder(Order, fSendToMQ)

        Else
            '============================================================
            ' Las ordenes de TRADER se actualizan con la ultima modificacion
            '============================================================
            If (Order.fXMLSave()) Then
                '============================================================
                ' Las ordenes programadas se actualizan con la ultima modificacion
                '============================================================
                If (CInt(Order.pOrderType) >= 100) Then

                    ' Type codes of 100 and above are programmed orders. They replace the stored
                    ' order with the same ID, and listeners are notified even if none is found.
                    intIndex = _Orders.fIndexOf(Order.ID)

                    If (intIndex >= 0) Then
                        _Orders.pItem(intIndex) = Order
                    End If

                    If Order.pIsin.Trim.Length = 0 Then Order.pIsin = _strIsin

                    If Not Order.pExecutionConditions.pHasCondition OrElse Order.pExecutionConditions.fCheckCondition Then
                        Order.fPriceChanged(CDec(lblLastPrice.Text))
                    End If

                End If

                RaiseEvent evtAddModProgramOrder(Order)
                ' True only when the XML save succeeded.
                fSendToMQ = True
            End If
        End If

        Return fSendToMQ

    End Function

#End Region

End Class
