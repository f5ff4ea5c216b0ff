' Models one execution condition and evaluates it through four fCheckCondition overloads, all of
' which end in the Decimal overload that applies the operator string. The quote overload takes a
' value straight from a market update when the ticker and the bitmask flag match. The order
' overload compares a finished order's status. The parameterless overload gets the value by
' raising evtGetConditionElementValue for a handler to fill, and the other two fall back to it
' when their input does not concern this condition. The condition is persisted as a small XML
' document, one file per order.
Imports System.IO
Imports System.Xml

''' <summary>
''' One condition that gates a conditional order. The current value of a quote element, or
''' another order's state, is compared with Value using ComparisonOperator. The check can run
''' from a quote update, from an order state change, or on its own.
''' </summary>
Friend Class clsOrderCondition
    ''' <summary>
    ''' These are the element names of the persisted format. fXMLLoad matches child names against
    ''' them, so renaming one leaves that value in older files unread and the field at its default.
    ''' </summary>
    Private Const _mstrXMLRootTag As String = "EXECUTE_CONDITION"
    Private Const _mstrCondOrderIDTag As String = "ID_ORDER"
    Private Const _mstrCondTypeTag As String = "COND_TYPE"
    Private Const _mstrCondElementTag As String = "COND_ELEMENT"
    Private Const _mstrCondElementDisplayedTag As String = "COND_ELEMENT_DISP"
    Private Const _mstrCondOperatorTag As String = "COND_OPERATOR"
    Private Const _mstrCondQuotesElementTag As String = "COND_QUOTES_ELEMENT"
    Private Const _mstrCondValueTag As String = "COND_VALUE"

    ''' <summary>
    ''' fXMLLoad reads COND_TYPE back as an Integer, so saved files depend on these numeric values
    ''' staying fixed.
    ''' </summary>
    Friend Enum enuConditionDependency
        ABSENCE = 0
        SECURITY = 1
        ORDERS = 2
    End Enum

    'Ile aktualnie wynosi element
    Friend Enum enuQuotesElement
        ''' <summary>
        ''' Values are implicit, from UNKNOWN = 0 to SESSION_PHASE = 8. COND_QUOTES_ELEMENT is read
        ''' back as an Integer, so inserting a member in the middle shifts the meaning of saved
        ''' conditions.
        ''' </summary>
        UNKNOWN
        BUY
        SELL
        LAST_PRICE
        TIME
        LOP
        TRADING_VALUE
        TRADING_VOLUME
        SESSION_PHASE
    End Enum

    ''' <summary>
    ''' Written to ID_ORDER and used as the file name in fXMLSaveToFile; for example, 57 gives
    ''' 57.xml.
    ''' </summary>
    Friend IDOrder As Long = 0
    'Czego zależy cena - ceny innego papieru, indeksu, statusu innego zlecenia (zrealizowane/aktywne/anulowane)
    Friend Type As enuConditionDependency = enuConditionDependency.ABSENCE
    'Co to za element (id papieru/id zlecenia), zależność w formie tekstu
    Friend Name As String = ""
    ''' <summary>
    ''' Keeps the full text passed to the constructor, while for ORDERS conditions Name holds only
    ''' its leading digits.
    ''' </summary>
    Friend NameDisplayed As String = "" 'Nazwa elementu z którego zależy warunek, do wyświetlenia w panelu
    'Element cen, z którego zależy cena danego zlecenia
    Friend QuotesElement As enuQuotesElement = enuQuotesElement.UNKNOWN
    'Operator porównania
    Friend ComparisonOperator As String = ""
    'Wartość ceny lub statusu, który pociąga za sobą insert
    Friend Value As Decimal = 0

    ''' <summary>
    ''' The handler must assign decElementValue through ByRef. With no handler attached, or one that
    ''' leaves it untouched, the value stays 0 and the check returns False.
    ''' </summary>
    Friend Event evtGetConditionElementValue(ByVal ElementType As enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As enuQuotesElement, ByRef decElementValue As Decimal)

    Friend Sub New(ByVal intType As enuConditionDependency, ByVal strName As String, ByVal intQuotesElement As enuQuotesElement, ByVal strComparisonOperator As String, ByVal decValue As Decimal)
        Me.Type = intType
        Me.NameDisplayed = strName
        ' Order matching compares Name with the order ID as text, so the text is reduced here to
        ' its leading digits; for example, "1234 abc" becomes "1234".
        If (Me.Type = enuConditionDependency.ORDERS) Then
            Me.Name = fGetOrderNo(strName)
        Else
            Me.Name = strName
        End If
        Me.QuotesElement = intQuotesElement
        Me.ComparisonOperator = strComparisonOperator
        Me.Value = decValue
    End Sub

    Friend Sub New()

    End Sub

    Friend Function fCheckCondition() As Boolean
        'Aktualna wartość elementu
        Dim decElementValue As Decimal = 0
        ' TIME comes from the local clock instead of the event, so time conditions need no
        ' handler.
        If (Me.QuotesElement <> enuQuotesElement.TIME) Then
            RaiseEvent evtGetConditionElementValue(Me.Type, Me.Name, Me.QuotesElement, decElementValue)
        Else
            Dim dtNow As Date = Date.Now
            ' Reduces the current time to a time of day on 1 January of year 1, in ticks. At
            ' 10:30:00 that is 37,800 s × 10,000,000 = 378,000,000,000, so Value must hold times
            ' in the same tick form. At exactly 00:00:00 the value is 0 and the check fails.
            decElementValue = New Date(1, 1, 1, dtNow.Hour, dtNow.Minute, dtNow.Second).Ticks
        End If
        Return fCheckCondition(decElementValue)
    End Function

    Friend Function fCheckCondition(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo) As Boolean
        Dim blnRes As Boolean = False

        'Czy wartość elementu zmienilo dane zlecenie
        Dim blnElementValueFound As Boolean = False
        'Aktualna wartość elementu
        Dim decElementValue As Decimal = 0

        If (Me.Type = enuConditionDependency.SECURITY) Then
            ' The ticker is compared trimmed and case-insensitively, so " abc" matches "ABC".
            If (Me.Name.ToUpper.Trim = RecentInfo.ticker.Name.ToUpper.Trim) Then
                Select Case Me.QuotesElement
                    Case enuQuotesElement.BUY
                        ' Each element is read only when its flag bit is set in BitMask (128 for
                        ' Bid here). An update without that bit leaves blnElementValueFound False,
                        ' and the check falls back to the event.
                        If ((RecentInfo.BitMask And 128) <> 0) Then
                            decElementValue = RecentInfo.Bid
                            blnElementValueFound = True
                        End If
                    Case enuQuotesElement.SELL
                        If ((RecentInfo.BitMask And 256) <> 0) Then
                            decElementValue = RecentInfo.Ask
                            blnElementValueFound = True
                        End If
                    Case enuQuotesElement.LAST_PRICE
                        If ((RecentInfo.BitMask And 1) <> 0) Then
                            decElementValue = RecentInfo.ValoLT
                            blnElementValueFound = True

                        End If
                    ' Needs no flag because the time is computed locally, so any update for this
                    ' ticker re-evaluates a TIME condition.
                    Case enuQuotesElement.TIME
                        Dim dtNow As Date = Date.Now
                        decElementValue = New Date(1, 1, 1, dtNow.Hour, dtNow.Minute, dtNow.Second).Ticks
                        blnElementValueFound = True
                    Case enuQuotesElement.LOP
                        If ((RecentInfo.BitMask And 8192) <> 0) Then
                            decElementValue = RecentInfo.OpenInterest
                            blnElementValueFound = True

                        End If
                    Case enuQuotesElement.TRADING_VALUE
                        If ((RecentInfo.BitMask And 4096) <> 0) Then
                            decElementValue = RecentInfo.TotalValue
                            blnElementValueFound = True

                        End If
                    Case enuQuotesElement.TRADING_VOLUME
                        If ((RecentInfo.BitMask And 2048) <> 0) Then
                            decElementValue = RecentInfo.TotalVolume
                            blnElementValueFound = True

                        End If
                    Case enuQuotesElement.SESSION_PHASE
                        If ((RecentInfo.BitMask And 16384) <> 0) Then
                            decElementValue = RecentInfo.Phase
                            blnElementValueFound = True

                        End If
                End Select
            End If
        End If

        ' Falling back instead of returning False lets unrelated updates still re-evaluate the
        ' condition, using the current value supplied by the event handler.
        If blnElementValueFound = True Then
            blnRes = fCheckCondition(decElementValue)
        Else
            blnRes = fCheckCondition()
        End If

        Return blnRes
    End Function

    Friend Function fCheckCondition(ByVal intID As Long, ByVal Status As clsOrder.enuArchiveReason) As Boolean
        Dim blnRes As Boolean = False
        ' For ORDERS conditions Name holds digits only, so ToUpper has no effect and this compares
        ' against the plain decimal text of intID.
        If (Me.Type = enuConditionDependency.ORDERS AndAlso Me.Name.ToUpper.Trim = (intID.ToString)) Then
            ' Status is an enum that widens to Decimal, so this resolves to the Decimal overload
            ' and compares the status's numeric value with Value. A status whose value is 0 always
            ' yields False.
            blnRes = fCheckCondition(Status)
        Else
            blnRes = fCheckCondition()
        End If


        Return blnRes
    End Function

    Friend Function fCheckCondition(decElementValue As Decimal) As Boolean
        ' Starts False, so a value of zero or below, or an operator string not listed below, gives
        ' False without any comparison.
        Dim blnOperatorResult As Boolean = False

        'Kontynuowaniesprawdzania
        If (decElementValue > 0) Then
            ' Operators are matched as exact strings, so " >=" with a space, or "=>", matches no
            ' case.
            Select Case Me.ComparisonOperator
                Case "="
                    blnOperatorResult = (decElementValue = Me.Value)
                Case "<>"
                    blnOperatorResult = (decElementValue <> Me.Value)
                Case ">"
                    blnOperatorResult = (decElementValue > Me.Value)
                Case ">="
                    blnOperatorResult = (decElementValue >= Me.Value)
                Case "<"
                    blnOperatorResult = (decElementValue < Me.Value)
                Case "<="
                    blnOperatorResult = (decElementValue <= Me.Value)
            End Select

        End If

        Return blnOperatorResult
    End Function

    ''' <summary>
    ''' Collects characters from the start while each one is numeric and stops at the first that is
    ''' not. For example, "1234 abc" gives "1234" and "abc 1234" gives an empty string.
    ''' </summary>
    Friend Shared Function fGetOrderNo(ByVal strOrderText As String) As String
        Dim strTmpRes As String = ""
        Dim intIndex As Integer = 0
        Dim blnN_A_Found As Boolean = False
        Dim strChar As String = ""
        Do While (blnN_A_Found = False AndAlso intIndex < strOrderText.Length)
            strChar = strOrderText.Substring(intIndex, 1)
            If (IsNumeric(strChar)) Then
                strTmpRes &= strChar
            Else
                blnN_A_Found = True
            End If
            intIndex += 1
        Loop

        Return strTmpRes
    End Function

    Friend Function fXMLSaveToFile() As Boolean
        ' FileMode.Create replaces any earlier file for the same IDOrder, so the folder keeps at
        ' most one saved condition per order.
        Dim oStream As New FileStream(clsConfig.strOrderCancelConditionsPath & "\" & Me.IDOrder.ToString & ".xml", FileMode.Create, FileAccess.Write)
        Dim oWriter As New StreamWriter(oStream)
        oWriter.BaseStream.Seek(0, SeekOrigin.Begin)
        oWriter.Write(Me.fXMLSave)
        oWriter.Close()
        oStream.Close()
        oStream = Nothing
        ' Returns True after every completed write. I/O failures surface as exceptions, not as a
        ' False result.
        Return True
    End Function

    '        < EXECUTE_CONDITION >
    '<ID_ORDER>p1</ID_ORDER>
    '<COND_TYPE>p2</COND_TYPE>
    '<COND_ELEMENT>p3</COND_ELEMENT>
    '<COND_ELEMENT_DISP>p7</COND_ELEMENT_DISP>
    '<COND_QUOTES_ELEMENT>p4</COND_QUOTES_ELEMENT>
    '<COND_OPERATOR>p5</COND_OPERATOR>
    '<COND_VALUE>p6</COND_VALUE>
    '</EXECUTE_CONDITION>
    Friend Function fXMLSave() As String
        Dim strXML As String = ""
        Dim objXML As New clsXML(_mstrXMLRootTag)

        objXML.fAddChildElement(_mstrCondOrderIDTag, Me.IDOrder, Nothing)
        objXML.fAddChildElement(_mstrCondTypeTag, Me.Type, Nothing)
        objXML.fAddChildElement(_mstrCondElementTag, Me.Name, Nothing)
        objXML.fAddChildElement(_mstrCondElementDisplayedTag, Me.NameDisplayed, Nothing)
        objXML.fAddChildElement(_mstrCondQuotesElementTag, Me.QuotesElement, Nothing)
        objXML.fAddChildElement(_mstrCondOperatorTag, Me.ComparisonOperator, Nothing)
        ' Written with the current culture's decimal separator, which is why fXMLLoad has a
        ' fallback parser.
        objXML.fAddChildElement(_mstrCondValueTag, Me.Value.ToString, Nothing)

        strXML = objXML.fToXMLString

        Return strXML
    End Function

    Friend Function fXMLLoadFromFile(ByVal strFilePath As String) As Boolean
        Dim oStream As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Dim oReader As New StreamReader(oStream)
        oReader.BaseStream.Seek(0, SeekOrigin.Begin)
        Dim strXML As String = oReader.ReadToEnd
        oReader.Close()
        oStream.Close()
        oStream = Nothing

        ' The whole file is read into a string first and then parsed. A missing file throws from
        ' the FileStream constructor.
        Return fXMLLoad(strXML)
    End Function

    Friend Function fXMLLoad(ByVal strXML As String) As Boolean
        Dim objXmlDoc As New clsXML(_mstrXMLRootTag)
        objXmlDoc.LoadXml(strXML)
        Dim objOrderRoot As XmlElement = Nothing
        Dim objNodes As XmlNodeList = Nothing

        ' Only the first EXECUTE_CONDITION element is read. If there is none, no field changes and
        ' the method still returns True.
        objNodes = objXmlDoc.GetElementsByTagName(_mstrXMLRootTag)
        If objNodes.Count > 0 Then
            objOrderRoot = objNodes.Item(0)
            For intChildIdx As Integer = 0 To objOrderRoot.ChildNodes.Count - 1
                ' Only direct children are examined, with names upper-cased and trimmed. Unknown
                ' elements are skipped, and a tag absent from the document leaves its field
                ' unchanged.
                Dim strChildElement As String = objOrderRoot.ChildNodes.Item(intChildIdx).Name.ToUpper.Trim
                Select Case strChildElement
                    Case _mstrCondOrderIDTag
                        ' CType throws on text that is not a whole number. The exception leaves
                        ' fXMLLoad with the fields read so far already set.
                        IDOrder = CType(objOrderRoot.ChildNodes.Item(intChildIdx).InnerText, Long)
                    Case _mstrCondTypeTag
                        ' Read as an Integer and stored in the enum field, with no check that the
                        ' number is one of the enum's members.
                        Type = CType(objOrderRoot.ChildNodes.Item(intChildIdx).InnerText, Integer)
                    Case _mstrCondElementTag
                        Name = objOrderRoot.ChildNodes.Item(intChildIdx).InnerText
                    Case _mstrCondElementDisplayedTag
                        NameDisplayed = objOrderRoot.ChildNodes.Item(intChildIdx).InnerText
                    Case _mstrCondQuotesElementTag
                        QuotesElement = CType(objOrderRoot.ChildNodes.Item(intChildIdx).InnerText, Integer)
                    Case _mstrCondOperatorTag
                        ComparisonOperator = objOrderRoot.ChildNodes.Item(intChildIdx).InnerText
                    Case _mstrCondValueTag
                        ' Parsed with the current culture and no thousands separator, so a value
                        ' written with another culture's separator goes to the fallback parser.
                        Try
                            Value = Decimal.Parse(objOrderRoot.ChildNodes.Item(intChildIdx).InnerText, Globalization.NumberStyles.Float)
                        Catch ex As Exception
                            'parsowanie z przecinkaiem i kropka bowiem zapisywalem je
                            'przy zapisywaniu
                            Value = clsTools.fStringToDecimal(objOrderRoot.ChildNodes.Item(intChildIdx).InnerText)
                        End Try
                End Select

            Next
        End If

        Return True
    End Function

    Friend Function Clone() As clsOrderCondition
        ' Every field is a value type or an immutable string, so the copy shares no state that can
        ' change. The event's handler list is copied too, so the clone raises
        ' evtGetConditionElementValue to the same handlers.
        Return DirectCast(Me.MemberwiseClone(), clsOrderCondition)
    End Function

    Friend Function fIsDifferent(ByRef objCondition As clsOrderCondition)
        Dim blnDifferent As Boolean = False

        'Mean that they are different
        If ((Me.Type <> objCondition.Type) OrElse (Me.Name.ToUpper.Trim <> objCondition.Name.ToUpper.Trim) OrElse (Me.Value <> objCondition.Value) OrElse (Me.ComparisonOperator.ToUpper.Trim <> objCondition.ComparisonOperator)) Then
            blnDifferent = True
        End If

        Return blnDifferent
    End Function
End Class
