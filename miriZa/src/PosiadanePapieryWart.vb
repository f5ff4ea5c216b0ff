''' <summary>
''' Immutable holder of one string and two integer counts, all fixed by the constructor and exposed
''' only through read-only properties.
''' </summary>
Public Class PosiadanePapieryWart
    Private _Nazwa As String = ""
    Private _IloscDostepnych As Integer = 0
    Private _IloscZablokowanych As Integer = 0

    ReadOnly Property Nazwa() As String
        Get
            Return _Nazwa
        End Get
    End Property

    ReadOnly Property IloscDostepnych() As Integer
        Get
            Return _IloscDostepnych
        End Get
    End Property

    ReadOnly Property IloscZablokowanych() As Integer
        Get
            Return _IloscZablokowanych
        End Get
    End Property

    ''' <summary>
    ''' Arguments are stored unchecked, so negative counts or a Nothing string are kept exactly as
    ''' given.
    ''' </summary>
    Public Sub New(ByVal strNazwa As String, ByVal intIloscDostepnych As Integer, ByVal intIloscZablokowanych As Integer)
        _Nazwa = strNazwa
        _IloscDostepnych = intIloscDostepnych
        _IloscZablokowanych = intIloscZablokowanych
    End Sub
End Class
