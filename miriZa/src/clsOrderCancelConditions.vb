''' <summary>
''' Keeps one clsOrderCancelCondition per order and fans quote snapshots and order-status updates
''' out to each of them. An item whose fReceiveQuotes reports a successful cancel is dropped from
''' the list, and its &lt;ID&gt;.xml file in clsConfig.strOrderCancelConditionsPath is deleted.
''' Items added through fAdd have their cancel and value-request events forwarded to this
''' collection's own events, so a single listener serves every order. fXMLLoadFromFile rebuilds the
''' list from the files in a directory.
''' </summary>
Friend Class clsOrderCancelConditions
    Inherits CollectionBase
    Friend Event evtCancelOrder(ByVal intID As Long, ByRef blnResult As Boolean, ByRef blnOrderNotFound As Boolean)
    Friend Event evtGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
#Region "Propiedades del CollectionBase"
    ''' <summary>
    ''' After a removal the index is stepped back so that the item shifted into the freed slot is
    ''' not skipped. For example, with three items where item 0 succeeds: it is removed, intX goes
    ''' to -1 and then 0, and the former item 1 is checked next.
    ''' </summary>
    Friend Sub fReceiveQuotes(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo)

        Dim intX As Integer = 0
        While intX < List.Count
            If Me.pItem(intX).fReceiveQuotes(RecentInfo) Then
                fRemoveAt(intX)
                intX -= 1
            End If
            intX += 1
        End While


    End Sub
    ''' <summary>
    ''' Every item receives the status; nothing is removed here.
    ''' </summary>
    Friend Sub fReceiveOrderStatus(ByVal intID As Long, ByVal Status As clsOrder.enuArchiveReason)
        Dim intX As Integer = 0
        While intX < List.Count
            Me.pItem(intX).fReceiveOrderStatus(intID, Status)
            intX += 1
        End While
    End Sub
    ''' <summary>
    ''' Only items added here are wired to the forwarding handlers; the pItem setter stores an item
    ''' without wiring them.
    ''' </summary>
    Friend Function fAdd(ByVal Item As clsOrderCancelCondition) As Integer
        AddHandler Item.evtGetConditionElementValue, AddressOf fGetConditionElementValue
        AddHandler Item.evtCancelOrder, AddressOf fCancelOrder
        Return List.Add(Item)
    End Function
    Default Friend Property pItem(ByVal intIndex As Integer) As clsOrderCancelCondition
        Get
            Return CType(List.Item(intIndex), clsOrderCancelCondition)
        End Get
        Set(ByVal Value As clsOrderCancelCondition)
            List.Item(intIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing when no item has that order ID.
    ''' </summary>
    Friend ReadOnly Property pItemByID(ByVal intID As Long) As clsOrderCancelCondition
        Get
            Dim ocRet As clsOrderCancelCondition = Nothing
            Dim intIndex As Integer = fIndexOf(intID)
            If intIndex <> -1 Then ocRet = Me.pItem(intIndex)
            Return ocRet
        End Get
    End Property
    ''' <summary>
    ''' Linear scan that stops at the first match, so with duplicate IDs the lowest index wins;
    ''' returns -1 when there is no match.
    ''' </summary>
    Friend Function fIndexOf(ByVal intID As Long) As Integer

        Dim intFound As Integer = -1

        Dim intIndex As Integer = 0
        While intIndex < Me.List.Count AndAlso intFound = -1
            If Me.pItem(intIndex).IDOrder = intID Then
                intFound = intIndex
            End If
            intIndex += 1
        End While

        Return intFound

    End Function
    ''' <summary>
    ''' Removes only the first item with that ID and deletes its file; returns False and touches no
    ''' file when none matches.
    ''' </summary>
    Friend Function fRemoveById(ByVal intID As Long) As Boolean
        Dim intX As Integer = 0

        Dim blnFind As Boolean = False
        While intX < List.Count AndAlso Not blnFind
            If Me.pItem(intX).IDOrder = intID Then
                List.RemoveAt(intX)

                Dim strFileName As String = clsConfig.strOrderCancelConditionsPath & "\" & intID.ToString.Trim & ".xml"
                If IO.File.Exists(strFileName) Then IO.File.Delete(strFileName)

                blnFind = True
            End If
            intX += 1
        End While

        Return blnFind
    End Function
    ''' <summary>
    ''' The list is emptied first, so a missing directory yields an empty list and False. Every file
    ''' in the directory is parsed regardless of extension, and a file that fails to read or parse
    ''' throws out of the loop, leaving only the items loaded so far.
    ''' </summary>
    Friend Function fXMLLoadFromFile(ByVal strDirectory As String) As Boolean
        Dim blnRet As Boolean = False
        List.Clear()
        If IO.Directory.Exists(strDirectory) Then

            Dim strFiles() As String = IO.Directory.GetFiles(strDirectory)

            For intX As Integer = 0 To strFiles.Count - 1
                Dim Item As New clsOrderCancelCondition
                If Item.fXMLLoadFromFile(strFiles(intX)) Then
                    fAdd(Item)
                End If
            Next
            blnRet = True
        End If
        Return blnRet
    End Function
    ''' <summary>
    ''' The file is deleted before the entry is removed. An out-of-range index throws at pItem
    ''' before anything is deleted, and the Long index is narrowed to Integer for
    ''' CollectionBase.RemoveAt.
    ''' </summary>
    Friend Function fRemoveAt(ByVal intIndex As Long) As Boolean
        Dim strFileName As String = clsConfig.strOrderCancelConditionsPath & "\" & Me.pItem(intIndex).IDOrder.ToString & ".xml"
        If IO.File.Exists(strFileName) Then IO.File.Delete(strFileName)

        RemoveAt(intIndex)
        Return True
    End Function

    Friend Sub fGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
        RaiseEvent evtGetConditionElementValue(ElementType, strElementName, QuotesElement, decElementValue)
    End Sub
    Friend Sub fCancelOrder(ByVal intID As Long, ByRef blnResult As Boolean, ByRef blnOrderNotFound As Boolean)
        RaiseEvent evtCancelOrder(intID, blnResult, blnOrderNotFound)
    End Sub
    ''' <summary>
    ''' Clearing OrderNotFound lets fReceiveQuotes evaluate those items again on the next quote.
    ''' </summary>
    Friend Sub fClearErrors()
        Dim intX As Integer = 0
        For intX = 0 To Me.List.Count - 1
            Me.pItem(intX).OrderNotFound = False
        Next
    End Sub
#End Region
End Class
