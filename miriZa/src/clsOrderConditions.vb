''' <summary>
''' Holds an ordered list of clsOrderCondition and combines their results with AND. Its three
''' fCheckCondition overloads (no input, a quote snapshot, or an order ID with its archive status)
''' each delegate to every item's overload of the same shape. Items of type ABSENCE do not count
''' toward pHasCondition, so when the list is empty or holds only ABSENCE items, every overload
''' returns True without consulting any item. Value requests from items added through fAdd are
''' relayed through evtGetConditionElementValue. Serialisation uses a CONDITIONS root with one
''' CONDITION_ELEMENT child per item, each holding that item's own XML text.
''' </summary>
Friend Class clsOrderConditions
    Inherits CollectionBase
    Private _mstrRootTag As String = "CONDITIONS"

    Private _mstrConditionElementTag As String = "CONDITION_ELEMENT"

    Friend Event evtCancelOrder(ByVal intID As Long, ByRef blnResult As Boolean)
    Friend Event evtGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
    ''' <summary>
    ''' Stops scanning at the first item whose type is not ABSENCE; an empty list gives False.
    ''' </summary>
    Friend ReadOnly Property pHasCondition() As Boolean
        Get
            Dim blnRet As Boolean = False
            Dim blnResult As Boolean = False
            Dim intX As Integer = 0
            While intX < List.Count AndAlso Not blnResult
                If Me.pItem(intX).Type <> clsOrderCondition.enuConditionDependency.ABSENCE Then
                    blnResult = True
                End If
                intX += 1
            End While

            blnRet = blnResult

            Return blnRet
        End Get
    End Property
    ''' <summary>
    ''' Uses the non-short-circuit And, so every item is evaluated even after a False. For example,
    ''' results [True, False, True] give True, then False, then False. With the list [ABSENCE]
    ''' alone, pHasCondition is False and the result is True.
    ''' </summary>
    Friend Function fCheckCondition() As Boolean
        Dim blnResult As Boolean = False
        Dim blnLinkResult As Boolean = False

        If Not pHasCondition Then
            blnResult = True
        Else

            For intX As Integer = 0 To List.Count - 1
                blnLinkResult = Me.pItem(intX).fCheckCondition
                If intX > 0 Then
                    blnResult = blnResult And blnLinkResult
                Else
                    blnResult = blnLinkResult
                End If
            Next
        End If

        Return blnResult
    End Function
    ''' <summary>
    ''' Same combining as the parameterless overload, with the quote snapshot passed to each item;
    ''' fReceiveQuotes in clsOrderCancelCondition calls this one.
    ''' </summary>
    Friend Function fCheckCondition(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo) As Boolean
        Dim blnResult As Boolean = False
        Dim blnLinkResult As Boolean = False

        If Not pHasCondition Then
            blnResult = True
        Else

            For intX As Integer = 0 To List.Count - 1
                blnLinkResult = Me.pItem(intX).fCheckCondition(RecentInfo)
                If intX > 0 Then
                    blnResult = blnResult And blnLinkResult
                Else
                    blnResult = blnLinkResult
                End If
            Next
        End If

        Return blnResult
    End Function
    ''' <summary>
    ''' Same combining, passing the order ID and archive reason to each item; ABSENCE items take
    ''' part in the AND once any non-ABSENCE item exists.
    ''' </summary>
    Friend Function fCheckCondition(ByVal intID As Long, ByVal Status As clsOrder.enuArchiveReason) As Boolean
        Dim blnResult As Boolean = False
        Dim blnLinkResult As Boolean = False

        If Not pHasCondition Then
            blnResult = True
        Else

            For intX As Integer = 0 To List.Count - 1
                blnLinkResult = Me.pItem(intX).fCheckCondition(intID, Status)
                If intX > 0 Then
                    blnResult = blnResult And blnLinkResult
                Else
                    blnResult = blnLinkResult
                End If
            Next
        End If

        Return blnResult
    End Function
    ''' <summary>
    ''' Wires only the value request; items added through the pItem setter are not wired.
    ''' </summary>
    Friend Function fAdd(ByVal Item As clsOrderCondition) As Integer
        AddHandler Item.evtGetConditionElementValue, AddressOf fGetConditionElementValue
        Return List.Add(Item)
    End Function
    Default Friend Property pItem(ByVal intIndex As Integer) As clsOrderCondition
        Get
            Return CType(List.Item(intIndex), clsOrderCondition)
        End Get
        Set(ByVal Value As clsOrderCondition)
            List.Item(intIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' Matches on each item's IDOrder and returns Nothing when none matches.
    ''' </summary>
    Friend ReadOnly Property pItemByID(ByVal intID As Long) As clsOrderCondition
        Get
            Dim ocRet As clsOrderCondition = Nothing
            Dim intIndex As Integer = fIndexOf(intID)
            If intIndex <> -1 Then ocRet = Me.pItem(intIndex)
            Return ocRet
        End Get
    End Property

    ''' <summary>
    ''' Returns the first index whose item IDOrder equals intID, or -1.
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
    ''' Removes only the first item with a matching IDOrder, deletes &lt;ID&gt;.xml from
    ''' clsConfig.strOrderCancelConditionsPath if it exists, and returns whether an item was found.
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
    ''' The list is emptied first; every file in the directory is loaded, and an item is added only
    ''' when its own load returns True.
    ''' </summary>
    Friend Function fXMLLoadFromFile(ByVal strDirectory As String) As Boolean
        Dim blnRet As Boolean = False
        List.Clear()
        If IO.Directory.Exists(strDirectory) Then

            Dim strFiles() As String = IO.Directory.GetFiles(strDirectory)

            For intX As Integer = 0 To strFiles.Count - 1
                Dim Item As New clsOrderCondition
                If Item.fXMLLoadFromFile(strFiles(intX)) Then
                    fAdd(Item)
                End If
            Next
            blnRet = True
        End If
        Return blnRet
    End Function
    ''' <summary>
    ''' Returns True even when no CONDITIONS element is found; because Clear runs before that check,
    ''' such input leaves the list empty. Each child is taken by position regardless of its name,
    ''' and its InnerText is parsed as one item's XML.
    ''' </summary>
    Friend Function fXMLLoad(ByVal strXML As String) As Boolean
        Dim clsXML As New clsXML(_mstrRootTag)

        clsXML.LoadXml(strXML)
        Dim xmlRootNode As Xml.XmlNodeList = clsXML.GetElementsByTagName(_mstrRootTag)
        Me.Clear()
        If xmlRootNode.Count > 0 Then
            Dim xmlRoot As Xml.XmlElement = xmlRootNode.Item(0)

            For intX As Integer = 0 To xmlRoot.ChildNodes.Count - 1
                Dim Item As New clsOrderCondition

                If Item.fXMLLoad(xmlRoot.ChildNodes.Item(intX).InnerText) Then
                    ' An item loaded with QuotesElement 0 is given LAST_PRICE before being added.
                    If Item.QuotesElement = 0 Then Item.QuotesElement = clsOrderCondition.enuQuotesElement.LAST_PRICE
                    fAdd(Item)
                End If
            Next
        End If

        Return True
    End Function
    ''' <summary>
    ''' Writes the items in list order, one CONDITION_ELEMENT per item, which is the positional
    ''' order fXMLLoad reads back.
    ''' </summary>
    Friend Function fXMLSave() As String
        Dim intX As Integer = 0

        Dim clsXML As New clsXML(_mstrRootTag)

        For intX = 0 To List.Count - 1
            clsXML.fAddChildElement(_mstrConditionElementTag, Me.pItem(intX).fXMLSave, Nothing)
        Next

        Return clsXML.fToXMLString
    End Function
    ''' <summary>
    ''' Relays an item's value request to this collection's listener; the ByRef decimal carries the
    ''' answer back to the item.
    ''' </summary>
    Friend Sub fGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
        RaiseEvent evtGetConditionElementValue(ElementType, strElementName, QuotesElement, decElementValue)
    End Sub
End Class
