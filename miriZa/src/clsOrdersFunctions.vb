' Turns a clsOrder into a clsNolWrapper.clsOrderRequest and submits it through the wrapper's
' fNewOrder as a new, modified or deleted order. fOrderSend maps the order's fields into the
' request's string codes and numbers, while fOrderCancel fills a smaller subset. Both then call
' fSetOrderRequestBitMask to flag which request fields hold values; that call has to come after
' all fields are set and before fNewOrder. Each method returns the wrapper's return code
' unchanged.
Imports nol_wrapper

Friend Class clsOrdersFunctions

    Friend Function fOrderSend(ByRef NOLWrapper As clsNolWrapper, ByVal Order As clsOrder, ByRef OrderReport As clsNolWrapper.clsOrderReport) As Integer

        Dim intRC As Integer = -1

        Dim OrderRequest As New clsNolWrapper.clsOrderRequest

        ' The bitmask helper only adds to BitMask, so it must start from zero here.
        OrderRequest.BitMask = 0

        'Numer zlecenia i ID klienta w przypadku modyfikacji lub anulacji
        If (Order.pOrdId.Trim.Length > 0 AndAlso Order.pOrdID2.Trim.Length > 0) Then
            ' Both IDs must be non-blank to be copied. The same test later chooses ModOrder over
            ' NewOrder, so an order with only one of the IDs goes out as a new order carrying
            ' neither.
            OrderRequest.OrdID = Order.pOrdId
            OrderRequest.OrdID2 = Order.pOrdID2
        End If

        OrderRequest.ticker.Isin = Order.pIsin

        'Jeżeli nie przekazano isin dla wybranego waloru, przekazujemy nazwę papieru wartościowego
        If (Order.pIsin.Trim.Length = 0 AndAlso Order.pName.Trim.Length > 0) Then
            OrderRequest.ticker.Name = Order.pName
        End If

        OrderRequest.Acct = Order.pAccount
        ' Every direction other than T_LONG is sent as "2", not only a short one.
        OrderRequest.Side = CStr(IIf(Order.pDirection = clsOrder.enuTransactionDirection.T_LONG, "1", "2"))
        OrderRequest.Qty = Order.pTransactionAmount
        OrderRequest.Ccy = "PLN"

        'Jeżeli nie określono niestandardowego terminu ważności, ustalamy dobowy
        Select Case Order.pTimeInForce
            ' Any time-in-force value not listed here, including the default one, maps to "0".
            ' Some order types below then clear or override this code.
            Case clsOrder.enuTimeInForce.RANGE
                OrderRequest.TmInForce = "6"

            Case clsOrder.enuTimeInForce.EXECUTE_AND_CANCEL
                OrderRequest.TmInForce = "3"

            Case clsOrder.enuTimeInForce.EXECUTE_OR_CANCEL
                OrderRequest.TmInForce = "4"

            Case clsOrder.enuTimeInForce.GOOD_TILL_TIME
                OrderRequest.TmInForce = "t"

            Case clsOrder.enuTimeInForce.VALID_FOR_AUCTION
                OrderRequest.TmInForce = "f"

            Case clsOrder.enuTimeInForce.VALID_FOR_CLOSING
                OrderRequest.TmInForce = "7"

            Case Else
                OrderRequest.TmInForce = "0"
        End Select

        ' Only two time-in-force values fill an expiry field. RANGE sends the date part of
        ' pDateTimeEnd as yyyyMMdd, and GOOD_TILL_TIME sends its time part as 24-hour HH:mm. All
        ' other values leave both fields untouched.
        Select Case Order.pTimeInForce
            Case clsOrder.enuTimeInForce.RANGE
                OrderRequest.ExpireDt = Format(Order.pDateTimeEnd, "yyyyMMdd")

            Case clsOrder.enuTimeInForce.GOOD_TILL_TIME
                OrderRequest.ExpireTm = Format(Order.pDateTimeEnd, "HH:mm")
        End Select

        ' There is no Case Else, so an order type not listed keeps the request's default OrdTyp
        ' and prices.
        Select Case Order.pOrderType
            Case clsOrder.enuOrderType.PKC 'Zlecenie na korekcie
                ' With the default time-in-force, the "0" set above is blanked just below. That
                ' leaves the time-in-force bit unset.
                OrderRequest.OrdTyp = "1"

                'Dla zlecenia PKC walidujemy najpierw termin ważności. Dla pozostałych słuchamy otwocenia giełdy
                If (OrderRequest.TmInForce = "0") Then OrderRequest.TmInForce = ""

            Case clsOrder.enuOrderType.LIMIT 'Zlecenie standardowe
                OrderRequest.OrdTyp = "L"
                OrderRequest.Px = CType(Order.pPriceLimit, Single)
                OrderRequest.StopPx = CType(Order.pPriceActivation, Single)

                ' Minimum and display quantities are copied only when positive. A zero leaves the
                ' field at its default and its bit unset.
                If (Order.pTransactionAmountMin > 0) Then OrderRequest.MinQty = Order.pTransactionAmountMin
                If (Order.pTransactionAmountDisplay > 0) Then OrderRequest.DisplayQty = Order.pTransactionAmountDisplay

                OrderRequest.SessionDt = Format(Order.pDateTimeBegin, "yyyyMMdd")

            Case clsOrder.enuOrderType.STOP_LOSS 'Stop Loss
                OrderRequest.OrdTyp = "3"
                OrderRequest.StopPx = CType(Order.pPriceActivation, Single)

            Case clsOrder.enuOrderType.STOP_LIMIT 'Stop Limit
                OrderRequest.OrdTyp = "4"
                OrderRequest.StopPx = CType(Order.pPriceActivation, Single)
                OrderRequest.Px = CType(Order.pPriceLimit, Single)

                OrderRequest.DisplayQty = Order.pTransactionAmountDisplay
                OrderRequest.SessionDt = Format(Order.pDateTimeBegin, "yyyyMMdd")

            Case clsOrder.enuOrderType.PCR 'Zlecenie PCR
                OrderRequest.OrdTyp = "K"
                If (Order.pTransactionAmountMin > 0) Then OrderRequest.MinQty = Order.pTransactionAmountMin

                'Dla zlecenia PCR walidujemy najpierw termin ważności. Dla pozostałych słuchamy otwocenia giełdy
                If (OrderRequest.TmInForce = "0") Then OrderRequest.TmInForce = ""

            Case clsOrder.enuOrderType.PCRO 'Zlecenie PCR - dla opcji i terminowych
                ' Always sends "7", overriding whatever the time-in-force Select chose. An expiry
                ' date or time set above is still sent.
                OrderRequest.OrdTyp = "K"
                OrderRequest.TmInForce = "7"

            Case clsOrder.enuOrderType.PEG
                ' Starts as "E". A positive limit price switches the type to "G" and is sent in
                ' StopPx, not Px.
                OrderRequest.OrdTyp = "E"
                If (Order.pPriceLimit > 0) Then
                    OrderRequest.OrdTyp = "G"
                    OrderRequest.StopPx = CType(Order.pPriceLimit, Single)
                End If

                OrderRequest.SessionDt = Format(Order.pDateTimeBegin, "yyyyMMdd")
        End Select

        Me.fSetOrderRequestBitMask(OrderRequest)
        ' Sends ModOrder when both IDs were present, which matches the earlier copy of OrdID and
        ' OrdID2; otherwise it sends NewOrder.
        intRC = NOLWrapper.fNewOrder(OrderRequest, OrderReport, IIf(Order.pOrdId.Trim.Length > 0 AndAlso Order.pOrdID2.Trim.Length > 0, clsNolWrapper.enuOrderType.ModOrder, clsNolWrapper.enuOrderType.NewOrder))

        Return intRC
    End Function

    ''' <summary>
    ''' Sends a DelOrder for the order named by pOrdId without filling OrdID2. The report from
    ''' fNewOrder is built locally and then dropped, so only the return code reaches the caller.
    ''' </summary>
    Friend Function fOrderCancel(ByRef NolWrapper As clsNolWrapper, ByVal Order As clsOrder) As Integer

        Dim intRC As Integer = -1

        Dim OrderRequest As clsNolWrapper.clsOrderRequest = New clsNolWrapper.clsOrderRequest
        Dim OrderReport As clsNolWrapper.clsOrderReport = New clsNolWrapper.clsOrderReport

        OrderRequest.OrdID = Order.pOrdId
        OrderRequest.Acct = Order.pAccount
        ' Side here is the enum's underlying number as text, not the "1"/"2" mapping that
        ' fOrderSend uses.
        OrderRequest.Side = CStr(Order.pDirection)
        OrderRequest.Qty = Order.pTransactionAmount
        OrderRequest.ticker.Isin = Order.pIsin

        Me.fSetOrderRequestBitMask(OrderRequest)
        intRC = NolWrapper.fNewOrder(OrderRequest, OrderReport, clsNolWrapper.enuOrderType.DelOrder)

        Return intRC
    End Function

    ''' <summary>
    ''' Sets one bit per request field that holds a value: a string counts when it is non-blank
    ''' after trimming, a number when it is above zero. Bits run from 1 for OrigID up to 524288 for
    ''' ExpireTm. Example: a LIMIT order with only account, ISIN, side, quantity, type, price,
    ''' currency, time-in-force "0" and session date gives 8+64+256+512+1024+2048+8192+16384+262144
    ''' = 290632.
    ''' </summary>
    Private Sub fSetOrderRequestBitMask(ByRef OrderRequest As clsNolWrapper.clsOrderRequest)

        ' intPower advances after every check, whether or not the field is filled, so each field
        ' keeps a fixed bit. Moving or inserting a check shifts every bit after it.
        Dim intPower As Integer = 0

        If (OrderRequest.OrigID.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.OrdID.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.OrdID2.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.Acct.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.MinQty > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.DisplayQty > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.ticker.Isin.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.ticker.Name.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.Side.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.Qty > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.OrdTyp.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.Px > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.StopPx > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.Ccy.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.TmInForce.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.ExpireDt.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        ' Neither method above assigns TrgrPx, DefPayTyp or OrigID, so these bits depend only on
        ' the request's initial values.
        If (OrderRequest.TrgrPx > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.DefPayTyp.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.SessionDt.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1

        If (OrderRequest.ExpireTm.Trim.Length > 0) Then OrderRequest.BitMask += Math.Pow(2, intPower)
        intPower += 1
    End Sub
End Class
