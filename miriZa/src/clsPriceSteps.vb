' A typed, index-addressable list of price steps, where each step holds a decimal range start,
' range end and step size. Steps are kept in the order they are added, and each value defaults to
' zero.
Option Strict On
Friend Class clsPriceSteps
    Inherits CollectionBase
    Friend Function fAdd(ByVal Item As clsPriceStep) As Integer
        ' Returns the zero-based position at which the step was stored.
        Return List.Add(Item)
    End Function
    Default Friend ReadOnly Property Item(ByVal intIndex As Integer) As clsPriceStep
        Get
            Dim _clsPriceStep As clsPriceStep = Nothing
            ' An index at or past Count returns Nothing instead of throwing; a negative index is
            ' passed straight to List.Item.
            If (intIndex < List.Count) Then
                _clsPriceStep = CType(List.Item(intIndex), clsPriceStep)
            End If
            Return _clsPriceStep
        End Get
    End Property
End Class

Friend Class clsPriceStep
    Private _RangeBegin As Decimal = 0D
    Public Property RangeBegin() As Decimal
        Get
            Return _RangeBegin
        End Get
        Set(value As Decimal)
            _RangeBegin = value
        End Set
    End Property
    Private _RangeEnd As Decimal = 0D
    Public Property RangeEnd() As Decimal
        Get
            Return _RangeEnd
        End Get
        Set(value As Decimal)
            _RangeEnd = value
        End Set
    End Property
    Private _PriceStep As Decimal = 0D
    Public Property PriceStep() As Decimal
        Get
            Return _PriceStep
        End Get
        Set(value As Decimal)
            _PriceStep = value
        End Set
    End Property
    ''' <summary>
    ''' Sets the three backing fields directly, so no relation between begin, end and step is
    ''' checked.
    ''' </summary>
    Friend Sub New(ByVal decRangeBegin As Decimal, ByVal decRangeEnd As Decimal, ByVal decPriceStep As Decimal)
        _RangeBegin = decRangeBegin
        _RangeEnd = decRangeEnd
        _PriceStep = decPriceStep
    End Sub
End Class
