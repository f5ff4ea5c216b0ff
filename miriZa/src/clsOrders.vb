''' <summary>
''' Active orders: an order sits in this list only after its XML file was written, and fRemoveAt
''' deletes that file. Order events are passed on to the owner through this class's own events.
''' </summary>
Friend Class clsOrders
    Inherits CollectionBase

    Friend Event evtUpdateOrderParams(ByRef Order As clsOrder)
    Friend Event evtOrderSend(ByVal Order As Object, ByRef blnExecuted As Boolean)
    Friend Event evtGetOrderAmount(ByVal strIsin As String, ByVal strAccount As String, ByRef intOrderAmount As Integer)
    Friend Event evtGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
    Friend Event evtRemoveOrderActive(ByVal intID As Long)

    ''' <summary>
    ''' Its Tick re-feeds DDA orders their price once a second; it starts in the constructor, so
    ''' ticks begin as soon as the collection exists.
    ''' </summary>
    Private WithEvents TimerOrders As Timer

    Public Sub New()
        'Inizializzo timer per ordini DDA
        TimerOrders = New Timer()
        TimerOrders.Interval = 1000
        TimerOrders.Start()
    End Sub

    'Aggiorna gli ordini attivi in seguito alla ricezione di una quotazione
    Friend Sub fReceiveQuotes(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo)
        Dim intI As Integer = 0

        ' Both sides are uppercased and trimmed, so case and padding in the ticker name do not
        ' block a match.
        Dim strSecurity = RecentInfo.ticker.Name.ToUpper.Trim

        'Controllo se esiste un ordine con security uguale a quella ricevuta
        While intI < List.Count
            ' An order on the quoted security gets the new price, which the program's own types act
            ' on (and may end, leaving the list); a broker order held there, and any order on another
            ' security, has its conditions checked against this quote.
            Dim blnCheckConditions As Boolean = strSecurity <> pItem(intI).pName.ToUpper.Trim OrElse pItem(intI).pOrderType < 100
            If strSecurity = pItem(intI).pName.ToUpper.Trim Then
                pItem(intI).fPriceChanged(CDec(RecentInfo.ValoLT))
            End If
            If blnCheckConditions Then
                Dim blnDeleted As Boolean = False

                'Controllo se soddisfatti gli elementi delle condizioni di invio dell'ordine che non dipendono dal prezzo
                If pItem(intI).pExecutionConditions.fCheckCondition(RecentInfo) Then

                    'Invio dell'ordine
                    If pItem(intI).pOrderType < 100 Then
                        fOrderSend(pItem(intI), blnDeleted)
                    Else
                        'Ordine DMS, prelevo il prezzo in tempo reale
                        Dim decDMSPrice As Decimal = 0
                        ' If no listener sets the value it stays 0, and fPriceChanged is called
                        ' with 0.
                        RaiseEvent evtGetConditionElementValue(clsOrderCondition.enuConditionDependency.SECURITY, pItem(intI).pName, clsOrderCondition.enuQuotesElement.LAST_PRICE, decDMSPrice)
                        pItem(intI).fPriceChanged(decDMSPrice)
                    End If

                    'Se l'ordine è stato inviato lo elimino dalla lista
                    If blnDeleted Then
                        'Invio messaggio che rimuove l'ordine dall'elenco gestito
                        'dal modulo monitoring scalature
                        RaiseEvent evtRemoveOrderActive(pItem(intI).ID)

                        'Rimozione dell'ordine inviato
                        Me.fRemoveAt(intI)

                        ' Step back so the increment below lands on the order that moved into the
                        ' freed slot. With 5 orders, removing index 2 checks the new index 2 next
                        ' rather than skipping it.
                        intI -= 1
                    End If
                End If
            End If

            intI += 1
        End While
    End Sub

    'Handler della ricezione di uno status di trasmissione ordine
    Friend Sub fReceiveOrderStatus(ByVal intID As Long, ByVal Status As clsOrder.enuArchiveReason)
        Dim intI As Integer = 0
        Dim blnDeleted As Boolean = False
        While intI < List.Count
            ' Reset on each pass so a True from an earlier order does not remove this one when the
            ' send listener leaves the flag unchanged.
            blnDeleted = False
            'Controllo se soddisfatti gli elementi delle condizioni di invio dell'ordine che non dipendono dal prezzo
            If pItem(intI).pExecutionConditions.fCheckCondition(intID, Status) Then

                'Invio dell'ordine
                If pItem(intI).pOrderType < 100 Then
                    fOrderSend(pItem(intI), blnDeleted)
                Else
                    'Ordine DMS, prelevo il prezzo in tempo reale
                    Dim decDMSPrice As Decimal = 0
                    RaiseEvent evtGetConditionElementValue(clsOrderCondition.enuConditionDependency.SECURITY, pItem(intI).pName, clsOrderCondition.enuQuotesElement.LAST_PRICE, decDMSPrice)
                    pItem(intI).fPriceChanged(decDMSPrice)
                End If

                'Se l'ordine è stato inviato lo elimino dalla lista
                If blnDeleted Then
                    'Invio messaggio che rimuove l'ordine dall'elenco gestito
                    'dal modulo monitoring scalature
                    RaiseEvent evtRemoveOrderActive(pItem(intI).ID)

                    'Rimozione dell'ordine inviato
                    Me.fRemoveAt(intI)

                    intI -= 1
                End If
            End If

            intI += 1
        End While
    End Sub


    'Aggiunge un elemento alla collezione
    'Restituisce l'indice in cui è stato inserito l'ordine oppure -1 se non inserito
    Friend Function fAdd(ByVal Item As clsOrder, ByRef blnWarsetSent As Boolean) As Integer
        Dim intRow As Integer = -1

        'Ordine inserito o inviato
        intRow = -1

        If Item.pOrderType < 100 Then
            'Controllo se tutte le condizioni sono soddisfatte, in tal caso invio l'ordine, altrimenti lo metto in archivio
            If Item.pExecutionConditions.fCheckCondition() Then
                ' A sent order is neither saved nor added to the list.
                fOrderSend(Item, blnWarsetSent)
            Else
                'Inizializzo eventuali parametri da aggiornare
                intRow = fSaveOrder(Item)
            End If
        Else
            intRow = fSaveOrder(Item)
        End If

        Return intRow
    End Function

    'Salva l'ordine in active e inizializza i parametri utili
    'Ritorna -1 se errore, altrimenti l'indice in cui è inserita l'ordine
    Private Function fSaveOrder(ByVal Item As clsOrder) As Integer
        ' The file is written before the order is listed, so a failed save leaves the list
        ' unchanged. No event handlers are attached here.
        Dim intRow As Integer = -1

        If Item.fXMLSave() Then
            'Inizializzo eventuali parametri da aggiornare
            intRow = List.Add(Item)
        End If

        Return intRow
    End Function

    'Indexes
    Friend Default Property pItem(ByVal intIndex As Integer) As clsOrder
        Get
            pItem = CType(List.Item(intIndex), clsOrder)
        End Get
        Set(ByVal value As clsOrder)
            List.Item(intIndex) = value
        End Set
    End Property

    'Setta gli eventi dell'ordine
    Friend Sub fSetEventsHandlers(ByRef objOrder As clsOrder)
        AddHandler objOrder.evtGetConditionElementValue, AddressOf fGetConditionElementValue
        AddHandler objOrder.evtUpdateOrderParams, AddressOf fUpdateOrderParams
        AddHandler objOrder.evtOrderSend, AddressOf fOrderSend
        AddHandler objOrder.evtGetOrderAmount, AddressOf fGetOrderAmount
    End Sub

    'Rimuove gli handler degli eventi sull'ordine
    Friend Sub fRemoveEventsHandlers(ByRef objOrder As clsOrder)
        RemoveHandler objOrder.evtGetConditionElementValue, AddressOf fGetConditionElementValue
        RemoveHandler objOrder.evtUpdateOrderParams, AddressOf fUpdateOrderParams
        RemoveHandler objOrder.evtOrderSend, AddressOf fOrderSend
        RemoveHandler objOrder.evtGetOrderAmount, AddressOf fGetOrderAmount
    End Sub

    ''' <summary>
    ''' Nothing when no order has this ID.
    ''' </summary>
    Friend ReadOnly Property pItemByID(ByVal intID As Long) As clsOrder
        Get
            pItemByID = Nothing
            Dim intRow As Integer = fIndexOf(intID)
            If intRow <> -1 Then
                pItemByID = pItem(intRow)
                Exit Property
            End If
        End Get
    End Property

    ''' <summary>
    ''' First index with this ID, or -1; a linear scan.
    ''' </summary>
    Friend Function fIndexOf(ByVal intID As Long) As Integer
        Dim intRow As Integer = -1
        Dim intI As Integer = 0

        While intI < List.Count AndAlso intRow = -1
            If pItem(intI).ID = intID Then intRow = intI
            intI += 1
        End While

        Return intRow
    End Function

    ''' <summary>
    ''' Removes only the first match. Unlike fRemoveAt it leaves the XML file in place and raises no
    ''' event.
    ''' </summary>
    Friend Function fRemoveById(ByVal intID As Long) As Boolean
        Dim intI As Integer = 0
        Dim blnFound As Boolean = False

        While intI < List.Count AndAlso Not blnFound
            If pItem(intI).ID = intID Then
                List.RemoveAt(intI)
                blnFound = True
            End If

            intI += 1
        End While

        Return blnFound
    End Function

    ''' <summary>
    ''' Every file in the active folder is tried, whatever its extension. Files that fail to load
    ''' are skipped, and the result is always True. GetFiles throws if the folder does not exist.
    ''' </summary>
    Friend Function fXMLLoad() As Boolean
        'Pulisco la lista
        List.Clear()

        'Carico gli ordini
        Dim aryFiles() As String = IO.Directory.GetFiles(clsConfig.strTransactionsActivePath)
        Dim intI As Integer = 0
        While intI <= aryFiles.Count - 1
            Dim objOrder As New clsOrder

            If objOrder.fXMLLoad(aryFiles(intI)) Then

                'Setto l'evento che mi serve di recuperare l'ultimo valore
                AddHandler objOrder.evtGetConditionElementValue, AddressOf fGetConditionElementValue

                'Setto l'evento che notifica un cambiamento dei parametri di un ordine (DMA -> DMS)
                AddHandler objOrder.evtUpdateOrderParams, AddressOf fUpdateOrderParams

                'Setto l'evento che invia l'ordine
                AddHandler objOrder.evtOrderSend, AddressOf fOrderSend

                'Setto l'evento che mi ritorna il totale in portafoglio
                AddHandler objOrder.evtGetOrderAmount, AddressOf fGetOrderAmount

                'Carico l'ordine in collection
                List.Add(objOrder)
            End If

            intI += 1
        End While

        Return True
    End Function

    Friend Function fXMLSave() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The file name is the order ID plus ".xml", so it must match what clsOrder.fXMLSave writes.
    ''' An invalid index throws in pItem before any file is deleted.
    ''' </summary>
    Friend Function fRemoveAt(ByVal intIndex As Long) As Boolean
        'Elimino il file in cartella actives
        Dim strFile As String = clsConfig.strTransactionsActivePath & "\" & pItem(intIndex).ID.ToString & ".xml"
        If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
        RemoveAt(intIndex)

        Return True
    End Function


    ''' <summary>
    ''' DDA orders are fed their own current price so their checks rerun even when no new quote
    ''' arrives.
    ''' </summary>
    Private Sub fTimerCallback() Handles TimerOrders.Tick
        Dim intI As Integer = 0

        'Aggiorno prezzo per ordini DDA
        While intI < List.Count
            'Ordine DDA
            If pItem(intI).pOrderType = clsOrder.enuOrderType.DDA Then
                'Forzo il prezzo corrente
                pItem(intI).fPriceChanged(pItem(intI).pCurrentPrice)
            End If

            intI += 1
        End While
    End Sub

    ''' <summary>
    ''' blnExecuted is set only by an outside listener. Without one it keeps the caller's value, and
    ''' the order is not removed.
    ''' </summary>
    Private Sub fOrderSend(ByVal Order As clsOrder, ByRef blnExecuted As Boolean)
        'Comunico al mondo esterno di inviare l'ordine
        RaiseEvent evtOrderSend(Order, blnExecuted)
    End Sub

    Private Sub fGetOrderAmount(ByVal strIsin As String, ByVal strAccount As String, ByRef intOrderAmount As Integer)
        RaiseEvent evtGetOrderAmount(strIsin, strAccount, intOrderAmount)
    End Sub

    ''' <summary>
    ''' The value stays as passed in when nothing handles the event.
    ''' </summary>
    Private Sub fGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
        RaiseEvent evtGetConditionElementValue(ElementType, strElementName, QuotesElement, decElementValue)
    End Sub

    Private Sub fUpdateOrderParams(ByRef Order As clsOrder)
        RaiseEvent evtUpdateOrderParams(Order)
    End Sub

End Class
