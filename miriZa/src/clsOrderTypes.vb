''' <summary>
''' Holds a fixed catalogue of order types, each an ID paired with a display name, filled once in
''' the constructor. Entries are read either by list position through pItem or by ID through
''' pItemById. IDs 100–103 are added before 1–7, so a position never equals its entry's ID.
''' </summary>
Friend Class clsOrderTypes
    Inherits CollectionBase

#Region "Functions"

    Friend Sub New()

        ' Insertion order sets the positions pItem reads: index 0 is ID 100 and index 4 is ID 1.
        Me.fAdd(New clsOrderType(100, "Trailing Stop"))
        Me.fAdd(New clsOrderType(101, "OCO"))
        Me.fAdd(New clsOrderType(102, "IF OCO"))
        Me.fAdd(New clsOrderType(103, "DDA"))

        Me.fAdd(New clsOrderType(1, "PKC"))
        Me.fAdd(New clsOrderType(2, "LIMIT"))
        Me.fAdd(New clsOrderType(3, "Stop Loss"))
        Me.fAdd(New clsOrderType(4, "Stop Limit"))
        Me.fAdd(New clsOrderType(5, "PCR"))
        Me.fAdd(New clsOrderType(7, "PEG"))
    End Sub

    Friend Function fAdd(ByVal Item As clsOrderType) As Integer
        Return MyBase.List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsOrderType
        Get
            Return CType(MyBase.List.Item(intIndex), clsOrderType)
        End Get
        Set(ByVal Value As clsOrderType)
            MyBase.List.Item(intIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Scans from position 0 and stops at the first match, so with duplicate IDs the earliest entry
    ''' wins. An ID that was never added, such as 6, returns Nothing.
    ''' </summary>
    Friend ReadOnly Property pItemById(ByVal intID As Integer) As clsOrderType
        Get
            Dim objOrderType As clsOrderType = Nothing

            Dim intPosition As Integer = 0
            Dim intIndex As Integer = -1

            Do While (intPosition < MyBase.List.Count AndAlso intIndex = -1)
                If (pItem(intPosition).pID = intID) Then intIndex = intPosition
                intPosition += 1
            Loop

            If (intIndex >= 0) Then objOrderType = Me.pItem(intIndex)
            Return objOrderType
        End Get
    End Property

#End Region

End Class

Friend Class clsOrderType

#Region "Attributes"

    Friend ReadOnly pID As Integer = 0
    Friend ReadOnly pName As String = ""

#End Region

#Region "Functions"

    Friend Sub New()

    End Sub

    ''' <summary>
    ''' The fields are ReadOnly, so only a constructor can set an entry's ID and name. The
    ''' parameterless one leaves ID 0 and an empty name.
    ''' </summary>
    Friend Sub New(ByVal intID As Integer, ByVal strName As String)

        pID = intID
        pName = strName
    End Sub

#End Region

End Class
