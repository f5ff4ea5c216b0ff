Option Strict Off
Option Explicit On


Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Serialization.Formatters
Imports IRemoteBTPRO

''' <summary>
''' The ComClass attribute takes its class, interface and events identifiers from the three
''' constants below and exposes the public members to COM. Overloaded members such as ZleceniePKC
''' and ModyfikujPEG appear to COM under decorated names, since COM interfaces cannot hold two
''' members with one name.
''' </summary>
<ComClass(MiriZaCOM.ClassId, MiriZaCOM.InterfaceId, MiriZaCOM.EventsId)> _
Public Class MiriZaCOM

#Region " Public constants "

    ''' <summary>
    ''' COM clients bind to these three identifiers, so existing registered clients keep working
    ''' only while the values stay the same.
    ''' </summary>
    Public Const ClassId As String = "0D8A318F-EB53-44E8-9B84-2C72F3301DBB"
    Public Const InterfaceId As String = "69A84E93-9B53-4BC2-A46C-E159C7E8932F"
    Public Const EventsId As String = "FB29CD51-DBF9-470E-9393-9FE3FC5602F5"

#End Region

#Region " Type definitions"

    ''' <summary>
    ''' Passed unchanged into clsOrderParams.TrailingStopAlgorithm by the private ZlecenieTS
    ''' builder.
    ''' </summary>
    Public Enum enuAlgorytmTrailingStopCOM
        PLYNNY = 0
        SKOKOWY = 1
    End Enum
    ''' <summary>
    ''' Modyfikuj* methods pass CType(0, enuOperacjaCOM) as the direction, which matches neither
    ''' member; only Zlecenie* callers supply 1 or 2.
    ''' </summary>
    Public Enum enuOperacjaCOM
        KUP = 1
        SPRZEDAJ = 2
    End Enum
    ''' <summary>
    ''' NIEZNANY (-1) is what StatusZlecenia returns when it never reaches the server. The other
    ''' values come from the server's status result, converted to this enum.
    ''' </summary>
    Public Enum enuStatusZleceniaCOM
        NIEZNANY = -1
        AKTYWNE = 0
        WYKONANE = 1
        ANULOWANE = 2
    End Enum
    ''' <summary>
    ''' Values are written into clsOrderParams.OrderType. The STOP_LOSS and STOP_LIMIT builders take
    ''' their type from clsOrder.enuOrderType instead, because this enum has no member for them.
    ''' </summary>
    Public Enum enuTypZleceniaCOM
        PKC = 1
        LIMIT = 2
        PCR = 5
        TRAILING_STOP = 100
        OCO = 101
        IF_OCO = 102
        DDA = 103
        PEG = 7
    End Enum
    ''' <summary>
    ''' Reuses the numbers 1, 2 and 5 from PKC, LIMIT and PCR in enuTypZleceniaCOM. It is used only
    ''' for StopLossOrderType and TakeProfitOrderType, which limits those legs to these three kinds.
    ''' </summary>
    Public Enum enuTypZleceniaRaliz
        LIMIT = 2
        PKC = 1
        PCR = 5
    End Enum
    ''' <summary>
    ''' The values are sparse (0, 3, 4, 6, 100, 110, 120), so a COM client passing raw integers must
    ''' use exactly these numbers. They go into TimeInForce unchanged.
    ''' </summary>
    Public Enum enuWaznoscZleceniaCOM
        NA_SESJE = 0
        WYKONAJ_I_ANULUJ = 3
        WYKONAJ_LUB_ANULUJ = 4
        DO_DNIA = 6
        WAZNE_NA_FIXING = 100
        WAZNE_NA_ZAMKNIECIE = 120
        WAZNE_DO_CZASU = 110
    End Enum

#End Region

#Region " Variables "

    ''' <summary>
    ''' Remote proxy from Polacz. It is Nothing before Polacz and after Rozlacz, and every query
    ''' method dereferences it without a check, so a call then raises NullReferenceException.
    ''' </summary>
    Private objServer As IRemoteBTPRO.IRemoteBTPRO
    ''' <summary>
    ''' Created by fSetChannel, registered in Polacz and unregistered in Rozlacz. Rozlacz depends on
    ''' this field still holding the channel that Polacz registered.
    ''' </summary>
    Private objChannelTCP As TcpChannel
    ''' <summary>
    ''' Formatter providers plugged into objChannelTCP by fSetChannel. This one serializes incoming
    ''' messages and the client provider serializes outgoing calls.
    ''' </summary>
    Private objServerProv As BinaryServerFormatterSinkProvider
    Private objClientProv As BinaryClientFormatterSinkProvider
    ''' <summary>
    ''' Created once per instance and reused by every Polacz. Only the "port" key is ever set, and
    ''' fSetChannel overwrites it each time, so nothing stale carries over.
    ''' </summary>
    Private connProperties As System.Collections.IDictionary = New System.Collections.Hashtable()

#End Region


#Region " Public functions "

    ''' <summary>
    ''' Must run before any other public member because it sets objServer. Failures inside the Try
    ''' are shown in a message box and not returned, so the caller cannot tell from this Sub whether
    ''' it connected.
    ''' </summary>
    Public Sub Polacz()

        ' Rebuilds the providers and channel each call so that a Polacz after Rozlacz registers a
        ' fresh channel object.
        fSetChannel()
        ' Runs outside the Try. A second Polacz without Rozlacz in between tries to register
        ' another channel under the same default "tcp" name, and ChannelServices rejects it with
        ' an exception that reaches the COM caller.
        ChannelServices.RegisterChannel(objChannelTCP, False)

        Try

            ' Activator.GetObject returns a transparent proxy for the well-known URL without
            ' contacting the server. A server that is not running therefore usually shows up as an
            ' exception on the first remote call, not here.
            objServer = CType(Activator.GetObject(GetType(IRemoteBTPRO.IRemoteBTPRO), "tcp://127.0.0.1:8000/miriZa"), IRemoteBTPRO.IRemoteBTPRO)
            ' Guards the proxy result. When it is Nothing, the message is shown and objServer
            ' stays Nothing.
            If IsNothing(objServer) Then
                System.Windows.Forms.MessageBox.Show("Połączenie z programem MiriZa nie powiodło się.", clsTexts._ProgramName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            ' Exceptions from creating the proxy, such as a malformed URL or type, are reported
            ' only through this message box.
            System.Windows.Forms.MessageBox.Show(ex.Message, clsTexts._ProgramName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Call this only after a successful Polacz. Unregistering frees the channel name, so a later
    ''' Polacz can register again.
    ''' </summary>
    Public Sub Rozlacz()

        ChannelServices.UnregisterChannel(objChannelTCP)

        ' Clearing the fields makes any later query fail until Polacz runs again, instead of using
        ' a proxy tied to an unregistered channel.
        objServer = Nothing
        objChannelTCP = Nothing
        objServerProv = Nothing
        objClientProv = Nothing

    End Sub
    ''' <summary>
    ''' Returns the server's array as is. The empty initializer is replaced by the remote result,
    ''' and remote exceptions reach the COM caller unhandled.
    ''' </summary>
    Public Function ListaObserwowanychPapierow() As String()
        Dim tabPapiery() As String = {}

        tabPapiery = objServer.fGetSecuritiesList()

        Return tabPapiery

    End Function
    ''' <summary>
    ''' Returns NIEZNANY with a local message for a non-numeric ID. Otherwise the server decides
    ''' both the status and the text.
    ''' </summary>
    Public Function StatusZlecenia(ByVal strID As String, ByRef strKomunikatBlad As String) As enuStatusZleceniaCOM

        Dim intStat As enuStatusZleceniaCOM = enuStatusZleceniaCOM.NIEZNANY

        ' IsNumeric accepts more than digits. For example, " 42 " passes and CLng gives 42, "12.7"
        ' passes and rounds to 13, and "12.5" rounds to 12 under banker's rounding. An empty
        ' string fails.
        If IsNumeric(strID) Then

            ' A numeric string beyond the Long range makes CLng throw OverflowException, and this
            ' method has no Try.
            Dim lngNr As Long = CLng(strID)

            ' The server fills strKomunikatBlad through the ByRef argument, and its status value
            ' is converted to enuStatusZleceniaCOM.
            intStat = objServer.fGetOrderStatus(lngNr, strKomunikatBlad)

        Else
            strKomunikatBlad = "Niepoprawny identyfikator zlecenia (" & strID & ")."
        End If

        Return intStat

    End Function
    ''' <summary>
    ''' The account number goes to the server unchecked. Any text about a failure comes back only in
    ''' strKomunikatBlad.
    ''' </summary>
    Public Function DostepneSrodki(ByVal strRachunekNr As String, ByRef strKomunikatBlad As String) As Double

        Dim dblSrodki As Double = Convert.ToDouble(objServer.fFreeCash(strRachunekNr, strKomunikatBlad))

        Return dblSrodki

    End Function
    ''' <summary>
    ''' Passes the security name straight to the server. The amount and any message come back
    ''' unchanged.
    ''' </summary>
    Public Function IloscPosiadanychWalorow(ByVal strNazwa As String, ByRef strKomunikatBlad As String) As Integer

        Dim intIlosc As Integer = objServer.fSecuritiesAmount(strNazwa, strKomunikatBlad)

        Return intIlosc

    End Function
    ''' <summary>
    ''' Same pattern as IloscPosiadanychWalorow, but asks the server for the locked amount.
    ''' </summary>
    Public Function IloscZablokowanychWalorow(ByVal strNazwa As String, ByRef strKomunikatBlad As String) As Integer

        Dim intIlosc As Integer = objServer.fSecuritiesLockedAmount(strNazwa, strKomunikatBlad)

        Return intIlosc

    End Function
    ''' <summary>
    ''' Turns each row of the server's active-order list into a ZlecenieCOM so that COM clients get
    ''' typed objects instead of nested Object arrays.
    ''' </summary>
    Public Function ListaAktywnychZlecen() As ZlecenieCOM()

        Dim objZlecenia(-1) As Object
        Dim objReturn(-1) As ZlecenieCOM

        ' The placeholder empty array is replaced by the server's result. A Nothing result would
        ' make the Count below throw.
        objZlecenia = objServer.fGetOrdersActiveList()

        ' Sizes the output to match the input. For example, Count 3 gives ReDim objReturn(2) with
        ' three slots, and Count 0 gives ReDim objReturn(-1), an empty array, so the loop body
        ' never runs.
        ReDim objReturn(objZlecenia.Count - 1)

        For intIdx As Integer = 0 To objZlecenia.Count - 1
            ' Indexing each row as objZlecenia(intIdx)(n) is late-bound and compiles only because
            ' Option Strict is Off. Every row must hold at least 20 elements, in the order the
            ' ZlecenieCOM constructor expects them.
            objReturn(intIdx) = New ZlecenieCOM(objZlecenia(intIdx)(0),
                                                 objZlecenia(intIdx)(1),
                                                 objZlecenia(intIdx)(2),
                                                 objZlecenia(intIdx)(3),
                                                 objZlecenia(intIdx)(4),
                                                 objZlecenia(intIdx)(5),
                                                 objZlecenia(intIdx)(6),
                                                 objZlecenia(intIdx)(7),
                                                 objZlecenia(intIdx)(8),
                                                 objZlecenia(intIdx)(9),
                                                 objZlecenia(intIdx)(10),
                                                 objZlecenia(intIdx)(11),
                                                 objZlecenia(intIdx)(12),
                                                 objZlecenia(intIdx)(13),
                                                 objZlecenia(intIdx)(14),
                                                 objZlecenia(intIdx)(15),
                                                 objZlecenia(intIdx)(16),
                                                 objZlecenia(intIdx)(17),
                                                 objZlecenia(intIdx)(18),
                                                 objZlecenia(intIdx)(19))
        Next


        Return objReturn

    End Function
    ''' <summary>
    ''' Converts each row of the owned-securities list into a PosiadanePapieryWart, the same way
    ''' ListaAktywnychZlecen handles orders.
    ''' </summary>
    Public Function ListaPosiadanychPapierowWart() As PosiadanePapieryWart()

        Dim objPapiery(-1) As Object
        Dim objReturn(-1) As PosiadanePapieryWart

        objPapiery = objServer.fGetOwnedSecuritiesList()

        ' An empty server list gives a zero-length result, because ReDim with -1 yields no
        ' elements.
        ReDim objReturn(objPapiery.Count - 1)

        For intIdx As Integer = 0 To objPapiery.Count - 1
            ' Each row must hold at least three elements, and they are passed positionally through
            ' late binding.
            objReturn(intIdx) = New PosiadanePapieryWart(objPapiery(intIdx)(0), objPapiery(intIdx)(1), objPapiery(intIdx)(2))
        Next

        Return objReturn

    End Function
    ''' <summary>
    ''' Every order builder sends its parameters through here. A remote exception is caught and
    ''' shown in a message box, and the method then returns False. In that case strKomunikatBlad may
    ''' still hold whatever text the caller passed in.
    ''' </summary>
    Private Function fSendOrder(ByVal OrderParams As IRemoteBTPRO.IRemoteBTPRO.clsOrderParams, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        Try

            blnStatus = objServer.fNewOrder(OrderParams, strKomunikatBlad)

        Catch ex As Exception
            ' The message box blocks the calling thread until the user dismisses it, even when the
            ' caller is an automated COM client.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

        Return blnStatus

    End Function
    ''' <summary>
    ''' Sends a trailing-stop order with ID "0". Account and security name come from the caller.
    ''' </summary>
    Public Function ZlecenieTS(ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intAlgorytmTS As enuAlgorytmTrailingStopCOM, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieTS("0", strRachunekNr, strNazwa, intIlosc, intAlgorytmTS, dblStopLossAktyw, intStopLossTypZlecRealiz, dblStopLossLimit, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' Reuses the builder with the caller's ID and empty account and name, so only the amount,
    ''' algorithm and stop-loss fields carry new values.
    ''' </summary>
    Public Function ModyfikujTS(ByVal strID As String, intIlosc As Integer, ByVal intAlgorytmTS As enuAlgorytmTrailingStopCOM, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieTS(strID, "", "", intIlosc, intAlgorytmTS, dblStopLossAktyw, intStopLossTypZlecRealiz, dblStopLossLimit, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' Unlike the IF_OCO, PKC, LIMIT, PEG, STOPLOSS, STOPLIMIT and PCR builders, this one does not
    ''' turn a blank ID into "0". ModyfikujTS with "" therefore sets the invalid-ID message and
    ''' sends nothing.
    ''' </summary>
    Private Function ZlecenieTS(ByVal strID As String, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intAlgorytmTS As enuAlgorytmTrailingStopCOM, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                ' The enum value 100 is stored as the order type, whatever the caller intended.
                .OrderType = enuTypZleceniaCOM.TRAILING_STOP
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' Double values are assigned here without CDec. Any conversion to the field types
                ' happens implicitly under Option Strict Off, unlike the IF_OCO builder, which
                ' converts explicitly.
                .TrailingStopAlgorithm = intAlgorytmTS
                .StopLossLevel = dblStopLossAktyw
                .StopLossOrderType = intStopLossTypZlecRealiz
                .StopLossLimit = dblStopLossLimit
            End With

            ' Whether the order was accepted depends entirely on the server's fNewOrder result,
            ' returned through fSendOrder.
            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            ' A non-numeric ID never reaches the server, and the method returns False.
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Sends an OCO order with ID "0". It carries both a stop-loss leg and a take-profit leg, each
    ''' with a level, an order type and a limit.
    ''' </summary>
    Public Function ZlecenieOCO(ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByVal dblTakeProfitAktyw As Double, ByVal intTakeProfitTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblTakeProfitLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieOCO("0", strRachunekNr, strNazwa, intIlosc, dblStopLossAktyw, intStopLossTypZlecRealiz, dblStopLossLimit, dblTakeProfitAktyw, intTakeProfitTypZlecRealiz, dblTakeProfitLimit, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' Keeps the order's account and name out of the request by passing empty strings. The ID
    ''' selects which order the server changes.
    ''' </summary>
    Public Function ModyfikujOCO(ByVal strID As String, intIlosc As Integer, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByVal dblTakeProfitAktyw As Double, ByVal intTakeProfitTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblTakeProfitLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieOCO(strID, "", "", intIlosc, dblStopLossAktyw, intStopLossTypZlecRealiz, dblStopLossLimit, dblTakeProfitAktyw, intTakeProfitTypZlecRealiz, dblTakeProfitLimit, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' Like ZlecenieTS, this builder has no blank-to-"0" step, so a blank ID is rejected locally.
    ''' </summary>
    Private Function ZlecenieOCO(ByVal strID As String, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByVal dblTakeProfitAktyw As Double, ByVal intTakeProfitTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblTakeProfitLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.OCO
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                .StopLossLevel = dblStopLossAktyw
                .StopLossOrderType = intStopLossTypZlecRealiz
                .StopLossLimit = dblStopLossLimit
                .TakeProfitLevel = dblTakeProfitAktyw
                .TakeProfitOrderType = intTakeProfitTypZlecRealiz
                .TakeProfitLimit = dblTakeProfitLimit
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Sends an IF_OCO order that adds a direction, a price and an activation price to the two OCO
    ''' legs.
    ''' </summary>
    Public Function ZlecenieIF_OCO(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByVal dblTakeProfitAktyw As Double, ByVal intTakeProfitTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblTakeProfitLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieIF_OCO("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, dblCena, dblCenaAktywacji, dblStopLossAktyw, intStopLossTypZlecRealiz, dblStopLossLimit, dblTakeProfitAktyw, intTakeProfitTypZlecRealiz, dblTakeProfitLimit, strKomunikatBlad)

    End Function
    Public Function ModyfikujIF_OCO(ByVal strID As String, intIlosc As Integer, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByVal dblTakeProfitAktyw As Double, ByVal intTakeProfitTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblTakeProfitLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        ' Passes direction 0, which is outside enuOperacjaCOM's members, together with empty
        ' account and name. Only the ID and the price fields describe the change.
        Return ZlecenieIF_OCO(strID, CType(0, enuOperacjaCOM), "", "", intIlosc, dblCena, dblCenaAktywacji, dblStopLossAktyw, intStopLossTypZlecRealiz, dblStopLossLimit, dblTakeProfitAktyw, intTakeProfitTypZlecRealiz, dblTakeProfitLimit, strKomunikatBlad)

    End Function
    Private Function ZlecenieIF_OCO(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal dblStopLossAktyw As Double, ByVal intStopLossTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblStopLossLimit As Double, ByVal dblTakeProfitAktyw As Double, ByVal intTakeProfitTypZlecRealiz As enuTypZleceniaRaliz, ByVal dblTakeProfitLimit As Double, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        ' A blank or all-space ID becomes "0" before validation. For example, ModyfikujIF_OCO("
        ' ", ...) is sent with ID 0, direction 0 and no account.
        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.IF_OCO
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' CDec runs before fSendOrder's Try. A Double outside the Decimal range, such as
                ' 1E+30, throws OverflowException straight to the caller instead of being shown in
                ' a message box.
                .PriceLimit = CDec(dblCena)
                .PriceActivation = CDec(dblCenaAktywacji)
                .StopLossLevel = CDec(dblStopLossAktyw)
                .StopLossOrderType = intStopLossTypZlecRealiz
                .StopLossLimit = CDec(dblStopLossLimit)
                .TakeProfitLevel = CDec(dblTakeProfitAktyw)
                .TakeProfitOrderType = intTakeProfitTypZlecRealiz
                .TakeProfitLimit = CDec(dblTakeProfitLimit)
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Sends a DDA order with ID "0". Besides the total amount and price, it takes a package size,
    ''' a delay value and a start date and time.
    ''' </summary>
    Public Function ZlecenieDDA(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intWielkoscPaczki As Integer, ByVal dblCena As Double, ByVal intOpoznienie As Integer, ByVal dtDataCzasPocz As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieDDA("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, intWielkoscPaczki, dblCena, intOpoznienie, dtDataCzasPocz, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' A modification keeps direction 0 and empty account and name but resends the package size,
    ''' price, delay and start time.
    ''' </summary>
    Public Function ModyfikujDDA(ByVal strID As String, intIlosc As Integer, ByVal intWielkoscPaczki As Integer, ByVal dblCena As Double, ByVal intOpoznienie As Integer, ByVal dtDataCzasPocz As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieDDA(strID, CType(0, enuOperacjaCOM), "", "", intIlosc, intWielkoscPaczki, dblCena, intOpoznienie, dtDataCzasPocz, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' No blank-to-"0" step here, so ModyfikujDDA with a blank ID is rejected locally.
    ''' </summary>
    Private Function ZlecenieDDA(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intWielkoscPaczki As Integer, ByVal dblCena As Double, ByVal intOpoznienie As Integer, ByVal dtDataCzasPocz As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.DDA
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' Package size and delay are stored as given, and any range check is left to the
                ' server.
                .PackageAmount = intWielkoscPaczki
                .PriceLimit = CDec(dblCena)
                .DelaySec = intOpoznienie
                ' Only this builder takes DateTimeBegin from the caller. The PKC, LIMIT, PEG,
                ' STOPLOSS, STOPLIMIT and PCR builders stamp Date.Now, and the TS, OCO and IF_OCO
                ' builders leave it unset.
                .DateTimeBegin = dtDataCzasPocz
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Shortest PKC form. It fixes the validity to NA_SESJE and passes the current time as the end
    ''' date, so the caller supplies only direction, account, name and amount.
    ''' </summary>
    Public Function ZleceniePKC(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePKC("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, enuWaznoscZleceniaCOM.NA_SESJE, Date.Now, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' PKC form with an explicit validity and end date. There is no ModyfikujPKC, so this private
    ''' builder is reached only with ID "0".
    ''' </summary>
    Public Function ZleceniePKC(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, ByVal dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePKC("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Private Function ZleceniePKC(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, ByVal dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        ' The blank-ID check cannot trigger from the public PKC overloads, which always pass "0",
        ' but it keeps the builder consistent with the others.
        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.PKC
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' TimeInForce and DateTimeEnd travel together. The caller's end date is sent even
                ' when the validity is NA_SESJE.
                .TimeInForce = intWaznoscZlecenia
                ' The start time is taken when the request is built, not when the server handles
                ' it.
                .DateTimeBegin = Date.Now
                .DateTimeEnd = dtDataKonc
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Sends a LIMIT order with a minimum amount and a displayed amount as well as the price,
    ''' validity and end date.
    ''' </summary>
    Public Function ZlecenieLIMIT(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intIloscMin As Integer, ByVal intIloscWysw As Integer, ByVal dblCena As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieLIMIT("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, intIloscMin, intIloscWysw, dblCena, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Public Function ModyfikujLIMIT(ByVal strID As String, ByVal dblCena As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        ' A LIMIT modification sends 0 for the amount, minimum amount and displayed amount. Only
        ' the price, validity and end date carry the caller's values.
        Return ZlecenieLIMIT(strID, CType(0, enuOperacjaCOM), "", "", 0, 0, 0, dblCena, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Private Function ZlecenieLIMIT(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intIloscMin As Integer, ByVal intIloscWysw As Integer, ByVal dblCena As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.LIMIT
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' Minimum and displayed amounts are stored as given, and the code does not check
                ' them against intIlosc.
                .TransactionAmountMin = intIloscMin
                .TransactionAmountDisplay = intIloscWysw
                .PriceLimit = CDec(dblCena)
                .TimeInForce = intWaznoscZlecenia
                .DateTimeBegin = Date.Now
                .DateTimeEnd = dtDataKonc
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Plain PEG entry point. It passes 0.0 as the price, which ZleceniePEGLimit replaces with a
    ''' caller-supplied limit.
    ''' </summary>
    Public Function ZleceniePEG(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePEG("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, 0.0, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Public Function ZleceniePEGLimit(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblLimit As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePEG("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, dblLimit, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' Modifies only validity and end date, sending price 0.0. The overload below also sends a new
    ''' price.
    ''' </summary>
    Public Function ModyfikujPEG(ByVal strID As String, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePEG(strID, CType(0, enuOperacjaCOM), "", "", 0, 0.0, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Public Function ModyfikujPEG(ByVal strID As String, ByVal dblCena As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePEG(strID, CType(0, enuOperacjaCOM), "", "", 0, dblCena, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    ''' <summary>
    ''' Shared by ZleceniePEG, ZleceniePEGLimit and both ModyfikujPEG overloads. The price field is
    ''' the only thing that separates a plain PEG request from a limited one.
    ''' </summary>
    Private Function ZleceniePEG(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCena As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.PEG
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' A zero price from the plain entry points is converted and sent as 0, not left
                ' unset.
                .PriceLimit = CDec(dblCena)
                .TimeInForce = intWaznoscZlecenia
                .DateTimeBegin = Date.Now
                .DateTimeEnd = dtDataKonc
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Stop-loss order with an activation price only. There is no limit price, which sets it apart
    ''' from ZlecenieSTOPLIMIT.
    ''' </summary>
    Public Function ZlecenieSTOPLOSS(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieSTOPLOSS("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, dblCenaAktywacji, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Public Function ModyfikujSTOPLOSS(ByVal strID As String, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        ' The modification sends amount 0 and changes only the activation price, validity and end
        ' date.
        Return ZlecenieSTOPLOSS(strID, CType(0, enuOperacjaCOM), "", "", 0, dblCenaAktywacji, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Private Function ZlecenieSTOPLOSS(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                ' The type comes from clsOrder.enuOrderType, so its numeric value is defined
                ' outside this file and not in enuTypZleceniaCOM.
                .OrderType = clsOrder.enuOrderType.STOP_LOSS
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                .PriceActivation = CDec(dblCenaAktywacji)
                .TimeInForce = intWaznoscZlecenia
                .DateTimeBegin = Date.Now
                .DateTimeEnd = dtDataKonc
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Stop-limit order that carries both a limit price and an activation price.
    ''' </summary>
    Public Function ZlecenieSTOPLIMIT(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieSTOPLIMIT("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, dblCena, dblCenaAktywacji, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Public Function ModyfikujSTOPLIMIT(ByVal strID As String, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZlecenieSTOPLIMIT(strID, CType(0, enuOperacjaCOM), "", "", 0, dblCena, dblCenaAktywacji, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Private Function ZlecenieSTOPLIMIT(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal dblCena As Double, ByVal dblCenaAktywacji As Double, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                ' Like the STOPLOSS builder, this takes its order type from clsOrder.enuOrderType.
                .OrderType = clsOrder.enuOrderType.STOP_LIMIT
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                .PriceLimit = CDec(dblCena)
                .PriceActivation = CDec(dblCenaAktywacji)
                .TimeInForce = intWaznoscZlecenia
                .DateTimeBegin = Date.Now
                .DateTimeEnd = dtDataKonc
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Shortest PCR form, which defaults to NA_SESJE validity and the current time as the end date,
    ''' as the short PKC overload does. There is no ModyfikujPCR.
    ''' </summary>
    Public Function ZleceniePCR(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intIloscMin As Integer, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePCR("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, intIloscMin, enuWaznoscZleceniaCOM.NA_SESJE, Date.Now, strKomunikatBlad)

    End Function
    Public Function ZleceniePCR(ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intIloscMin As Integer, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Return ZleceniePCR("0", intOperacjaTyp, strRachunekNr, strNazwa, intIlosc, intIloscMin, intWaznoscZlecenia, dtDataKonc, strKomunikatBlad)

    End Function
    Private Function ZleceniePCR(ByVal strID As String, ByVal intOperacjaTyp As enuOperacjaCOM, ByVal strRachunekNr As String, ByVal strNazwa As String, intIlosc As Integer, ByVal intIloscMin As Integer, ByVal intWaznoscZlecenia As enuWaznoscZleceniaCOM, dtDataKonc As Date, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If strID.Trim.Length = 0 Then
            strID = "0"
        End If

        If IsNumeric(strID) Then

            Dim objParams As New IRemoteBTPRO.IRemoteBTPRO.clsOrderParams

            With objParams
                .ID = CLng(strID)
                .OrderType = enuTypZleceniaCOM.PCR
                .Direction = intOperacjaTyp
                .Account = strRachunekNr
                .Name = strNazwa
                .TransactionAmount = intIlosc
                ' The minimum amount is sent, but there is no displayed amount or price, unlike
                ' LIMIT.
                .TransactionAmountMin = intIloscMin
                .TimeInForce = intWaznoscZlecenia
                .DateTimeBegin = Date.Now
                .DateTimeEnd = dtDataKonc
            End With

            blnStatus = fSendOrder(objParams, strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function
    ''' <summary>
    ''' Cancels by ID on the server. There is no blank-to-"0" step and no Try, so a remote failure
    ''' raises an exception instead of returning False.
    ''' </summary>
    Public Function AnulujZlecenie(ByVal strID As String, ByRef strKomunikatBlad As String) As Boolean

        Dim blnStatus As Boolean = False

        If IsNumeric(strID) Then
            blnStatus = objServer.fOrderCancel(CLng(strID), strKomunikatBlad)
        Else
            strKomunikatBlad = "Niepoprawny numer ID zlecenia."
        End If

        Return blnStatus

    End Function

#End Region

#Region " Private functions "

    ''' <summary>
    ''' Builds a new TCP channel on every Polacz. Each call replaces both providers and the channel
    ''' object, so an earlier channel must already have been unregistered by Rozlacz.
    ''' </summary>
    Private Sub fSetChannel()


        objServerProv = New BinaryServerFormatterSinkProvider
        objClientProv = New BinaryClientFormatterSinkProvider

        ' Low sets the deserialization level for messages arriving through this channel's
        ' server-side sink.
        objServerProv.TypeFilterLevel = TypeFilterLevel.Low

        ' Port 0 makes the channel listen on a port chosen by the system when it is registered, so
        ' two instances do not compete for a fixed port.
        connProperties.Item("port") = 0

        ' The client provider formats outgoing calls to the server at port 8000, and the server
        ' provider formats incoming messages on the system-chosen port.
        objChannelTCP = New TcpChannel(connProperties, objClientProv, objServerProv)

    End Sub

#End Region

End Class
