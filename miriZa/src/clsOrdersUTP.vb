''' <summary>
''' Keeps orders built from broker order reports, matching each report to an entry by OrdID2. The
''' blnNew flag, fixed at construction, decides which status and execution-type pairs this list
''' accepts. fUpdateOrder returns the affected row, -1 when the report is ignored, or -2 when it
''' removed an entry. pItemByID and fIndexOf look entries up by ID instead.
''' </summary>
Friend Class clsOrdersUTP
    Inherits CollectionBase

    Private _blnNew As Boolean = False

    ''' <param name="blnNew">v.vero se TxnOrderBook_New, falso se TxnOrderBook_Not_New</param>
    Friend Sub New(ByVal blnNew As Boolean)
        _blnNew = blnNew
    End Sub

    'Aggiorna gli ordini in seguito alla ricezione di un report d'ordine
    'Restituisce l'indice in cui è stato inserito il dato
    Friend Function fUpdateOrder(ByVal OrderReport As nol_wrapper.clsNolWrapper.clsOrderReport) As Integer
        Dim intRow As Integer = -1

        Dim intI As Integer = 0
        While intI < List.Count AndAlso intRow = -1
            If OrderReport.OrdID2 = pItem(intI).pOrdID2 Then
                intRow = intI
            End If
            intI += 1
        End While

        'Controllo lo stato e il tipo di trasmissione dell'ordine
        Dim intStatus As Integer = 0
        Dim intExecutionType As Integer = 0

        ' Execution type and status count only when their bits in BitMask are set (32 and 64).
        ' Otherwise they stay 0, which the tests below treat as a value of its own.
        If (OrderReport.BitMask And 32) Then
            intExecutionType = OrderReport.ExecTyp
        End If

        If (OrderReport.BitMask And 64) Then
            intStatus = OrderReport.Stat
        End If

        'Se l'ordine è già inserito lo aggiorno
        If intRow <> -1 Then
            ' An existing row is refreshed in a True list when status and exec type are both 48,
            ' or status is 49. In a False list it is refreshed when status is neither 48 nor 49,
            ' or exec type is neither 48 nor 0. For example, status 50 with exec type 70 in a
            ' False list first records an execution at OrderReport.Px and then refills the order.
            If (((intStatus = 48 AndAlso intExecutionType = 48) OrElse intStatus = 49) AndAlso _blnNew) OrElse (((intStatus <> 48 AndAlso intStatus <> 49) OrElse (intExecutionType <> 48 AndAlso intExecutionType <> 0)) AndAlso Not _blnNew) Then
                Dim Order As clsOrder = pItem(intRow)

                If intExecutionType = 70 AndAlso intStatus <> 49 Then
                    Order.fSetExecuted(OrderReport.Px, Order.fParseDateTime(OrderReport.TxnTm))
                End If

                Order.fFillOrder(OrderReport, intStatus, intExecutionType)
            ElseIf intStatus = 0 AndAlso intExecutionType = 70 Then
                Dim Order As clsOrder = pItem(intRow)

                Order.fSetExecuted(OrderReport.Px, Order.fParseDateTime(OrderReport.TxnTm))
            ElseIf OrderReport.OrdID = pItem(intRow).pOrdId Then
                List.RemoveAt(intRow)
                intRow = -2
            Else
                intRow = -1
            End If
        Else 'Documento non inserito
            ' The insert test is stricter than the update test: in a True list, status 49 also
            ' needs exec type 0.
            If (((intStatus = 48 AndAlso intExecutionType = 48) OrElse (intStatus = 49 AndAlso intExecutionType = 0)) AndAlso _blnNew) OrElse (((intStatus <> 48 AndAlso intStatus <> 49) OrElse (intExecutionType <> 48 AndAlso intExecutionType <> 0)) AndAlso Not _blnNew) Then
                Dim Order As New clsOrder

                If intExecutionType = 70 Then
                    Order.fSetExecuted(OrderReport.Px, Order.fParseDateTime(OrderReport.TxnTm))
                End If

                Order.fFillOrder(OrderReport, intStatus, intExecutionType)

                Order.pCreationTime = Order.pDateTimeBegin

                intRow = List.Add(Order)
            End If
        End If

        Return intRow
    End Function

    Friend Default ReadOnly Property pItem(ByVal intIndex As Integer) As clsOrder
        Get
            pItem = CType(Me.List.Item(intIndex), clsOrder)
        End Get
    End Property

    Friend ReadOnly Property pItemByID(ByVal intID As Long) As clsOrder
        Get
            ' Returns a new empty clsOrder rather than Nothing when the ID is absent, so callers
            ' cannot test the result for Nothing.
            pItemByID = New clsOrder
            Dim intRow As Integer = fIndexOf(intID)

            If intRow <> -1 Then
                pItemByID = CType(Me.List.Item(intRow), clsOrder)
            End If
        End Get
    End Property

    Friend Function fIndexOf(ByVal intID As Long) As Integer
        Dim intI As Integer = 0, intRow As Integer = -1

        While intI < Me.List.Count And intRow = -1
            If CType(Me.List.Item(intI), clsOrder).ID = intID Then
                intRow = intI
            End If

            intI += 1
        End While
        Return intRow
    End Function
End Class
