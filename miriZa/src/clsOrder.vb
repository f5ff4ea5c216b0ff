''' <summary>
''' Holds one order's parameters, saves them to and loads them from a base64-wrapped XML file, and
''' watches prices for the order types managed locally: trailing stop, OCO, IF_OCO and DDA slices.
''' Prices arrive through fPriceChanged, which dispatches by pOrderType to one private routine; that
''' routine may build a child clsOrder and hand it to the evtOrderSend handler, which reports back
''' whether it executed. After a send or a stop move the order saves itself with fXMLSave and raises
''' evtUpdateOrderParams. Broker order reports are copied in through fFillOrder, which also sets the
''' archive state from the report's state codes via fGetState. The _pOrderSending flag stops a
''' second send from starting while one is in progress, and pExecutionConditions gates sending.
''' </summary>
Friend Class clsOrder
    Implements ICloneable

#Region "Private Declarations"

    ''' <summary>
    ''' Tag names for the saved XML. fXMLLoad upper-cases and trims each child element name before
    ''' comparing it with these, so the constants must stay upper case or no tag will match.
    ''' </summary>
    Private Const _mstrXMLRootTag As String = "TRANSACTION"
    Private Const _mstrXMLIdTag As String = "ID"
    Private Const _mstrXMLISINTag As String = "ISIN"
    Private Const _mstrXMLSymbolTag As String = "SYMBOL"
    Private Const _mstrXMLNameTag As String = "SEC_NAME"
    Private Const _mstrXMLAccountTag As String = "ACCOUNT"
    Private Const _mstrXMLOrderTypeTag As String = "ORDER_TYPE"
    Private Const _mstrXMLDirectionTag As String = "DIRECTION"
    Private Const _mstrXMLTSAlgTag As String = "TS_ALGORITHM"
    Private Const _mstrXMLTSDistanceTag As String = "TS_DISTANCE"
    Private Const _mstrXMLCurrentHighTag As String = "CURRENT_HIGH"
    Private Const _mstrXMLCurrentLowTag As String = "CURRENT_LOW"
    Private Const _mstrXMLStopLossLevelTag As String = "STOPLOSS_LVL"
    Private Const _mstrXMLTakeProfitLevelTag As String = "TAKEPROFIT_LVL"
    Private Const _mstrXMLTPasPKCTag As String = "TAKEPROFIT_AS_PKC"
    Private Const _mstrXMLTPOrderTypeTag As String = "TP_ORDERTYPE"
    Private Const _mstrXMLSLasPKCTag As String = "STOPLOSS_AS_PKC"
    Private Const _mstrXMLSLOrderTypeTag As String = "STOPLOSS_ORDERTYPE"
    Private Const _mstrXMLTPLimitTag As String = "TAKEPROFIT_LIMIT"
    Private Const _mstrXMLSLLimitTag As String = "STOPLOSS_LIMIT"
    Private Const _mstrXMLPriceLimitTag As String = "PRICE_LIMIT"
    Private Const _mstrXMLPriceActivationTag As String = "PRICE_ACTIVATION"
    Private Const _mstrXMLTransAmountTag As String = "TRANS_AMOUNT"
    Private Const _mstrXMLAmountRestTag As String = "AMOUNT_REST"
    Private Const _mstrXMLPackageAmountTag As String = "PACKAGE_AMOUNT"
    Private Const _mstrXMLDelayTag As String = "DELAY"
    Private Const _mstrXMLTimeInForceTag As String = "TIME_IN_FORCE"
    Private Const _mstrXMLDateTimeBeginTag As String = "DATETIME_BEGIN"
    Private Const _mstrXMLDateTimeEndTag As String = "DATETIME_END"
    Private Const _mstrXMLArchiveTag As String = "ARCHIVE"
    Private Const _mstrXMLCreationTimeTag As String = "CREATION_TIME"
    Private Const _mstrXMLExecutionTimeTag As String = "EXECUTION_TIME"
    Private Const _mstrXMLCurrentPriceTag As String = "CURRENT_PRICE"
    Private Const _mstrXMLExecutionConditionTag As String = "EXECUTION_CONDITIONS"

#End Region

#Region "Types"

    ''' <summary>Event triggered to update order parameters on GUI</summary>
    ''' <param name="Order">clsOrder with updated parameters</param>
    Friend Event evtUpdateOrderParams(ByRef Order As clsOrder)
    ''' <summary>Event triggered to send Order</summary>
    ''' <param name="Order">clsOrder with order parameters</param>
    ''' <param name="blnExecuted">Order execution status. Need to be set from event handler</param>
    Friend Event evtOrderSend(ByVal Order As clsOrder, ByRef blnExecuted As Boolean)
    ''' <summary>
    ''' Lets a handler report an amount for the given ISIN and account through the ByRef
    ''' intOrderAmount, which starts at 0 in both callers.
    ''' </summary>
    Friend Event evtGetOrderAmount(ByVal strIsin As String, ByVal strAccount As String, ByRef intOrderAmount As Integer)
    ''' <summary>
    ''' Raised only by fGetConditionElementValue, which passes on the request that
    ''' pExecutionConditions raises, so a handler attached here supplies the values that
    ''' fCheckCondition needs.
    ''' </summary>
    Friend Event evtGetConditionElementValue(ElementType As clsOrderCondition.enuConditionDependency, strElementName As String, QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)

    ''' <summary>
    ''' Saved to file as its integer and read back with CInt. fFillOrder also casts the report's
    ''' side with CInt, so these numbers must match that side numbering.
    ''' </summary>
    Friend Enum enuTransactionDirection
        T_LONG = 1
        T_SHORT = 2
    End Enum
    ''' <summary>
    ''' Values below 100 are the types that fFillOrder maps from report codes. TRAILING_STOP, OCO,
    ''' IF_OCO and DDA are the types fPriceChanged acts on. Saved as integers, so renumbering would
    ''' change the meaning of existing files.
    ''' </summary>
    Friend Enum enuOrderType
        UNKNOWN = 0
        PKC = 1
        LIMIT = 2
        STOP_LOSS = 3
        STOP_LIMIT = 4
        PCR = 5
        PCRO = 6
        PEG = 7
        TRAILING_STOP = 100
        OCO = 101
        IF_OCO = 102
        DDA = 103
    End Enum
    ''' <summary>
    ''' Saved as its integer. fFillOrder maps the report's text codes onto these, and any code it
    ''' does not know becomes ONE_DAY.
    ''' </summary>
    Friend Enum enuTimeInForce
        ONE_DAY = 0
        EXECUTE_AND_CANCEL = 3
        EXECUTE_OR_CANCEL = 4
        RANGE = 6
        VALID_FOR_AUCTION = 100
        GOOD_TILL_TIME = 110
        VALID_FOR_CLOSING = 120
    End Enum
    ''' <summary>
    ''' NOT_ARCHIVE keeps the file in the active folder. Either other value sends fXMLSave to the
    ''' archive folder and stops every price routine from acting.
    ''' </summary>
    Friend Enum enuArchiveReason
        NOT_ARCHIVE = 0
        EXECUTED = 1
        CANCELLED = 2
    End Enum
    Friend Enum enuTrailingStopAlgorithm
        ''' <summary>
        ''' Trailing limit at average distance from highest last price
        ''' </summary>
        LIQUID = 0
        ''' <summary>
        ''' Trailing limit move down/up as soon as validate new High/Low
        ''' </summary>
        BOUNCE = 1
    End Enum

#End Region

#Region "Public Declarations"

    ''' <summary>
    ''' Used as the file name. Zero means not yet assigned: fXMLSave then fills it from the current
    ''' tick count, and fFillOrder sets it from the report's OrdID2.
    ''' </summary>
    Friend ID As Long = 0
    Friend pOrdId As String = "", pOrdID2 As String = "", pSymbol As String = "", pName As String = "", pIsin As String = "", pAccount As String = ""
    Friend pOrderType As enuOrderType = enuOrderType.UNKNOWN
    Friend pDirection As enuTransactionDirection = enuTransactionDirection.T_LONG
    Friend pTrailingStopAlgorithm As enuTrailingStopAlgorithm = enuTrailingStopAlgorithm.LIQUID
    ''' <summary>
    ''' A distance of 0 means not yet computed, and fTrailingStop derives it from the first price.
    ''' pCurrentHigh and pCurrentLow hold the extremes seen by the LIQUID algorithm, and 0 stands
    ''' for none seen yet.
    ''' </summary>
    Friend pTrailingStopDistance, pCurrentHigh, pCurrentLow As Decimal
    Friend pStopLossLevel, pTakeProfitLevel As Decimal
    ''' <summary>
    ''' Read only in fXMLLoad, to choose the take-profit order type when a file has no TP_ORDERTYPE
    ''' tag. pSLasPKC plays the same part for the stop-loss type.
    ''' </summary>
    Friend pTPasPKC As Boolean = False
    Private tpOrderType As enuOrderType = enuOrderType.UNKNOWN
    Friend pSLasPKC As Boolean = False
    Private slOrderType As enuOrderType = enuOrderType.UNKNOWN
    ''' <summary>
    ''' pTPLimit and pSLLimit are the limit prices for the closing order when the matching order
    ''' type is LIMIT. pPriceLimit and pPriceActivation are the IF_OCO entry triggers, and
    ''' pPriceLimit is also the limit price for each DDA slice.
    ''' </summary>
    Friend pTPLimit, pSLLimit, pPriceLimit, pPriceActivation As Decimal
    ''' <summary>
    ''' pTransactionAmount is the full size and pAmountRest what DDA still has to send. The minimum
    ''' and display amounts are filled only from order reports and are never saved.
    ''' </summary>
    Friend pTransactionAmount, pTransactionAmountMin, pTransactionAmountDisplay, pPackageAmount, pAmountRest As Integer
    ''' <summary>
    ''' Seconds that DDA waits after an executed slice before the next one.
    ''' </summary>
    Friend pTimeDelaySeconds As Integer = 0
    Friend pTimeInForce As enuTimeInForce = enuTimeInForce.ONE_DAY
    ''' <summary>
    ''' For DDA, pDateTimeEnd is the moment after which the next slice may go, and each executed
    ''' slice moves it forward.
    ''' </summary>
    Friend pDateTimeBegin As Date = Date.Today, pDateTimeEnd As Date = Date.Today
    ''' <summary>
    ''' Declared WithEvents so that the conditions' evtGetConditionElementValue reaches
    ''' fGetConditionElementValue.
    ''' </summary>
    Friend WithEvents pExecutionConditions As New clsOrderConditions

#End Region

#Region "Private Declarations"

    Private _pArchive As enuArchiveReason = enuArchiveReason.NOT_ARCHIVE
    ''' <summary>
    ''' True while a child order is being handed to evtOrderSend. Every sending routine checks it
    ''' first and clears it in a Finally block, so a failed send cannot leave it set.
    ''' </summary>
    Private _pOrderSending As Boolean = False
    ''' <summary>
    ''' Last price seen by fPriceChanged or set by fSetExecuted. fXMLLoad restores it only for
    ''' archived orders.
    ''' </summary>
    Private _pCurrentPrice As Decimal = 0
    ''' <summary>
    ''' The placeholder year marks a time not yet set. fXMLSave replaces the creation time with the
    ''' current time while its year is still 1900.
    ''' </summary>
    Private _pExecutionTime As Date = #1/1/1900#
    Private _pCreationTime As Date = #1/1/1900#

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Closing order type used by fOneCancelOther when the take-profit side fires. LIMIT, PKC and
    ''' PCR are the only values acted on.
    ''' </summary>
    Friend Property pTPOrderType As enuOrderType
        Get
            Return tpOrderType
        End Get
        Set(value As enuOrderType)
            tpOrderType = value
        End Set
    End Property

    ''' <summary>
    ''' Closing order type used by fTrailingStop and by the stop-loss side of fOneCancelOther.
    ''' LIMIT, PKC and PCR are the only values acted on.
    ''' </summary>
    Friend Property pSLOrderType As enuOrderType
        Get
            Return slOrderType
        End Get
        Set(value As enuOrderType)
            slOrderType = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only from outside. Only fCancel, fSetState, fXMLLoad and the private sending routines
    ''' change it.
    ''' </summary>
    Friend ReadOnly Property pArchive As enuArchiveReason
        Get
            Return _pArchive
        End Get
    End Property

    Friend ReadOnly Property pCurrentPrice As Decimal
        Get
            Return _pCurrentPrice
        End Get
    End Property

    Friend ReadOnly Property pExecutionTime As Date
        Get
            Return _pExecutionTime
        End Get
    End Property

    Friend Property pCreationTime As Date
        Get
            Return _pCreationTime
        End Get
        Set(value As Date)
            _pCreationTime = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Leaves every field at its declared default. fXMLLoad and fFillOrder use this form before
    ''' filling the order.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Sets only identity, type and direction. Prices and amounts stay 0 until they are set
    ''' directly.
    ''' </summary>
    Public Sub New(ByVal strSymbol As String, ByVal strName As String,
                   ByVal intOrderType As enuOrderType, ByVal intDirection As enuTransactionDirection)
        pSymbol = strSymbol
        pName = strName
        pOrderType = intOrderType
        pDirection = intDirection
    End Sub

    ''' <summary>
    ''' Same as the form above, plus the limit price.
    ''' </summary>
    Public Sub New(ByVal strSymbol As String, ByVal strName As String, ByVal intOrderType As enuOrderType,
                  ByVal intDirection As enuTransactionDirection, ByVal decPrice As Decimal)
        pSymbol = strSymbol
        pName = strName
        pOrderType = intOrderType
        pDirection = intDirection
        pPriceLimit = decPrice
    End Sub

    ''' <summary>
    ''' Form for a trailing stop. The distance stays 0, so fTrailingStop computes it from the first
    ''' price it sees.
    ''' </summary>
    Public Sub New(ByVal strSymbol As String, ByVal strName As String, ByVal intOrderType As enuOrderType,
                   ByVal intDirection As enuTransactionDirection, ByVal intTrailingStopAlg As enuTrailingStopAlgorithm,
                   ByVal decStopLoss As Decimal, ByVal intTransactionAmount As Integer)
        pSymbol = strSymbol
        pName = strName
        pOrderType = intOrderType
        pDirection = intDirection
        pTrailingStopAlgorithm = intTrailingStopAlg
        pStopLossLevel = decStopLoss
        pTransactionAmount = intTransactionAmount
    End Sub

    ''' <summary>
    ''' Form for DDA slicing. It does not set pAmountRest, and until that is set each slice is
    ''' Math.Min(package, 0) = 0 and nothing is sent.
    ''' </summary>
    Public Sub New(ByVal strSymbol As String, ByVal strName As String, ByVal intOrderType As enuOrderType,
                   ByVal intDirection As enuTransactionDirection, ByVal intTransAmount As Integer,
                   ByVal intPackageAmount As Integer, ByVal intTimeDelaySec As Integer, ByVal dtDateTimeBegin As Date)
        pSymbol = strSymbol
        pName = strName
        pOrderType = intOrderType
        pDirection = intDirection
        pTransactionAmount = intTransAmount
        pPackageAmount = intPackageAmount
        pTimeDelaySeconds = intTimeDelaySec
        pDateTimeBegin = dtDateTimeBegin
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Reads the whole file, base64-decodes it to UTF-8 XML, and copies each known child of the
    ''' first TRANSACTION element into the matching field. Unknown tags are skipped, and a repeated
    ''' tag leaves the value of its last occurrence. It returns True whenever it finishes. A missing
    ''' file, invalid base64 or non-numeric integer text raises an exception, and fields read before
    ''' the failing tag keep their new values.
    ''' </summary>
    Friend Function fXMLLoad(ByVal strFilePath As String) As Boolean

        Dim blnTPTypeRead, blnSLTypeRead As Boolean
        blnTPTypeRead = False
        blnSLTypeRead = False

        Dim lngLoop As Integer = 0

        ' The file is read completely and closed before any parsing, so a parse failure never
        ' leaves it open.
        Dim itemStream As New IO.FileStream(strFilePath, IO.FileMode.Open, IO.FileAccess.Read)
        Dim itemStreamR As New IO.StreamReader(itemStream)
        itemStreamR.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        Dim strTemp As String
        strTemp = itemStreamR.ReadToEnd()
        itemStreamR.Close()
        itemStream.Close()
        itemStream = Nothing

        Dim objXML As clsXML = New clsXML(_mstrXMLRootTag)
        objXML.XmlResolver = Nothing
        ' Files are base64 text that decodes to UTF-8 XML with a TRANSACTION root.
        objXML.LoadXml(System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(strTemp)))
        Dim xmlNodes As Xml.XmlNodeList = objXML.GetElementsByTagName(_mstrXMLRootTag)

        ' With no TRANSACTION element, no field changes, the type fallbacks below are skipped, and
        ' the result is still True.
        If xmlNodes.Count > 0 Then
            Dim elmItem As Xml.XmlElement = xmlNodes.Item(0)
            For lngLoop = 0 To (elmItem.ChildNodes.Count - 1)
                ' Upper-casing and trimming lets tag names in any case match the constants.
                Select Case elmItem.ChildNodes.Item(lngLoop).Name.ToUpper.Trim
                    Case _mstrXMLIdTag
                        ' CLng raises on text that is not numeric, which ends the load.
                        Me.ID = CLng(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLISINTag
                        pIsin = elmItem.ChildNodes.Item(lngLoop).InnerText
                    Case _mstrXMLSymbolTag
                        pSymbol = elmItem.ChildNodes.Item(lngLoop).InnerText
                    Case _mstrXMLNameTag
                        pName = elmItem.ChildNodes.Item(lngLoop).InnerText
                    Case _mstrXMLAccountTag
                        pAccount = elmItem.ChildNodes.Item(lngLoop).InnerText
                    Case _mstrXMLOrderTypeTag
                        ' CInt stores the number in the enum without checking it, so an unknown
                        ' number is kept as it is rather than rejected.
                        pOrderType = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLDirectionTag
                        pDirection = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLTSAlgTag
                        pTrailingStopAlgorithm = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLTSDistanceTag
                        ' Decimals are written with the current culture's ToString. When the
                        ' current culture rejects the text (no thousands separator is taken), for
                        ' example when the file was written under another decimal separator,
                        ' clsTools.fStringToDecimal is tried.
                        Try
                            pTrailingStopDistance = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pTrailingStopDistance = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLCurrentHighTag
                        Try
                            pCurrentHigh = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pCurrentHigh = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLCurrentLowTag
                        Try
                            pCurrentLow = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pCurrentLow = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try

                    Case _mstrXMLStopLossLevelTag
                        Try
                            pStopLossLevel = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pStopLossLevel = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLTakeProfitLevelTag
                        Try
                            pTakeProfitLevel = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pTakeProfitLevel = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLTPasPKCTag
                        ' Only the text "true", in any case and with surrounding spaces, counts as
                        ' True. Anything else gives False.
                        pTPasPKC = (elmItem.ChildNodes.Item(lngLoop).InnerText.ToUpper.Trim = "TRUE")
                    Case _mstrXMLSLasPKCTag
                        pSLasPKC = (elmItem.ChildNodes.Item(lngLoop).InnerText.ToUpper.Trim = "TRUE")
                    Case _mstrXMLTPOrderTypeTag
                        Me.pTPOrderType = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        ' Marks that the file held an explicit type, so the PKC-flag fallback
                        ' after the loop is skipped.
                        blnTPTypeRead = True
                    Case _mstrXMLSLOrderTypeTag
                        Me.pSLOrderType = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        blnSLTypeRead = True
                    Case _mstrXMLSLLimitTag
                        Try
                            pSLLimit = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pSLLimit = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLTPLimitTag
                        Try
                            pTPLimit = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pTPLimit = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLPriceLimitTag
                        Try
                            pPriceLimit = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pPriceLimit = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLPriceActivationTag
                        Try
                            pPriceActivation = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            pPriceActivation = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End Try
                    Case _mstrXMLTransAmountTag
                        pTransactionAmount = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLAmountRestTag
                        Me.pAmountRest = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLPackageAmountTag
                        pPackageAmount = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLDelayTag
                        pTimeDelaySeconds = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLTimeInForceTag
                        pTimeInForce = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLDateTimeBeginTag
                        ' Date.TryParse uses the current culture and fills pDateTimeBegin
                        ' directly. On failure the placeholder date replaces whatever it wrote.
                        If Not Date.TryParse(elmItem.ChildNodes.Item(lngLoop).InnerText, pDateTimeBegin) Then
                            pDateTimeBegin = #1/1/1900#
                        End If
                    Case _mstrXMLDateTimeEndTag
                        If Not Date.TryParse(elmItem.ChildNodes.Item(lngLoop).InnerText, pDateTimeEnd) Then
                            ' A far-future end on failed parsing means fPacketTransaction, which
                            ' waits until the end has passed, does not send for this order.
                            pDateTimeEnd = #12/31/2199 11:59:59 PM#
                        End If
                    Case _mstrXMLArchiveTag
                        _pArchive = CInt(elmItem.ChildNodes.Item(lngLoop).InnerText)
                    Case _mstrXMLCreationTimeTag
                        ' Falls back to clsTools.fStringToDate when the current culture cannot
                        ' read the text.
                        If Not Date.TryParse(elmItem.ChildNodes.Item(lngLoop).InnerText, _pCreationTime) Then
                            _pCreationTime = clsTools.fStringToDate(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End If
                    Case _mstrXMLExecutionTimeTag
                        If Not Date.TryParse(elmItem.ChildNodes.Item(lngLoop).InnerText, _pExecutionTime) Then
                            _pExecutionTime = clsTools.fStringToDate(elmItem.ChildNodes.Item(lngLoop).InnerText)
                        End If
                    Case _mstrXMLCurrentPriceTag
                        ' This depends on ARCHIVE coming earlier in the file, because _pArchive
                        ' must already be loaded. fXMLSave writes ARCHIVE before CURRENT_PRICE.
                        ' For an active order the saved price is ignored and stays 0 until the
                        ' next price change.
                        If Not Me.pArchive = enuArchiveReason.NOT_ARCHIVE Then
                            Try
                                _pCurrentPrice = Decimal.Parse(elmItem.ChildNodes.Item(lngLoop).InnerText, Globalization.NumberStyles.Float)
                            Catch ex As Exception
                                _pCurrentPrice = clsTools.fStringToDecimal(elmItem.ChildNodes.Item(lngLoop).InnerText)
                            End Try
                        End If
                    Case _mstrXMLExecutionConditionTag
                        Dim strConditions As String = elmItem.ChildNodes.Item(lngLoop).InnerText
                        ' Text with no "<" is taken as base64 and decoded as ASCII. Text
                        ' containing "<" is passed to the conditions as it stands.
                        If Not strConditions.IndexOf("<") <> -1 Then
                            strConditions = System.Text.Encoding.ASCII.GetString(Convert.FromBase64String(strConditions))
                        End If
                        pExecutionConditions.fXMLLoad(strConditions)
                End Select
            Next lngLoop

            ' The fallbacks run after the loop, so the result does not depend on whether the PKC
            ' flag tag comes before or after the type tag. For example, a file with
            ' TAKEPROFIT_AS_PKC "True" and no TP_ORDERTYPE gives PKC.
            If Not blnTPTypeRead Then
                If pTPasPKC Then
                    pTPOrderType = enuOrderType.PKC
                Else
                    pTPOrderType = enuOrderType.LIMIT
                End If
            End If
            If Not blnSLTypeRead Then
                If pSLasPKC Then
                    pSLOrderType = enuOrderType.PKC
                Else
                    pSLOrderType = enuOrderType.LIMIT
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Gives the order an ID and a creation time if it lacks them, writes every field as XML under
    ''' TRANSACTION, and stores the UTF-8 bytes base64-encoded in the active or archive folder
    ''' according to _pArchive. It returns True whenever it finishes, and file errors raise
    ''' exceptions.
    ''' </summary>
    Friend Function fXMLSave() As Boolean

        ' Date.Now.Ticks becomes the ID and so the file name. Because fXMLSave is the method that
        ' assigns it, an order that was never saved still has ID 0.
        If Me.ID = 0 Then
            Me.ID = Date.Now.Ticks
        End If
        Dim objXML As New clsXML(_mstrXMLRootTag)
        objXML.fAddChildElement(_mstrXMLIdTag, Me.ID.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLISINTag, pIsin, Nothing)
        objXML.fAddChildElement(_mstrXMLSymbolTag, pSymbol, Nothing)
        objXML.fAddChildElement(_mstrXMLNameTag, pName, Nothing)
        objXML.fAddChildElement(_mstrXMLAccountTag, pAccount, Nothing)
        objXML.fAddChildElement(_mstrXMLOrderTypeTag, pOrderType, Nothing)
        objXML.fAddChildElement(_mstrXMLDirectionTag, pDirection, Nothing)
        objXML.fAddChildElement(_mstrXMLTSAlgTag, pTrailingStopAlgorithm, Nothing)
        objXML.fAddChildElement(_mstrXMLTSDistanceTag, pTrailingStopDistance.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLCurrentHighTag, pCurrentHigh.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLCurrentLowTag, pCurrentLow.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLStopLossLevelTag, pStopLossLevel.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLTakeProfitLevelTag, pTakeProfitLevel.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLTPasPKCTag, pTPasPKC.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLTPOrderTypeTag, pTPOrderType, Nothing)
        objXML.fAddChildElement(_mstrXMLSLOrderTypeTag, pSLOrderType, Nothing)
        objXML.fAddChildElement(_mstrXMLSLasPKCTag, pSLasPKC.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLSLLimitTag, pSLLimit.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLTPLimitTag, pTPLimit.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLPriceLimitTag, pPriceLimit.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLPriceActivationTag, pPriceActivation.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLTransAmountTag, pTransactionAmount.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLAmountRestTag, pAmountRest.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLPackageAmountTag, pPackageAmount.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLDelayTag, pTimeDelaySeconds.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLTimeInForceTag, pTimeInForce, Nothing)
        ' Dates are written with a fixed pattern, but fXMLLoad reads them with culture-dependent
        ' Date.TryParse and falls back to clsTools.fStringToDate when that fails.
        objXML.fAddChildElement(_mstrXMLDateTimeBeginTag, Format(pDateTimeBegin, "yyyy-MM-dd HH:mm:ss"), Nothing)
        objXML.fAddChildElement(_mstrXMLDateTimeEndTag, Format(pDateTimeEnd, "yyyy-MM-dd HH:mm:ss"), Nothing)
        objXML.fAddChildElement(_mstrXMLArchiveTag, pArchive, Nothing)
        ' The year-1900 placeholder means the creation time was never set, so the first save
        ' stamps the current time.
        If pCreationTime.Year = 1900 Then _pCreationTime = Date.Now
        objXML.fAddChildElement(_mstrXMLCreationTimeTag, Format(_pCreationTime, "yyyy-MM-dd HH:mm:ss"), Nothing)
        objXML.fAddChildElement(_mstrXMLExecutionTimeTag, Format(_pExecutionTime, "yyyy-MM-dd HH:mm:ss"), Nothing)
        objXML.fAddChildElement(_mstrXMLCurrentPriceTag, _pCurrentPrice.ToString, Nothing)
        objXML.fAddChildElement(_mstrXMLExecutionConditionTag, pExecutionConditions.fXMLSave(), Nothing)

        ' FileMode.Create overwrites an existing file of the same ID, so each save replaces the
        ' previous contents in that folder.
        Dim itemStream As New IO.FileStream(IIf(_pArchive = enuArchiveReason.NOT_ARCHIVE, clsConfig.strTransactionsActivePath, clsConfig.strTransactionsArchivePath) & "\" & Me.ID.ToString & ".xml",
                                            IO.FileMode.Create, IO.FileAccess.Write)
        Dim itemStreamW As New IO.StreamWriter(itemStream)
        itemStreamW.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        ' The file holds base64 of the XML as UTF-8 bytes, so an account or security name with
        ' Polish letters reads back as written.
        itemStreamW.Write(Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(objXML.fToXMLString)))
        itemStreamW.Close()
        itemStream.Close()
        objXML = Nothing
        itemStream = Nothing
        ' Once archived, the copy in the active folder is deleted, so the order ends up in just
        ' one folder. A save after fCancel or after execution moves it this way.
        If Not _pArchive = enuArchiveReason.NOT_ARCHIVE Then
            If IO.File.Exists(clsConfig.strTransactionsActivePath & "\" & Me.ID.ToString & ".xml") Then
                IO.File.Delete(clsConfig.strTransactionsActivePath & "\" & Me.ID.ToString & ".xml")
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Records the price and then lets the routine for this order type react. Types not listed only
    ''' have their current price updated. DDA ignores the price and depends on time and the amount
    ''' still open.
    ''' </summary>
    Friend Sub fPriceChanged(ByVal decCurrentPrice As Decimal)
        _pCurrentPrice = decCurrentPrice
        Select Case pOrderType
            Case enuOrderType.TRAILING_STOP
                fTrailingStop(decCurrentPrice)
            Case enuOrderType.OCO
                fOneCancelOther(decCurrentPrice)
            Case enuOrderType.IF_OCO
                fOneCancelOtherWithCondition(decCurrentPrice)
            Case enuOrderType.DDA
                fPacketTransaction()
        End Select
    End Sub

    ''' <summary>
    ''' Marks the order cancelled and stamps the time, but writes nothing. A later fXMLSave moves
    ''' the file to the archive folder.
    ''' </summary>
    Friend Function fCancel() As Boolean
        _pExecutionTime = Date.Now
        _pArchive = enuArchiveReason.CANCELLED
        Return True
    End Function

    ''' <summary>
    ''' Records the fill price and time only. The archive state is left as it is and is set
    ''' separately through fSetState.
    ''' </summary>
    Friend Function fSetExecuted(ByVal decPrice As Decimal, ByVal dtExecutionTime As Date) As Boolean

        _pCurrentPrice = decPrice
        _pExecutionTime = dtExecutionTime

        Return True

    End Function

    ''' <summary>
    ''' Always returns True. The archive state comes entirely from fGetState.
    ''' </summary>
    Friend Function fSetState(ByVal intNolState As Integer, ByVal intExecTyp As Integer) As Boolean
        _pArchive = fGetState(intNolState, intExecTyp)
        Return True
    End Function
    ''' <summary>
    ''' Turns a report state code and an execution-type code into an archive reason. Codes with
    ''' empty cases and unknown codes keep NOT_ARCHIVE. Execution type 70 then overrides the result:
    ''' state 49 gives NOT_ARCHIVE, anything else gives EXECUTED. For example, (49, 0) gives
    ''' NOT_ARCHIVE, (49, 5) gives EXECUTED, and (52, 70) gives EXECUTED even though 52 alone means
    ''' CANCELLED.
    ''' </summary>
    Friend Shared Function fGetState(ByVal intNolState As Integer, ByVal intExecTyp As Integer) As enuArchiveReason
        Dim intState As enuArchiveReason = enuArchiveReason.NOT_ARCHIVE
        Select Case intNolState
            Case 48 'NOT_ARCHIVED
                intState = enuArchiveReason.NOT_ARCHIVE
            Case 50  'EXECUTED
                intState = enuArchiveReason.EXECUTED
            Case 49  'PARTIALLY_EXECUTED
                If intExecTyp = 0 Then
                    intState = enuArchiveReason.NOT_ARCHIVE
                Else
                    intState = enuArchiveReason.EXECUTED
                End If
            Case 51  'WAITING_ANSWER
            Case 52, 54, 56, 67  'CANCELLED, OUT_OF_BOOK, REPLACED, UNAPPROVED
                intState = enuArchiveReason.CANCELLED
            Case 53  'EXECUTED_PROCESSED
            Case 55  'CANCELLED_PROCESSED
            Case Else
        End Select

        ' This runs after the Select, so with execution type 70 it takes precedence over every
        ' state mapping above.
        If intExecTyp = 70 Then
            If intNolState = 49 Then
                intState = enuArchiveReason.NOT_ARCHIVE
            Else
                intState = enuArchiveReason.EXECUTED
            End If
        End If

        Return intState
    End Function

    ''' <summary>
    ''' Copies the fields that the report's BitMask marks as present, so fields without a flag keep
    ''' their current values. Order type, stop, activation and limit prices are then reconciled, and
    ''' the archive state is taken from intStat and intExecTyp. The order of the blocks matters, as
    ''' noted at the ORDER_TYPE block.
    ''' </summary>
    Friend Sub fFillOrder(ByRef OrderReport As nol_wrapper.clsNolWrapper.clsOrderReport, ByVal intStat As Integer, ByVal intExecTyp As Integer)

        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.ORDER_ID) <> 0 Then
            pOrdId = OrderReport.OrdID
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.CLORDER_ID) <> 0 Then
            ' CLng needs OrdID2 to be numeric text, otherwise an exception ends the fill with the
            ' earlier fields already copied. The ID then names the saved file.
            ID = CLng(OrderReport.OrdID2)
            pOrdID2 = OrderReport.OrdID2
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.ACCOUNT) <> 0 Then
            pAccount = OrderReport.Acct
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.SECNAME) <> 0 Then
            pName = OrderReport.ticker.Name
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.ISIN) <> 0 Then
            pIsin = OrderReport.ticker.Isin
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.QTY) <> 0 Then
            pTransactionAmount = OrderReport.Qty
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.SIDE) <> 0 Then
            ' The report's side is cast to the enum by number, with no check.
            pDirection = CInt(OrderReport.Side)
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.LVS_QTY) <> 0 Then
            pAmountRest = OrderReport.LeavesQty
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.PRICE) <> 0 Then
            pPriceLimit = OrderReport.Px
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.STOP_PX) <> 0 Then
            pStopLossLevel = OrderReport.StopPx
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.VALID_TYPE) <> 0 Then
            ' The code is lower-cased and trimmed, so "T" and "t" both give GOOD_TILL_TIME. Codes
            ' not listed, including an empty one, give ONE_DAY.
            Select Case OrderReport.TmInForce.ToLower.Trim
                Case "6"
                    pTimeInForce = enuTimeInForce.RANGE
                Case "3"
                    pTimeInForce = enuTimeInForce.EXECUTE_AND_CANCEL
                Case "4"
                    pTimeInForce = enuTimeInForce.EXECUTE_OR_CANCEL
                Case "t"
                    pTimeInForce = enuTimeInForce.GOOD_TILL_TIME
                Case "f"
                    pTimeInForce = enuTimeInForce.VALID_FOR_AUCTION
                Case "7"
                    pTimeInForce = enuTimeInForce.VALID_FOR_CLOSING
                Case Else
                    pTimeInForce = enuTimeInForce.ONE_DAY
            End Select
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.INSERT_TM) <> 0 Then
            pDateTimeBegin = fParseDateTime(OrderReport.TxnTm)
        End If
        ' Runs whether or not INSERT_TM was present. Without that flag, the creation time takes
        ' whatever pDateTimeBegin already holds, which for a new order is today at midnight.
        ' Reports with execution type 70 leave the creation time alone.
        If intExecTyp <> 70 Then pCreationTime = pDateTimeBegin
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.INSERT_DT) <> 0 Then
            ' INSERT_DT sets the end from ExpireDt. If EXPIRE_TM is also flagged, the block below
            ' overwrites it with ExpireTm.
            pDateTimeEnd = fParseDateTime(OrderReport.ExpireDt)
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.MIN_QTY) <> 0 Then
            pTransactionAmountMin = OrderReport.MinQty
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.DISPLAY_QTY) <> 0 Then
            pTransactionAmountDisplay = OrderReport.DisplayQty
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.TRGR_PX) <> 0 Then
            pTakeProfitLevel = OrderReport.TrgrPx
        End If
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.EXPIRE_TM) <> 0 Then
            pDateTimeEnd = fParseDateTime(OrderReport.ExpireTm)
        End If
        ' This block must run after the STOP_PX block. For types 3 and 4 the reported stop price
        ' becomes the activation price, and for G it becomes the price limit. pStopLossLevel is
        ' then cleared.
        If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.ORDER_TYPE) <> 0 Then
            Select Case OrderReport.OrdTyp
                Case "1"
                    pOrderType = enuOrderType.PKC
                Case "L"
                    pOrderType = enuOrderType.LIMIT
                Case "3"
                    pOrderType = enuOrderType.STOP_LOSS
                    pPriceActivation = pStopLossLevel
                    pStopLossLevel = 0
                Case "4"
                    pOrderType = enuOrderType.STOP_LIMIT
                    pPriceActivation = pStopLossLevel
                    pStopLossLevel = 0
                Case "K"
                    pOrderType = enuOrderType.PCR
                Case "E"
                    pOrderType = enuOrderType.PEG
                Case "G"
                    pOrderType = enuOrderType.PEG
                    pPriceLimit = pStopLossLevel
                    pStopLossLevel = 0
            End Select
        End If
        ' Handles a report that carries no order type. A positive stop price is then taken as a
        ' PEG limit, the same way the "G" case treats it. If ORDER_TYPE was present but its code
        ' matched no case, the type stays as it was.
        If pOrderType = enuOrderType.UNKNOWN Then
            If (OrderReport.BitMask And nol_wrapper.clsNolWrapper.eOrderReportMask.ORDER_TYPE) = 0 Then
                If pStopLossLevel > 0 Then
                    pOrderType = enuOrderType.PEG
                    pPriceLimit = pStopLossLevel
                    pStopLossLevel = 0
                End If
            End If
        End If
        fSetState(intStat, intExecTyp)

    End Sub

    ''' <summary>
    ''' Accepts three shapes: "yyyyMMdd" followed by optional non-digit separators and "H:m:s"
    ''' parts; "HH:mm" of length 5; and "HH:mm:ss" of length 8. The time-only shapes use today's
    ''' date. Anything else returns the placeholder midnight of year 1900.
    ''' </summary>
    Friend Function fParseDateTime(ByVal strDateTime As String) As Date

        Dim dtReturn As New Date(1900, 1, 1, 0, 0, 0)
        Dim intYear As Integer = 1900
        Dim intMonth As Integer = 1
        Dim intDay As Integer = 1
        Dim intHour As Integer = 0
        Dim intMinutes As Integer = 0
        Dim intSeconds As Integer = 0

        ' "HH:mm:ss" also has length 8, but its first four characters include ":" and are not
        ' numeric, so it falls through to the third branch.
        If strDateTime.Length >= 8 AndAlso IsNumeric(strDateTime.Substring(0, 4)) Then
            intYear = CInt(strDateTime.Substring(0, 4))
            ' Month and day are read at fixed positions. Non-numeric text there makes CInt raise.
            intMonth = CInt(strDateTime.Substring(4, 2))
            intDay = CInt(strDateTime.Substring(6, 2))
            strDateTime = strDateTime.Substring(8, strDateTime.Length - 8)
            ' Removes separators such as "-", "T" or spaces between the date digits and the time,
            ' so "yyyyMMdd-HH:mm:ss" and "yyyyMMdd HH:mm:ss" parse alike.
            While strDateTime.Length > 0 AndAlso Not IsNumeric(strDateTime.Substring(0, 1))
                strDateTime = strDateTime.Substring(1, strDateTime.Length - 1)
            End While
            If strDateTime.Length > 0 Then
                ' One part sets only the hour and two parts set hour and minutes. Missing parts
                ' stay 0.
                Dim strTimes() As String = strDateTime.Split(":")
                If strTimes.Length > 0 Then
                    intHour = CInt(strTimes(0))
                End If
                If strTimes.Length > 1 Then
                    intMinutes = CInt(strTimes(1))
                End If
                If strTimes.Length > 2 Then
                    intSeconds = CInt(strTimes(2))
                End If
            End If
        ElseIf strDateTime.Length = 5 AndAlso IsNumeric(strDateTime.Substring(0, 2)) Then
            ' For example, "09:30" gives today at 09:30:00. A part that is not numeric stays 0
            ' instead of raising.
            Dim strTimes() As String = strDateTime.Split(":")
            If strTimes.Length = 2 Then
                If IsNumeric(strTimes(0)) Then
                    intHour = CInt(strTimes(0))
                End If
                If IsNumeric(strTimes(1)) Then
                    intMinutes = CInt(strTimes(1))
                End If
                intSeconds = 0
                intYear = Date.Today.Year
                intMonth = Date.Today.Month
                intDay = Date.Today.Day
            End If
        ElseIf strDateTime.Length = 8 AndAlso IsNumeric(strDateTime.Substring(0, 2)) Then
            Dim strTimes() As String = strDateTime.Split(":")
            If strTimes.Length = 3 Then
                If IsNumeric(strTimes(0)) Then
                    intHour = CInt(strTimes(0))
                End If
                If IsNumeric(strTimes(1)) Then
                    intMinutes = CInt(strTimes(1))
                End If
                If IsNumeric(strTimes(2)) Then
                    intSeconds = CInt(strTimes(2))
                End If
                intYear = Date.Today.Year
                intMonth = Date.Today.Month
                intDay = Date.Today.Day
            End If
        End If

        ' Out-of-range parts, such as hour 25 or month 13, make the Date constructor raise.
        dtReturn = New Date(intYear, intMonth, intDay, intHour, intMinutes, intSeconds)

        Return dtReturn

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Passes the request from pExecutionConditions on to this order's evtGetConditionElementValue.
    ''' The handler's value goes back through the same ByRef decElementValue.
    ''' </summary>
    Private Sub fGetConditionElementValue(ElementType As clsOrderCondition.enuConditionDependency,
                                          strElementName As String,
                                          QuotesElement As clsOrderCondition.enuQuotesElement,
                                          ByRef decElementValue As Decimal) Handles pExecutionConditions.evtGetConditionElementValue
        RaiseEvent evtGetConditionElementValue(ElementType, strElementName, QuotesElement, decElementValue)
    End Sub


    ''' <summary>
    ''' Moves the stop with the price under the chosen algorithm. When the price reaches the stop
    ''' and the conditions hold, it sends an opposite-direction closing order. It saves and notifies
    ''' only when the stop moved or the order executed. It does nothing for non-positive prices or
    ''' archived orders.
    ''' </summary>
    Private Sub fTrailingStop(ByVal decCurrentPrice As Decimal)

        If decCurrentPrice <= 0 Then Exit Sub
        If _pArchive <> enuArchiveReason.NOT_ARCHIVE Then Exit Sub

        Dim blnStopChanged As Boolean = False
        Dim blnSendOrder As Boolean = False

        'calculate trailing stop distance, if needed for the first time
        If pTrailingStopDistance = 0 Then
            If Me.pDirection = enuTransactionDirection.T_LONG Then
                pTrailingStopDistance = decCurrentPrice - Me.pStopLossLevel
            Else
                pTrailingStopDistance = Me.pStopLossLevel - decCurrentPrice
            End If
        End If

        'check trailing stop variations
        Select Case pTrailingStopAlgorithm

            ' LIQUID keeps the stop one distance from the best price. For a long with distance 5,
            ' the first price 100 beats the initial high of 0, giving high 100 and stop 95. Then
            ' 104 gives high 104 and stop 99, and a later 99 reaches the stop and sends.
            Case enuTrailingStopAlgorithm.LIQUID
                If Me.pDirection = enuTransactionDirection.T_LONG Then
                    If decCurrentPrice > Me.pCurrentHigh Then
                        pCurrentHigh = decCurrentPrice
                        Me.pStopLossLevel = Me.pCurrentHigh - Me.pTrailingStopDistance
                        blnStopChanged = True
                    End If
                    If decCurrentPrice <= Me.pStopLossLevel Then
                        blnSendOrder = True
                    End If
                Else
                    ' A low of 0 is one not yet recorded, so the first price sets it.
                    If decCurrentPrice < Me.pCurrentLow OrElse Me.pCurrentLow = 0 Then
                        pCurrentLow = decCurrentPrice
                        Me.pStopLossLevel = Me.pCurrentLow + Me.pTrailingStopDistance
                        blnStopChanged = True
                    End If
                    If decCurrentPrice >= Me.pStopLossLevel Then
                        blnSendOrder = True
                    End If
                End If

            ' BOUNCE moves the stop one distance only when the price is at least two distances
            ' away, and by one step per price. For a long with stop 95 and distance 5, a price of
            ' 105 or more lifts the stop to 100, and the next lift needs 110.
            Case enuTrailingStopAlgorithm.BOUNCE
                If Me.pDirection = enuTransactionDirection.T_LONG Then
                    If decCurrentPrice >= Me.pStopLossLevel + 2 * Me.pTrailingStopDistance Then
                        Me.pStopLossLevel += Me.pTrailingStopDistance
                        blnStopChanged = True
                    End If
                    If decCurrentPrice <= Me.pStopLossLevel Then
                        blnSendOrder = True
                    End If
                Else
                    If decCurrentPrice <= Me.pStopLossLevel - 2 * Me.pTrailingStopDistance Then
                        Me.pStopLossLevel -= Me.pTrailingStopDistance
                        blnStopChanged = True
                    End If
                    If decCurrentPrice >= Me.pStopLossLevel Then
                        blnSendOrder = True
                    End If
                End If

        End Select

        ' The conditions gate only the sending. A stop that moved above is still saved even when
        ' they fail.
        If pExecutionConditions.fCheckCondition() Then

            'execute the order
            If blnSendOrder AndAlso Not _pOrderSending Then
                _pOrderSending = True
                Try
                    Dim blnOrderExecuted As Boolean = False
                    Dim objOrder As New clsOrder
                    ' The closing order goes the other way. IIf returns Object, and the result is
                    ' converted back to the enum.
                    objOrder.pDirection = IIf(Me.pDirection = enuTransactionDirection.T_LONG,
                                              enuTransactionDirection.T_SHORT,
                                              enuTransactionDirection.T_LONG)
                    ' Any stop-loss type other than LIMIT, PKC or PCR leaves the child order's
                    ' type UNKNOWN, and it is still passed to the handler.
                    Select Case pSLOrderType
                        Case enuOrderType.LIMIT
                            objOrder.pOrderType = enuOrderType.LIMIT
                            objOrder.pPriceLimit = pSLLimit
                        Case enuOrderType.PKC
                            objOrder.pOrderType = enuOrderType.PKC
                        Case enuOrderType.PCR
                            objOrder.pOrderType = enuOrderType.PCR
                    End Select
                    objOrder.pIsin = Me.pIsin
                    objOrder.pName = Me.pName
                    objOrder.pTimeInForce = enuTimeInForce.ONE_DAY
                    objOrder.pTransactionAmount = Me.pTransactionAmount
                    objOrder.pAccount = Me.pAccount
                    ' With an amount of 0 no event is raised, blnOrderExecuted stays False, and
                    ' the order stays active.
                    If Me.pTransactionAmount > 0 Then
                        RaiseEvent evtOrderSend(objOrder, blnOrderExecuted)
                    End If
                    ' The handler reports execution through the ByRef flag. Setting blnStopChanged
                    ' makes the save below write the order to the archive folder.
                    If blnOrderExecuted Then
                        _pArchive = enuArchiveReason.EXECUTED
                        _pExecutionTime = Date.Now
                        blnStopChanged = True
                    End If
                Finally
                    _pOrderSending = False
                End Try
            End If

        End If

        'save changed order on file
        If blnStopChanged Then
            ' Saved at once, on the thread of the price update, so saves never overlap.
            Me.fXMLSave()
            RaiseEvent evtUpdateOrderParams(Me)
        End If

    End Sub

    ''' <summary>
    ''' Watches one stop-loss and one take-profit level and, when either is reached and the
    ''' conditions hold, sends a single opposite-direction closing order of the matching type. After
    ''' a reported execution the order is archived, so the other level can no longer fire. It does
    ''' nothing for non-positive prices or archived orders.
    ''' </summary>
    Private Sub fOneCancelOther(ByVal decCurrentPrice As Decimal)

        Dim blnSendOrder As Boolean = False
        Dim blnSendTP As Boolean = False

        If decCurrentPrice <= 0 Then Exit Sub
        If Not Me.pArchive = enuArchiveReason.NOT_ARCHIVE Then Exit Sub

        'check executions condition
        If Not pExecutionConditions.fCheckCondition() Then Exit Sub

        ' The stop-loss test comes first. For a long with stop 90 and take-profit 110, a price of
        ' 90 sends the stop-loss side and 110 sends the take-profit side. For a short the
        ' comparisons are reversed.
        If Me.pDirection = enuTransactionDirection.T_LONG Then
            If decCurrentPrice <= pStopLossLevel Then
                blnSendOrder = True
                blnSendTP = False
            ElseIf decCurrentPrice >= Me.pTakeProfitLevel Then
                blnSendOrder = True
                blnSendTP = True
            End If
        Else
            If decCurrentPrice >= pStopLossLevel Then
                blnSendOrder = True
                blnSendTP = False
            ElseIf decCurrentPrice <= Me.pTakeProfitLevel Then
                blnSendOrder = True
                blnSendTP = True
            End If
        End If

        'execute the order
        If blnSendOrder AndAlso Not _pOrderSending Then
            Try
                _pOrderSending = True
                Dim blnOrderExecuted As Boolean = False
                Dim objOrder As New clsOrder
                objOrder.pDirection = IIf(Me.pDirection = enuTransactionDirection.T_LONG,
                                          enuTransactionDirection.T_SHORT,
                                          enuTransactionDirection.T_LONG)
                ' A type other than LIMIT, PKC or PCR leaves the child order's type UNKNOWN.
                If blnSendTP Then
                    Select Case pTPOrderType
                        Case enuOrderType.LIMIT
                            objOrder.pOrderType = enuOrderType.LIMIT
                            objOrder.pPriceLimit = pTPLimit
                        Case enuOrderType.PKC
                            objOrder.pOrderType = enuOrderType.PKC
                        Case enuOrderType.PCR
                            objOrder.pOrderType = enuOrderType.PCR
                    End Select
                Else
                    Select Case pSLOrderType
                        Case enuOrderType.LIMIT
                            objOrder.pOrderType = enuOrderType.LIMIT
                            objOrder.pPriceLimit = pSLLimit
                        Case enuOrderType.PKC
                            objOrder.pOrderType = enuOrderType.PKC
                        Case enuOrderType.PCR
                            objOrder.pOrderType = enuOrderType.PCR
                    End Select
                End If
                objOrder.pIsin = Me.pIsin
                objOrder.pName = Me.pName
                objOrder.pTimeInForce = enuTimeInForce.ONE_DAY
                Dim intOrderAmount As Integer = 0
                RaiseEvent evtGetOrderAmount(pIsin, pAccount, intOrderAmount)
                ' The closing amount is the order's own pTransactionAmount, and nothing is sent
                ' when it is 0.
                objOrder.pTransactionAmount = Me.pTransactionAmount
                objOrder.pAccount = Me.pAccount
                If objOrder.pTransactionAmount > 0 Then
                    RaiseEvent evtOrderSend(objOrder, blnOrderExecuted)
                End If
                ' Only a reported execution archives and saves. When the handler reports False,
                ' the order stays active and is tried again on the next price.
                If blnOrderExecuted Then
                    _pArchive = enuArchiveReason.EXECUTED
                    _pExecutionTime = Date.Now
                    Me.fXMLSave()
                    RaiseEvent evtUpdateOrderParams(Me)
                End If
            Finally
                _pOrderSending = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Waits for an entry price and then sends a same-direction PKC order. Once it executes, the
    ''' order turns into an OCO, so later prices go to fOneCancelOther, which uses the stop-loss and
    ''' take-profit levels to close it.
    ''' </summary>
    Private Sub fOneCancelOtherWithCondition(ByVal decCurrentPrice As Decimal)

        Dim blnSendOrder As Boolean = False

        If decCurrentPrice <= 0 Then Exit Sub
        If Not Me.pArchive = enuArchiveReason.NOT_ARCHIVE Then Exit Sub

        'check executions condition
        If Not pExecutionConditions.fCheckCondition() Then Exit Sub

        ' Each trigger counts only when its price is above 0. For a long with limit 95 and
        ' activation 105, a price of 95 or below, or of 105 or above, sends. For a short the
        ' comparisons are reversed.
        If Me.pDirection = enuTransactionDirection.T_LONG Then
            If (Me.pPriceLimit > 0 AndAlso decCurrentPrice <= Me.pPriceLimit) OrElse
               (Me.pPriceActivation > 0 AndAlso decCurrentPrice >= Me.pPriceActivation) Then
                blnSendOrder = True
            End If
        Else
            If (Me.pPriceLimit > 0 AndAlso decCurrentPrice >= Me.pPriceLimit) OrElse
               (Me.pPriceActivation > 0 AndAlso decCurrentPrice <= Me.pPriceActivation) Then
                blnSendOrder = True
            End If
        End If

        'execute the order
        If blnSendOrder AndAlso Not _pOrderSending Then
            _pOrderSending = True

            Try
                Dim blnOrderExecuted As Boolean = False
                Dim objOrder As New clsOrder
                ' Unlike the closing orders, the entry keeps this order's own direction.
                objOrder.pDirection = pDirection
                objOrder.pOrderType = enuOrderType.PKC
                objOrder.pIsin = Me.pIsin
                objOrder.pName = Me.pName
                objOrder.pTimeInForce = enuTimeInForce.ONE_DAY
                Dim intOrderAmount As Integer = 0
                RaiseEvent evtGetOrderAmount(pIsin, pAccount, intOrderAmount)
                objOrder.pTransactionAmount = Me.pTransactionAmount
                objOrder.pAccount = Me.pAccount
                If objOrder.pTransactionAmount > 0 Then
                    RaiseEvent evtOrderSend(objOrder, blnOrderExecuted)
                End If
                ' The archive state and execution time are left unchanged, because the order goes
                ' on living as an OCO. The save keeps it in the active folder.
                If blnOrderExecuted Then
                    pOrderType = enuOrderType.OCO
                    Me.fXMLSave()
                    RaiseEvent evtUpdateOrderParams(Me)
                End If
            Finally
                _pOrderSending = False
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Sends the order in slices of at most pPackageAmount at pPriceLimit, spacing executed slices
    ''' pTimeDelaySeconds apart. For example, with amount 1000, rest 1000, package 300 and delay 60,
    ''' slices of 300, 300, 300 and 100 are sent. After each executed slice except the last, the
    ''' next waits 60 seconds, and the last one archives the order.
    ''' </summary>
    Private Sub fPacketTransaction()

        ' pDateTimeEnd acts as the time the next slice may go, and nothing is sent until the
        ' current time is past it.
        If Date.Now <= Me.pDateTimeEnd Then Exit Sub
        If Not Me._pArchive = enuArchiveReason.NOT_ARCHIVE Then Exit Sub
        If _pOrderSending Then Exit Sub

        'execute the order
        If Me.pTransactionAmount > Me.pAmountRest OrElse Me.pExecutionConditions.fCheckCondition() Then
            Try
                _pOrderSending = True
                ' The last slice is cut to what remains. With rest 0 the slice is 0 and nothing is
                ' sent.
                Dim intPackageTotAmount As Integer = Math.Min(Me.pPackageAmount, pAmountRest)
                Dim blnOrderExecuted As Boolean = False
                Dim objOrder As New clsOrder
                objOrder.pDirection = Me.pDirection
                objOrder.pOrderType = enuOrderType.LIMIT
                objOrder.pPriceLimit = Me.pPriceLimit
                objOrder.pIsin = Me.pIsin
                objOrder.pName = Me.pName
                objOrder.pTimeInForce = enuTimeInForce.ONE_DAY
                objOrder.pTransactionAmount = intPackageTotAmount
                objOrder.pAccount = Me.pAccount
                If objOrder.pTransactionAmount > 0 Then
                    RaiseEvent evtOrderSend(objOrder, blnOrderExecuted)
                End If
                If blnOrderExecuted Then
                    ' An unexecuted slice leaves the rest and the time unchanged, so it is tried
                    ' again on the next call.
                    pAmountRest -= intPackageTotAmount
                    If pAmountRest > 0 Then
                        ' The wait starts from the execution of this slice. A delay of 0 lets the
                        ' next call send at once.
                        pDateTimeEnd = Date.Now.AddSeconds(pTimeDelaySeconds)
                    Else
                        _pArchive = enuArchiveReason.EXECUTED
                        _pExecutionTime = Date.Now
                    End If
                    Me.fXMLSave()
                    RaiseEvent evtUpdateOrderParams(Me)
                End If
            Finally
                _pOrderSending = False
            End Try
        End If

    End Sub

#End Region

#Region "Interface Implementation"

    ''' <summary>
    ''' MemberwiseClone copies fields shallowly, so the clone shares the same pExecutionConditions
    ''' object, and changing its conditions also changes the original's.
    ''' </summary>
    Friend Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

#End Region

End Class
