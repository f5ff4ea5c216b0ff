''' <summary>
''' Builds two fixed lookup lists that pair enum values from clsOrderCondition with Polish display
''' labels. One list holds what a condition can depend on (nothing, a security or another order),
''' and the other holds which quote element is read. Each list fills itself in its constructor, so
''' every new instance has the same items in the same order. Lookup by ID scans from the start and
''' returns the first match or Nothing. Lookup of a quote element by label returns a fresh
''' placeholder with UNKNOWN and an empty name instead, so callers must test the two results in
''' different ways.
''' </summary>
Friend Class clsConditionDependencyTypes
    Inherits CollectionBase


    Friend Sub New()

        ' Insertion order fixes the positions: ABSENCE is at 0, SECURITY at 1 and ORDERS at 2,
        ' which match the enum's numeric values, so in this list the index and the ID coincide.
        Me.fAdd(New clsConditionDependencyType(clsOrderCondition.enuConditionDependency.ABSENCE, "Brak"))
        Me.fAdd(New clsConditionDependencyType(clsOrderCondition.enuConditionDependency.SECURITY, "GPW - akcje, indeksy ..."))
        Me.fAdd(New clsConditionDependencyType(clsOrderCondition.enuConditionDependency.ORDERS, "Zlecenie"))


    End Sub

    ''' <summary>
    ''' Returns the index the underlying list gives the new item. Duplicates are not rejected, and
    ''' pItemById would then return the earlier one.
    ''' </summary>
    Friend Function fAdd(ByVal Item As clsConditionDependencyType) As Integer
        Return List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsConditionDependencyType
        Get
            ' DirectCast throws if an object of another type was stored through the untyped list.
            ' An index outside 0 to Count-1 throws an out-of-range exception.
            Return DirectCast(list(intIndex), clsConditionDependencyType)
        End Get
        Set(ByVal value As clsConditionDependencyType)
            list(intIndex) = value
        End Set
    End Property

    Friend ReadOnly Property pItemById(ByVal intID As clsOrderCondition.enuConditionDependency) As clsConditionDependencyType
        Get
            Dim objItem As clsConditionDependencyType = Nothing
            Dim intIndex As Integer = -1
            Dim intFoundIndex As Integer = -1
            Dim intIdx As Integer = 0
            ' Stops at the first ID match, so with duplicate IDs the earliest item wins. For an ID
            ' the constructor did not add, the loop ends with intFoundIndex still -1 and the
            ' property returns Nothing.
            Do While intIdx < list.Count AndAlso intFoundIndex = -1
                If (pItem(intIdx).ID = intID) Then
                    intFoundIndex = intIdx
                End If
                intIdx += 1
            Loop

            intIndex = intFoundIndex
            If intIndex <> -1 Then
                objItem = pItem(intIndex)
            End If

            Return objItem
        End Get
    End Property

End Class

Friend Class clsConditionDependencyType
    ''' <summary>
    ''' Defaults to ABSENCE with an empty Name, and the constructor overwrites both.
    ''' </summary>
    Friend ID As clsOrderCondition.enuConditionDependency = clsOrderCondition.enuConditionDependency.ABSENCE

    Friend Name As String = ""

    Friend Sub New(ByVal intID As clsOrderCondition.enuConditionDependency, ByVal strName As String)
        Me.ID = intID
        Me.Name = strName
    End Sub

End Class

''' <summary>
''' Quote elements offered for a condition. The order here differs from the enum order, and
''' UNKNOWN is not listed, so a list position is not the enum value; look items up by ID or name.
''' </summary>
Friend Class clsConditionDependencyQuotesElements
    Inherits CollectionBase

    Friend Sub New()
        ' An example of the mismatch: position 4 holds TRADING_VALUE, whose enum value is 6, and
        ' LOP sits at position 6 although its enum value is 5.
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.BUY, "Kupno"))
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.SELL, "Sprzedaż"))

        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.LAST_PRICE, "Kurs"))
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.TIME, "Czas"))
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.TRADING_VALUE, "Wartość obrotu"))
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.TRADING_VOLUME, "Wolumen obrotu"))
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.LOP, "LOP"))
        Me.fAdd(New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.SESSION_PHASE, "Status sesji"))
    End Sub

    Friend Function fAdd(ByVal Item As clsConditionDependencyQuotesElement) As Integer
        Return List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsConditionDependencyQuotesElement
        Get
            Return DirectCast(list(intIndex), clsConditionDependencyQuotesElement)
        End Get
        Set(ByVal value As clsConditionDependencyQuotesElement)
            list(intIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when the element is absent, as for UNKNOWN.
    ''' </summary>
    Friend ReadOnly Property pItemById(ByVal intID As clsOrderCondition.enuQuotesElement) As clsConditionDependencyQuotesElement
        Get
            Dim objItem As clsConditionDependencyQuotesElement = Nothing
            Dim intIndex As Integer = -1
            Dim intFoundIndex As Integer = -1
            Dim intIdx As Integer = 0
            ' Same first-match scan as in clsConditionDependencyTypes. Duplicate IDs resolve to
            ' the earliest item.
            Do While intIdx < list.Count AndAlso intFoundIndex = -1
                If (pItem(intIdx).ID = intID) Then
                    intFoundIndex = intIdx
                End If
                intIdx += 1
            Loop

            intIndex = intFoundIndex
            If intIndex <> -1 Then
                objItem = pItem(intIndex)
            End If

            Return objItem
        End Get
    End Property

    Friend ReadOnly Property pItemByName(ByVal strName As String) As clsConditionDependencyQuotesElement
        Get
            ' Starts as a placeholder rather than Nothing, so an unmatched label yields an element
            ' whose ID is UNKNOWN. Callers must test the ID, not test for Nothing.
            Dim objItem As New clsConditionDependencyQuotesElement(clsOrderCondition.enuQuotesElement.UNKNOWN, "")
            Dim intIndex As Integer = -1
            Dim intFoundIndex As Integer = -1
            Dim intIdx As Integer = 0
            Do While intIdx < list.Count AndAlso intFoundIndex = -1
                ' Uses plain string equality, so case, spacing and diacritics must match the label
                ' exactly; for example "kurs" does not find LAST_PRICE.
                If (pItem(intIdx).Name = strName) Then
                    intFoundIndex = intIdx
                End If
                intIdx += 1
            Loop

            intIndex = intFoundIndex
            If intIndex <> -1 Then
                objItem = pItem(intIndex)
            End If

            Return objItem
        End Get
    End Property

End Class

Friend Class clsConditionDependencyQuotesElement
    ''' <summary>
    ''' The UNKNOWN default matches the placeholder that pItemByName builds for a missing label.
    ''' </summary>
    Friend ID As clsOrderCondition.enuQuotesElement = clsOrderCondition.enuQuotesElement.UNKNOWN
    Friend Name As String = ""

    Friend Sub New(ByVal intID As clsOrderCondition.enuQuotesElement, ByVal strName As String)
        Me.ID = intID
        Me.Name = strName
    End Sub

End Class
