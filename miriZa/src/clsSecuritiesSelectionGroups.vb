''' <summary>
''' Holds a fixed, ordered list of security selection groups, each pairing an integer ID with a
''' display text, and builds it once in the constructor. It wraps CollectionBase: fAdd appends
''' entries, and the default indexed property reads or replaces them by position. Each group's
''' ToString returns its Name, so a list control that holds the objects shows their text. Position 0
''' holds the "All" group with ID 0. The nested enum has the same numbers as the IDs, plus FUTURES =
''' 2, which no entry uses.
''' </summary>
Friend Class clsSecuritiesSelectionGroups
    Inherits System.Collections.CollectionBase

    Friend Sub New()
        ' Insertion order sets the index, and it is not ID order after the first two entries:
        ' index 2 holds ID 20 and index 7 holds ID 3.
        Call fAdd(New clsSecuritiesSelectionGroup(0, clsTexts._frmSecuritiesGroup_All))
        Call fAdd(New clsSecuritiesSelectionGroup(1, clsTexts._frmSecuritiesGroup_Securities))
        Call fAdd(New clsSecuritiesSelectionGroup(20, clsTexts._frmSecuritiesGroup_Futures_Index))
        Call fAdd(New clsSecuritiesSelectionGroup(21, clsTexts._frmSecuritiesGroup_Futures_Securities))
        Call fAdd(New clsSecuritiesSelectionGroup(22, clsTexts._frmSecuritiesGroup_Futures_Currency))
        Call fAdd(New clsSecuritiesSelectionGroup(23, clsTexts._frmSecuritiesGroup_Futures_WIBOR))
        Call fAdd(New clsSecuritiesSelectionGroup(24, clsTexts._frmSecuritiesGroup_Futures_Bonds))
        Call fAdd(New clsSecuritiesSelectionGroup(3, clsTexts._frmSecuritiesGroup_Options))
        Call fAdd(New clsSecuritiesSelectionGroup(4, clsTexts._frmSecuritiesGroup_Indexes))
        Call fAdd(New clsSecuritiesSelectionGroup(5, clsTexts._frmSecuritiesGroup_Certificates))
        Call fAdd(New clsSecuritiesSelectionGroup(6, clsTexts._frmSecuritiesGroup_Etf))
        Call fAdd(New clsSecuritiesSelectionGroup(25, clsTexts._frmSecuritiesGroup_Catalyst))
        Call fAdd(New clsSecuritiesSelectionGroup(26, clsTexts._frmSecuritiesGroup_Suspended))
    End Sub

#Region "Metody dostępu do kolekcji"
    Friend Function fAdd(ByVal Item As clsSecuritiesSelectionGroup) As Integer
        ' Returns the zero-based position reported by List.Add. Duplicate IDs or names are not
        ' rejected.
        Return List.Add(Item)
    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsSecuritiesSelectionGroup
        Get
            ' An index outside 0 to Count-1 makes the underlying list throw.
            Return CType(List(intIndex), clsSecuritiesSelectionGroup)
        End Get
        Set(ByVal Value As clsSecuritiesSelectionGroup)
            List(intIndex) = Value
        End Set
    End Property
#End Region
End Class

Friend Class clsSecuritiesSelectionGroup
    Friend ID As Integer = 0
    Friend Name As String = ""

    Friend Sub New(ByVal intID As Integer, ByVal strName As String)
        ID = intID
        Name = strName
    End Sub

    ''' <summary>
    ''' Lets combo boxes display the group text while keeping the whole object, including its ID, as
    ''' the item.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function


#Region "Enumeracje"
    Friend Enum enuSecuritiesGroups
        ALL = 0
        STOCK = 1
        FUTURES = 2
        OPTIONS = 3
        INDEXES = 4
        CERTIFICATES = 5
        ETF = 6

        FUTURES_INDEX = 20
        FUTURES_STOCK = 21
        FUTURES_CURRENCY = 22
        FUTURES_WIBOR = 23
        FUTURES_BONDS = 24
        CATALYST = 25
        SUSPENDED = 26
    End Enum
#End Region
End Class
