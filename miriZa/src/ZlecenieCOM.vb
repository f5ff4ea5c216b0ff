''' <summary>
''' Read-only snapshot of one order's parameters, filled once by a Friend constructor, so only code
''' in the same assembly can create it while any holder can read it. Raw integer codes for order
''' type, operation and validity are cast to the MiriZaCOM enums on entry. The other values are
''' stored as given, and each property simply returns its field.
''' </summary>
Public Class ZlecenieCOM

    ''' <summary>
    ''' The Integer literal is implicitly converted, so the default is the text "0". The constructor
    ''' overwrites every field, so none of these initializers survive construction.
    ''' </summary>
    Private _ID As String = 0
    Private _TypZlecenia As MiriZaCOM.enuTypZleceniaCOM = MiriZaCOM.enuTypZleceniaCOM.PKC
    Private _TypOperacji As MiriZaCOM.enuOperacjaCOM = MiriZaCOM.enuOperacjaCOM.KUP
    Private _Nazwa As String = ""
    Private _Konto As String = ""
    Private _Ilosc As Integer = 0
    Private _IloscMin As Integer = 0
    Private _IloscWysw As Integer = 0
    Private _Cena As Double = 0
    Private _CenaAktywacji As Double = 0
    ''' <summary>
    ''' Has no initializer, so it starts at the enum's zero value.
    ''' </summary>
    Private _WaznoscZlecenia As MiriZaCOM.enuWaznoscZleceniaCOM
    Private _DataZlozeniaZlecenia As Date = New Date(1900, 1, 1)
    Private _DataWaznosciZlecenia As Date = New Date(1900, 1, 1)
    Private _AlgorytmTrailingStop As MiriZaCOM.enuAlgorytmTrailingStopCOM = MiriZaCOM.enuAlgorytmTrailingStopCOM.PLYNNY

    Private _CenaAktywacjiStopLoss As Double = 0
    Private _CenaRealizacjiStopLoss As Double = 0
    Private _CenaAktywacjiTakeProfit As Double = 0
    Private _CenaRealizacjiTakeProfit As Double = 0

    Private _PaczkaDDA As Integer = 0
    Private _OpoznienieDDA As Integer = 0

    ReadOnly Property ID() As String
        Get
            Return _ID
        End Get
    End Property
    ReadOnly Property TypZlecenia() As MiriZaCOM.enuTypZleceniaCOM
        Get
            Return _TypZlecenia
        End Get
    End Property
    ReadOnly Property TypOperacji() As MiriZaCOM.enuOperacjaCOM
        Get
            Return _TypOperacji
        End Get
    End Property
    ReadOnly Property Nazwa() As String
        Get
            Return _Nazwa
        End Get
    End Property
    ReadOnly Property Konto() As String
        Get
            Return _Konto
        End Get
    End Property
    ''' <summary>
    ''' Declared As String though the field is Integer, so the quantity comes back as text through
    ''' implicit conversion: a stored 150 returns "150".
    ''' </summary>
    ReadOnly Property Ilosc() As String
        Get
            Return _Ilosc
        End Get
    End Property
    ReadOnly Property IloscMin() As Integer
        Get
            Return _IloscMin
        End Get
    End Property
    ReadOnly Property IloscWysw() As Integer
        Get
            Return _IloscWysw
        End Get
    End Property
    ReadOnly Property Cena() As Double
        Get
            Return _Cena
        End Get
    End Property
    ReadOnly Property CenaAktywacji() As Double
        Get
            Return _CenaAktywacji
        End Get
    End Property
    ReadOnly Property WaznoscZlecenia() As MiriZaCOM.enuWaznoscZleceniaCOM
        Get
            Return _WaznoscZlecenia
        End Get
    End Property
    ReadOnly Property DataZlozeniaZlecenia() As Date
        Get
            Return _DataZlozeniaZlecenia
        End Get
    End Property
    ReadOnly Property DataWaznosciZlecenia() As Date
        Get
            Return _DataWaznosciZlecenia
        End Get
    End Property
    ReadOnly Property AlgorytmTrailingStop() As MiriZaCOM.enuAlgorytmTrailingStopCOM
        Get
            Return _AlgorytmTrailingStop
        End Get
    End Property
    ReadOnly Property CenaAktywacjiStopLoss() As Double
        Get
            Return _CenaAktywacjiStopLoss
        End Get
    End Property
    ReadOnly Property CenaRealizacjiStopLoss() As Double
        Get
            Return _CenaRealizacjiStopLoss
        End Get
    End Property
    ReadOnly Property CenaAktywacjiTakeProfit() As Double
        Get
            Return _CenaAktywacjiTakeProfit
        End Get
    End Property
    ReadOnly Property CenaRealizacjiTakeProfit() As Double
        Get
            Return _CenaRealizacjiTakeProfit
        End Get
    End Property
    ReadOnly Property PaczkaDDA() As Integer
        Get
            Return _PaczkaDDA
        End Get
    End Property
    ReadOnly Property OpoznienieDDA() As Integer
        Get
            Return _OpoznienieDDA
        End Get
    End Property

    ''' <summary>
    ''' Parameters map onto the fields by position. intDDAPaczka precedes intDDAOpoznienie, and
    ''' since both are Integer, a caller that swaps them gets no compile error, only swapped values.
    ''' </summary>
    Friend Sub New(ByVal strID As String, ByVal intTypZlecenia As Integer, ByVal intTypOperacji As Integer, ByVal strNazwa As String, ByVal strKonto As String, ByVal intIlosc As Integer, ByVal intIloscMin As Integer, ByVal intIloscWysw As Int32, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As Integer, ByVal dtDataZlozeniaZlec As Date, ByVal dtDataWaznosciZlec As Date, ByVal intTSAlgorytm As MiriZaCOM.enuAlgorytmTrailingStopCOM, ByVal dblSLAktywacja As Double, ByVal dblSLRealizacja As Double, ByVal dblTPAktywacja As Double, ByVal dblTPRealizacja As Double, ByVal intDDAPaczka As Integer, ByVal intDDAOpoznienie As Integer)
        _ID = strID
        ' CType on an Integer does not check membership, so a code with no matching enum member,
        ' such as 99, is stored as is and later seen as a bare number.
        _TypZlecenia = CType(intTypZlecenia, MiriZaCOM.enuTypZleceniaCOM)
        _TypOperacji = CType(intTypOperacji, MiriZaCOM.enuOperacjaCOM)
        _Nazwa = strNazwa
        _Konto = strKonto
        _Ilosc = intIlosc
        _IloscMin = intIloscMin
        _IloscWysw = intIloscWysw
        _Cena = dblCena
        _CenaAktywacji = dblCenaAktywacji
        _WaznoscZlecenia = CType(intWaznoscZlecenia, MiriZaCOM.enuWaznoscZleceniaCOM)
        ' Dates are kept with whatever time part the caller passed; nothing here truncates them to
        ' the day.
        _DataZlozeniaZlecenia = dtDataZlozeniaZlec
        _DataWaznosciZlecenia = dtDataWaznosciZlec
        ' Already typed as the enum, so unlike the integer codes above it needs no conversion.
        _AlgorytmTrailingStop = intTSAlgorytm
        _CenaAktywacjiStopLoss = dblSLAktywacja
        _CenaRealizacjiStopLoss = dblSLRealizacja
        _CenaAktywacjiTakeProfit = dblTPAktywacja
        _CenaRealizacjiTakeProfit = dblTPRealizacja
        ' The assignment order here is reversed from the parameter order and has no effect; only
        ' the parameter names decide which value lands where.
        _OpoznienieDDA = intDDAOpoznienie
        _PaczkaDDA = intDDAPaczka
    End Sub
End Class
