' Builds the list of time-in-force choices that apply to one order type, each an ID paired with a
' Polish display name. The constructor fixes the contents once from the order type it is given.
' After that the list is read by position through pItem or by ID through pItemById.
Imports nol_wrapper.clsNolWrapper

Friend Class clsTimeInForceTypes
    Inherits CollectionBase

#Region "Functions"

    Friend Sub New(ByVal intOrderType As clsOrder.enuOrderType)

        ' PEG and the two stop types get the same three choices. PKC and PCR relabel ID 0 and
        ' offer IDs 100 and 120 instead of 6. Every other type, LIMIT included, gets all seven
        ' IDs.
        Select Case intOrderType
            Case clsOrder.enuOrderType.PEG
                Me.fAdd(New clsTimeInForceType(0, "na sesję"))
                Me.fAdd(New clsTimeInForceType(6, "do dnia"))
                Me.fAdd(New clsTimeInForceType(110, "ważne do czasu"))

            Case clsOrder.enuOrderType.PKC, clsOrder.enuOrderType.PCR
                Me.fAdd(New clsTimeInForceType(0, "brak"))
                Me.fAdd(New clsTimeInForceType(100, "ważne na fixing"))
                Me.fAdd(New clsTimeInForceType(120, "ważne na zamknięcie"))
                Me.fAdd(New clsTimeInForceType(110, "ważne do czasu"))

            Case clsOrder.enuOrderType.STOP_LOSS, clsOrder.enuOrderType.STOP_LIMIT
                Me.fAdd(New clsTimeInForceType(0, "na sesję"))
                Me.fAdd(New clsTimeInForceType(6, "do dnia"))
                Me.fAdd(New clsTimeInForceType(110, "ważne do czasu"))

            Case Else
                Me.fAdd(New clsTimeInForceType(0, "na sesję"))
                Me.fAdd(New clsTimeInForceType(6, "do dnia"))
                Me.fAdd(New clsTimeInForceType(3, "wykonaj i anuluj"))
                Me.fAdd(New clsTimeInForceType(4, "wykonaj lub anuluj"))
                Me.fAdd(New clsTimeInForceType(100, "ważne na fixing"))
                Me.fAdd(New clsTimeInForceType(120, "ważne na zamknięcie"))
                Me.fAdd(New clsTimeInForceType(110, "ważne do czasu"))
        End Select
    End Sub

    Friend Function fAdd(ByVal Item As clsTimeInForceType) As Integer
        Return MyBase.List.Add(Item)
    End Function

    ''' <summary>
    ''' The index is a position in constructor order, not an ID. An index outside the list makes the
    ''' underlying list throw ArgumentOutOfRangeException.
    ''' </summary>
    Default Friend Property pItem(ByVal intIndex As Integer) As clsTimeInForceType
        Get
            Return CType(MyBase.List.Item(intIndex), clsTimeInForceType)
        End Get
        Set(ByVal Value As clsTimeInForceType)
            MyBase.List.Item(intIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' A linear scan that stops at the first matching ID. Asking for an ID that was not added for
    ''' this order type, such as 3 on a PEG list, returns Nothing.
    ''' </summary>
    Friend ReadOnly Property pItemById(ByVal intID As Integer) As clsTimeInForceType
        Get
            Dim objTimeInForceType As clsTimeInForceType = Nothing

            Dim intPosition As Integer = 0
            Dim intIndex As Integer = -1

            Do While (intPosition < MyBase.List.Count AndAlso intIndex = -1)
                If (pItem(intPosition).pID = intID) Then intIndex = intPosition
                intPosition += 1
            Loop

            If (intIndex >= 0) Then objTimeInForceType = Me.pItem(intIndex)
            Return objTimeInForceType
        End Get
    End Property

#End Region

End Class

Friend Class clsTimeInForceType

#Region "Attributes"

    Friend ReadOnly pID As Integer = 0
    Friend ReadOnly pName As String = ""

#End Region

#Region "Functions"

    Friend Sub New()

    End Sub

    Friend Sub New(ByVal intID As Integer, ByVal strName As String)

        pID = intID
        pName = strName
    End Sub

#End Region

End Class
