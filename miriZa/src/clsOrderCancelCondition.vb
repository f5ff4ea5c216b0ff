''' <summary>
''' Holds the cancel rule for one order: an order ID, an AND-combined set of conditions, and a
''' state. On each quote snapshot, fReceiveQuotes evaluates the conditions and, when they hold,
''' raises evtCancelOrder so a listener can try the cancellation and report back through the ByRef
''' flags. When a condition needs a market value, its request comes up from _Conditions and is
''' re-raised here as evtGetConditionElementValue. The rule is saved as XML with an ORDER_ID child
''' and a CANCEL_CONDITION_ELEMENTS child, and that second child's text is the conditions' own XML
''' string.
''' </summary>
Friend Class clsOrderCancelCondition

    Private _mstrXMLRootTag As String = "CANCEL_CONDITIONS"
    Private _mstrConditionOrderIDTag As String = "ORDER_ID"
    Private _mstrConditionElementsTag As String = "CANCEL_CONDITION_ELEMENTS"

    ''' <summary>
    ''' fReceiveQuotes only moves between ACTIVE and PROCESSING; nothing in this class assigns
    ''' EXECUTED.
    ''' </summary>
    Friend Enum enuState
        ACTIVE
        PROCESSING
        EXECUTED
    End Enum
    Private _IDOrder As Long = 0
    ''' <summary>
    ''' The listener sets blnResult True when the cancel succeeded. Because blnOrderNotFound is
    ''' ByRef and fReceiveQuotes passes _OrderNotFound, setting it writes straight into this
    ''' object's flag.
    ''' </summary>
    Friend Event evtCancelOrder(ByVal intID As Long, ByRef blnResult As Boolean, ByRef blnOrderNotFound As Boolean)
    ''' <summary>
    ''' Conditions ask for the current value of a named element, and the listener fills
    ''' decElementValue.
    ''' </summary>
    Friend Event evtGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal)
    Friend Property IDOrder() As Long
        Get
            Return _IDOrder
        End Get
        Set(ByVal Value As Long)
            _IDOrder = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared WithEvents so that fGetConditionElementValue handles its
    ''' evtGetConditionElementValue; assigning a new object through the setter moves that binding to
    ''' the new object.
    ''' </summary>
    Private WithEvents _Conditions As New clsOrderConditions
    Friend Property Conditions() As clsOrderConditions
        Get
            Return _Conditions
        End Get
        Set(ByVal Value As clsOrderConditions)
            _Conditions = Value
        End Set
    End Property
    Friend State As enuState = enuState.ACTIVE
    ''' <summary>
    ''' While True, fReceiveQuotes skips evaluation and returns False until something resets it,
    ''' such as clsOrderCancelConditions.fClearErrors.
    ''' </summary>
    Private _OrderNotFound As Boolean = False
    Friend Property OrderNotFound() As Boolean
        Get
            Return _OrderNotFound
        End Get
        Set(ByVal Value As Boolean)
            _OrderNotFound = Value
        End Set
    End Property

    Friend Sub New(ByVal intOrdID As Long)
        MyBase.New()


        _IDOrder = intOrdID
    End Sub
    ''' <summary>
    ''' Used when loading from XML, where IDOrder comes from the ORDER_ID element.
    ''' </summary>
    Friend Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' Returns True only when the conditions held and the listener reported a successful cancel;
    ''' clsOrderCancelConditions removes the item when this returns True.
    ''' </summary>
    Friend Function fReceiveQuotes(ByVal RecentInfo As nol_wrapper.clsNolWrapper.clsRecentInfo) As Boolean
        Dim blnResult As Boolean = False

        If State = enuState.ACTIVE Then
            If Not _OrderNotFound Then
                ' Marking PROCESSING before the check and the event means a nested call made while
                ' the handler runs sees a non-ACTIVE state and returns False without
                ' re-evaluating.
                State = enuState.PROCESSING
                If Conditions.fCheckCondition(RecentInfo) Then
                    RaiseEvent evtCancelOrder(IDOrder, blnResult, _OrderNotFound)
                End If
                ' Falls back to ACTIVE when the conditions failed or the cancel failed. After a
                ' success it stays PROCESSING, so later quotes are ignored. For example, if the
                ' conditions are met and the listener sets blnResult False and blnOrderNotFound
                ' True, the state returns to ACTIVE but _OrderNotFound blocks further checks.
                If Not blnResult Then
                    State = enuState.ACTIVE
                End If

            End If
        End If

        Return blnResult
    End Function
    Friend Sub fReceiveOrderStatus(ByVal intID As Long, ByVal Status As clsOrder.enuArchiveReason)
        _Conditions.fCheckCondition(intID, Status)
    End Sub
    ''' <summary>
    ''' Reads the whole file into a string and parses it with fXMLLoad; a missing file or a read
    ''' error throws instead of returning False.
    ''' </summary>
    Friend Function fXMLLoadFromFile(ByVal strFilePath As String) As Boolean
        Dim fsReader As New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, IO.FileAccess.Read)
        Dim srReader As New System.IO.StreamReader(fsReader)
        srReader.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)

        Dim strXML As String = srReader.ReadToEnd

        srReader.Close()
        fsReader.Close()
        fsReader = Nothing

        Return fXMLLoad(strXML)
    End Function
    ''' <summary>
    ''' Returns True whenever parsing does not throw, even if no CANCEL_CONDITIONS element is found.
    ''' Child names are upper-cased and trimmed before comparison, and the conditions are cleared
    ''' only when their element is present.
    ''' </summary>
    Friend Function fXMLLoad(ByVal strXML As String) As Boolean
        Dim clsXML As New clsXML(_mstrXMLRootTag)

        clsXML.LoadXml(strXML)
        Dim xmlRootNode As Xml.XmlNodeList = clsXML.GetElementsByTagName(_mstrXMLRootTag)

        If xmlRootNode.Count > 0 Then
            Dim xmlRoot As Xml.XmlElement = xmlRootNode.Item(0)
            Dim strNodeName As String = ""
            For intX As Integer = 0 To xmlRoot.ChildNodes.Count - 1
                strNodeName = xmlRoot.ChildNodes.Item(intX).Name.ToUpper.Trim
                If strNodeName = _mstrConditionOrderIDTag Then
                    ' The text is implicitly converted to Long, so non-numeric content throws
                    ' here.
                    IDOrder = xmlRoot.ChildNodes.Item(intX).InnerText
                ElseIf strNodeName = _mstrConditionElementsTag Then
                    _Conditions.Clear()
                    _Conditions.fXMLLoad(xmlRoot.ChildNodes.Item(intX).InnerText)
                End If
            Next
        End If

        Return True
    End Function
    Friend Function fXMLSaveToFile() As Boolean
        ' The file is named <IDOrder>.xml in the configured folder, which is the name
        ' clsOrderCancelConditions deletes on removal. FileMode.Create overwrites any earlier
        ' file.
        Dim fsWrite As New System.IO.FileStream(clsConfig.strOrderCancelConditionsPath & "\" & IDOrder.ToString & ".xml", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim swWriter As New System.IO.StreamWriter(fsWrite)
        swWriter.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)

        swWriter.Write(fXMLSave)

        swWriter.Close()
        fsWrite.Close()
        fsWrite = Nothing

        Return True
    End Function
    Friend Function fXMLSave() As String
        Dim clsXML As New clsXML(_mstrXMLRootTag)

        ' The second child holds the XML string from _Conditions.fXMLSave as its text, and
        ' fXMLLoad hands that InnerText back to _Conditions.fXMLLoad.
        clsXML.fAddChildElement(_mstrConditionOrderIDTag, IDOrder, Nothing)
        clsXML.fAddChildElement(_mstrConditionElementsTag, _Conditions.fXMLSave, Nothing)

        Return clsXML.fToXMLString
    End Function

    ''' <summary>
    ''' Relays the conditions' value request upward; the ByRef decimal carries the listener's answer
    ''' back down.
    ''' </summary>
    Friend Sub fGetConditionElementValue(ByVal ElementType As clsOrderCondition.enuConditionDependency, ByVal strElementName As String, ByVal QuotesElement As clsOrderCondition.enuQuotesElement, ByRef decElementValue As Decimal) Handles _Conditions.evtGetConditionElementValue
        RaiseEvent evtGetConditionElementValue(ElementType, strElementName, QuotesElement, decElementValue)
    End Sub

End Class
