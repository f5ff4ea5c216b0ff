''' <summary>
''' Declares a remote trading contract in which each operation appears twice: as a Function that
''' returns its result, and as an Event with matching parameters where the result slot is ByRef, so
''' a handler can write the answer back into the raiser's variable. Error text travels through a
''' ByRef string in both forms. Orders are described by the nested serializable clsOrderParams,
''' whose ID is the Long key that the cancel and status calls take. The list operations take no
''' arguments and return arrays, with the order and owned-securities lists typed only as Object.
''' </summary>
Public Interface IRemoteBTPRO

    'Order
    Event evtOrder(ByVal OrderParams As clsOrderParams, ByRef strErrorMessage As String, ByRef blnSuccess As Boolean)
    ''' <summary>
    ''' Cancel is keyed by the Long ID alone, the same value held in clsOrderParams.ID; because
    ''' strErrorMessage and blnSuccess are ByRef, whatever a handler assigns to them is visible to
    ''' the raiser once RaiseEvent returns.
    ''' </summary>
    Event evtOrderCancel(ByVal intID As Long, ByRef strErrorMessage As String, ByRef blnSuccess As Boolean)

    ''' <summary>
    ''' OrderParams is passed ByVal but is a reference type, so property changes an implementation
    ''' makes, such as setting ID, are seen through the caller's own object; the Boolean reports
    ''' success and strErrorMessage can carry a reason alongside it.
    ''' </summary>
    Function fNewOrder(ByVal OrderParams As clsOrderParams, ByRef strErrorMessage As String) As Boolean
    Function fOrderCancel(ByVal intID As Long, ByRef strErrorMessage As String) As Boolean

    'OrderStatus
    Event evtGetOrderStatus(ByVal intID As Long, ByRef intStatus As Integer, ByRef strErrorMessage As String)

    ''' <summary>
    ''' Status is a bare Integer with no enumeration in this contract, so the meaning of each code
    ''' is left to the implementation; the event form uses ByRef intStatus because a VB event cannot
    ''' return a value.
    ''' </summary>
    Function fGetOrderStatus(ByVal intID As Long, ByRef strErrorMessage As String) As Integer

    'FreeCash
    Event evtFreeCash(ByVal strAccount As String, ByRef decCash As Decimal, ByRef strErrorMessage As String)

    ''' <summary>
    ''' Cash is queried per account string and returned as Decimal, avoiding the rounding of binary
    ''' floating point for money values.
    ''' </summary>
    Function fFreeCash(ByVal strAccount As String, ByRef strErrorMessage As String) As Decimal

    'SecuritiesAmount
    Event evtSecuritiesAmount(ByVal strName As String, ByRef intAmount As Integer, ByRef strErrorMessage As String)

    ''' <summary>
    ''' Holdings are looked up by security name, not by Isin, so the caller must pass the same name
    ''' text the implementation uses.
    ''' </summary>
    Function fSecuritiesAmount(ByVal strName As String, ByRef strErrorMessage As String) As Integer

    'SecuritiesLockedAmount
    Event evtSecuritiesLockedAmount(ByVal strName As String, ByRef intAmount As Integer, ByRef strErrorMessage As String)

    ''' <summary>
    ''' Same lookup by name as the total amount above; the two counts are separate calls, so nothing
    ''' here makes them a consistent snapshot.
    ''' </summary>
    Function fSecuritiesLockedAmount(ByVal strName As String, ByRef strErrorMessage As String) As Integer

    'SecuritiesList
    Event evtGetSecuritiesList(ByRef arList() As String)

    ''' <summary>
    ''' The event passes the array ByRef, so a handler can replace the whole array reference rather
    ''' than only fill existing slots.
    ''' </summary>
    Function fGetSecuritiesList() As String()

    'OrderList
    Event evtGetOrdersActiveList(ByRef arOrdersActiveList() As Object)

    ''' <summary>
    ''' Elements are untyped Object, so callers must cast each entry to whatever type the
    ''' implementation puts there.
    ''' </summary>
    Function fGetOrdersActiveList() As Object()

    'OwnedSecuritiesList
    Event evtGetOwnedSecuritiesList(ByRef arOwnedSecuritiesList() As Object)

    ''' <summary>
    ''' Same untyped Object array shape as the active orders list.
    ''' </summary>
    Function fGetOwnedSecuritiesList() As Object()

    ''' <summary>
    ''' Marked Serializable so an instance can be copied by serializers that honor the attribute;
    ''' every backing field is a primitive, Decimal, Boolean, String or DateTime, which keeps the
    ''' whole object serializable.
    ''' </summary>
    <Serializable()> _
    Class clsOrderParams
        ' Primary key: filled in when the order is sent and not changed after that
        Private _ID As Long = 0
        Public Property ID As Long
            Set(ByVal Value As Long)
                _ID = Value
            End Set
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' OrderType and Direction are plain Integers with no range checks; any value, including
        ''' negative, is stored as given.
        ''' </summary>
        Private _OrderType As Integer = 0
        Public Property OrderType As Integer
            Set(ByVal Value As Integer)
                _OrderType = Value
            End Set
            Get
                Return _OrderType
            End Get
        End Property

        Private _Direction As Integer = 0
        Public Property Direction As Integer
            Set(ByVal Value As Integer)
                _Direction = Value
            End Set
            Get
                Return _Direction
            End Get
        End Property

        ''' <summary>
        ''' Account, Isin and Name default to empty strings rather than Nothing, so reading them on
        ''' a fresh instance never yields a null reference.
        ''' </summary>
        Private _Account As String = ""
        Public Property Account As String
            Set(ByVal Value As String)
                _Account = Value
            End Set
            Get
                Return _Account
            End Get
        End Property

        Private _Isin As String = ""
        Public Property Isin As String
            Set(ByVal Value As String)
                _Isin = Value
            End Set
            Get
                Return _Isin
            End Get
        End Property

        Private _Name As String = ""
        Public Property Name As String
            Set(ByVal Value As String)
                _Name = Value
            End Set
            Get
                Return _Name
            End Get
        End Property

        ''' <summary>
        ''' TransactionAmount, TransactionAmountMin and TransactionAmountDisplay are stored
        ''' independently; no code here checks, for example, that the minimum does not exceed the
        ''' total.
        ''' </summary>
        Private _TransactionAmount As Integer = 0
        Public Property TransactionAmount As Integer
            Set(ByVal Value As Integer)
                _TransactionAmount = Value
            End Set
            Get
                Return _TransactionAmount
            End Get
        End Property

        Private _TransactionAmountMin As Integer = 0
        Public Property TransactionAmountMin As Integer
            Set(ByVal Value As Integer)
                _TransactionAmountMin = Value
            End Set
            Get
                Return _TransactionAmountMin
            End Get
        End Property

        Private _TransactionAmountDisplay As Integer = 0
        Public Property TransactionAmountDisplay As Integer
            Set(ByVal Value As Integer)
                _TransactionAmountDisplay = Value
            End Set
            Get
                Return _TransactionAmountDisplay
            End Get
        End Property

        Private _PackageAmount As Integer = 0
        Public Property PackageAmount As Integer
            Set(ByVal Value As Integer)
                _PackageAmount = Value
            End Set
            Get
                Return _PackageAmount
            End Get
        End Property

        ''' <summary>
        ''' PriceLimit and PriceActivation default to 0 and accept any Decimal without validation.
        ''' </summary>
        Private _PriceLimit As Decimal = 0
        Public Property PriceLimit As Decimal
            Set(ByVal Value As Decimal)
                _PriceLimit = Value
            End Set
            Get
                Return _PriceLimit
            End Get
        End Property

        Private _PriceActivation As Decimal = 0
        Public Property PriceActivation As Decimal
            Set(ByVal Value As Decimal)
                _PriceActivation = Value
            End Set
            Get
                Return _PriceActivation
            End Get
        End Property

        Private _TrailingStopAlgorithm As Integer = 0
        Public Property TrailingStopAlgorithm As Integer
            Set(ByVal Value As Integer)
                _TrailingStopAlgorithm = Value
            End Set
            Get
                Return _TrailingStopAlgorithm
            End Get
        End Property

        ''' <summary>
        ''' Stop-loss settings form a group of four fields: level, the AsPKC flag, order type and
        ''' limit, mirrored by the take-profit group below.
        ''' </summary>
        Private _StopLossLevel As Decimal = 0
        Public Property StopLossLevel As Decimal
            Set(ByVal Value As Decimal)
                _StopLossLevel = Value
            End Set
            Get
                Return _StopLossLevel
            End Get
        End Property

        Private _StopLossAsPKC As Boolean = False
        Public Property StopLossAsPKC As Boolean
            Set(ByVal Value As Boolean)
                _StopLossAsPKC = Value
            End Set
            Get
                Return _StopLossAsPKC
            End Get
        End Property

        Private _StopLossOrderType As Integer = 0
        Public Property StopLossOrderType As Integer
            Set(ByVal Value As Integer)
                _StopLossOrderType = Value
            End Set
            Get
                Return _StopLossOrderType
            End Get
        End Property

        Private _StopLossLimit As Decimal = 0
        Public Property StopLossLimit As Decimal
            Set(ByVal Value As Decimal)
                _StopLossLimit = Value
            End Set
            Get
                Return _StopLossLimit
            End Get
        End Property

        ''' <summary>
        ''' Take-profit group with the same shape and defaults as the stop-loss group: Decimal level
        ''' and limit at 0, flag False, order type 0.
        ''' </summary>
        Private _TakeProfitLevel As Decimal = 0
        Public Property TakeProfitLevel As Decimal
            Set(ByVal Value As Decimal)
                _TakeProfitLevel = Value
            End Set
            Get
                Return _TakeProfitLevel
            End Get
        End Property

        Private _TakeProfitAsPKC As Boolean = False
        Public Property TakeProfitAsPKC As Boolean
            Set(ByVal Value As Boolean)
                _TakeProfitAsPKC = Value
            End Set
            Get
                Return _TakeProfitAsPKC
            End Get
        End Property

        Private _TakeProfitOrderType As Integer = 0
        Public Property TakeProfitOrderType As Integer
            Set(ByVal Value As Integer)
                _TakeProfitOrderType = Value
            End Set
            Get
                Return _TakeProfitOrderType
            End Get
        End Property

        Private _TakeProfitLimit As Decimal = 0
        Public Property TakeProfitLimit As Decimal
            Set(ByVal Value As Decimal)
                _TakeProfitLimit = Value
            End Set
            Get
                Return _TakeProfitLimit
            End Get
        End Property

        ''' <summary>
        ''' DelaySec and TimeInForce are Integers defaulting to 0 with no range checks.
        ''' </summary>
        Private _DelaySec As Integer = 0
        Public Property DelaySec As Integer
            Set(ByVal Value As Integer)
                _DelaySec = Value
            End Set
            Get
                Return _DelaySec
            End Get
        End Property

        Private _TimeInForce As Integer = 0
        Public Property TimeInForce As Integer
            Set(ByVal Value As Integer)
                _TimeInForce = Value
            End Set
            Get
                Return _TimeInForce
            End Get
        End Property

        ''' <summary>
        ''' Now is evaluated when the instance is constructed, giving local time; deserialization
        ''' restores the stored field value instead of taking a fresh Now.
        ''' </summary>
        Private _DateTimeBegin As DateTime = Now
        Public Property DateTimeBegin As DateTime
            Set(ByVal Value As DateTime)
                _DateTimeBegin = Value
            End Set
            Get
                Return _DateTimeBegin
            End Get
        End Property

        ''' <summary>
        ''' Initialized by its own separate call to Now, so on a new instance it equals or follows
        ''' DateTimeBegin by a few ticks rather than marking a later end.
        ''' </summary>
        Private _DateTimeEnd As DateTime = Now
        Public Property DateTimeEnd As DateTime
            Set(ByVal Value As DateTime)
                _DateTimeEnd = Value
            End Set
            Get
                Return _DateTimeEnd
            End Get
        End Property

    End Class

End Interface
