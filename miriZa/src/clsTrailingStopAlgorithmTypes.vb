''' <summary>
''' Holds the two trailing-stop algorithm choices, IDs 0 and 1 with Polish display names, and
''' resolves an ID to its position and entry. pItemById hands the search to fIndexOf and then reads
''' the entry through pItem.
''' </summary>
Friend Class clsTSAlgorithmTypes
    Inherits CollectionBase

#Region "Functions"

    Friend Sub New()
        Me.fAdd(New clsTSAlgorithmType(0, "płynny"))
        Me.fAdd(New clsTSAlgorithmType(1, "skokowy"))
    End Sub

    Friend Function fAdd(ByVal Item As clsTSAlgorithmType) As Integer
        Return MyBase.List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsTSAlgorithmType
        Get
            Return CType(MyBase.List.Item(intIndex), clsTSAlgorithmType)
        End Get
        Set(ByVal Value As clsTSAlgorithmType)
            MyBase.List.Item(intIndex) = Value
        End Set
    End Property

    Friend ReadOnly Property pItemById(ByVal intID As Integer) As clsTSAlgorithmType
        Get
            Dim objTSAlgorithmType As clsTSAlgorithmType = Nothing

            Dim intIndex As Integer = Me.fIndexOf(intID)
            ' When fIndexOf returns -1, the result stays Nothing.
            If intIndex >= 0 Then objTSAlgorithmType = Me.pItem(intIndex)

            Return objTSAlgorithmType
        End Get
    End Property

    ''' <summary>
    ''' Returns the position of the first entry with the given ID, or -1 when none matches. With the
    ''' constructor's list, ID 1 gives 1 and ID 2 gives -1.
    ''' </summary>
    Friend Function fIndexOf(ByVal intID As Integer) As Integer

        Dim intIndex As Integer = -1
        Dim pis As Integer = 0
        Dim idx As Integer = -1

        Do While (pis < List.Count AndAlso idx = -1)
            If (pItem(pis).pID = intID) Then idx = pis
            pis += 1
        Loop

        intIndex = idx

        Return intIndex
    End Function

#End Region

End Class

Friend Class clsTSAlgorithmType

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
