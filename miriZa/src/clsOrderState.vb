''' <summary>
''' Fixed list of the order states a condition can compare against, each archive reason paired with
''' a Polish label. The constructor adds EXECUTED and then CANCELLED, so they sit at positions 0 and
''' 1.
''' </summary>
Friend Class clsOrderState
    Inherits CollectionBase

    Friend Sub New()
        Me.fAdd(New clsOrderStateItem(clsOrder.enuArchiveReason.EXECUTED, "Zrealizowane"))
        Me.fAdd(New clsOrderStateItem(clsOrder.enuArchiveReason.CANCELLED, "Anulowane"))

    End Sub

    Friend Function fAdd(ByVal Item As clsOrderStateItem) As Integer
        Return List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsOrderStateItem
        Get
            Return DirectCast(list(intIndex), clsOrderStateItem)
        End Get
        Set(ByVal value As clsOrderStateItem)
            list(intIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' Converts each stored ID to Integer before comparing, so callers pass the numeric archive
    ''' reason. Returns the position of the first match, or -1 for a reason not in this list.
    ''' </summary>
    Friend Function fIndexOf(ByVal intID As Integer) As Integer
        Dim intIndex As Integer = -1
        Dim intFoundIndex As Integer = -1
        Dim intIdx As Integer = 0
        Do While intIdx < list.Count AndAlso intFoundIndex = -1
            If (CType(pItem(intIdx).ID, Integer) = intID) Then
                intFoundIndex = intIdx
            End If
            intIdx += 1
        Loop

        intIndex = intFoundIndex
        Return intIndex
    End Function

End Class

Friend Class clsOrderStateItem
    Friend ID As clsOrder.enuArchiveReason = clsOrder.enuArchiveReason.NOT_ARCHIVE
    Friend Name As String = ""

    Friend Sub New(ByVal intID As clsOrder.enuArchiveReason, ByVal strName As String)
        Me.ID = intID
        Me.Name = strName
    End Sub
End Class
