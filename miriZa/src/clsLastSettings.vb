''' <summary>
''' Remembers user choices between runs: an account, an order-type id, two flags and five order
''' types, kept in memory and persisted to clsConfig.strLastSettingsFile. fXMLSave builds an XML
''' document with clsXML, encodes it as UTF-8 and then Base64, and overwrites the file. fXMLLoad
''' reverses those steps and copies each recognised child element into its field. The properties
''' only read and write the fields, so changes stay in memory until fXMLSave is called, and only the
''' save method catches exceptions.
''' </summary>
Friend Class clsLastSettings
    Private Const _mstrXMLRootTag As String = "LAST_SETTINGS"
    Private Const _mstrNewOrder_AccountTag As String = "NEWORDER_ACCOUNT"
    Private Const _mstrNewOrder_IDOrderTypeTag As String = "NEWORDER_IDORDERTYPE"
    Private Const _mstrMain_ExecutorStartedTag As String = "MAIN_EXECUTORSTARTED"
    Private Const _mstrMain_DisplayOrderCancelQuestion As String = "DISPLAY_ORDER_CANCEL_QUESTION"
    Private Const _mstrOrders_TSSLOrderType As String = "TS_SL_ORDERTYPE"
    Private Const _mstrOrders_OCOSLOrderType As String = "OCO_SL_ORDERTYPE"
    Private Const _mstrOrders_OCOTPOrderType As String = "OCO_TP_ORDERTYPE"
    Private Const _mstrOrders_IFOCOSLOrderType As String = "IFOCO_SL_ORDERTYPE"
    Private Const _mstrOrders_IFOCOTPOrderType As String = "IFOCO_TP_ORDERTYPE"
    Private _Account As String = ""
    ''' <summary>
    ''' -1 stays the value when the file is absent or has no NEWORDER_IDORDERTYPE element.
    ''' </summary>
    Private _IDOrderType As Integer = -1
    Private _ExecutorStarted As Boolean = False
    ''' <summary>
    ''' These defaults apply until a load overrides them, and a load replaces only the fields whose
    ''' tags are present.
    ''' </summary>
    Private _DisplayOrderCancelQuestion As Boolean = True
    Private _TrailingStopSLOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.LIMIT
    Private _OCOSLOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.LIMIT
    Private _OCOTPOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.LIMIT
    Private _IFOCOSLOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.LIMIT
    Private _IFOCOTPOrderType As clsOrder.enuOrderType = clsOrder.enuOrderType.LIMIT

    Friend Property Account() As String
        Get
            Return _Account
        End Get
        Set(ByVal value As String)
            _Account = value
        End Set
    End Property

    Friend Property IDOrderType() As Integer
        Get
            Return _IDOrderType
        End Get
        Set(ByVal value As Integer)
            _IDOrderType = value
        End Set
    End Property

    Friend Property ExecutorStarted() As Boolean
        Get
            Return _ExecutorStarted
        End Get
        Set(ByVal value As Boolean)
            _ExecutorStarted = value
        End Set
    End Property

    Friend Property DisplayOrderCancelQuestion() As Boolean
        Get
            Return _DisplayOrderCancelQuestion
        End Get
        Set(ByVal value As Boolean)
            _DisplayOrderCancelQuestion = value
        End Set
    End Property

    Friend Property TrailingStopSLOrderType() As clsOrder.enuOrderType
        Get
            Return _TrailingStopSLOrderType
        End Get
        Set(ByVal value As clsOrder.enuOrderType)
            _TrailingStopSLOrderType = value
        End Set
    End Property

    Friend Property OCOSLOrderType() As clsOrder.enuOrderType
        Get
            Return _OCOSLOrderType
        End Get
        Set(ByVal value As clsOrder.enuOrderType)
            _OCOSLOrderType = value
        End Set
    End Property

    Friend Property OCOTPOrderType() As clsOrder.enuOrderType
        Get
            Return _OCOTPOrderType
        End Get
        Set(ByVal value As clsOrder.enuOrderType)
            _OCOTPOrderType = value
        End Set
    End Property

    Friend Property IFOCOSLOrderType() As clsOrder.enuOrderType
        Get
            Return _IFOCOSLOrderType
        End Get
        Set(ByVal value As clsOrder.enuOrderType)
            _IFOCOSLOrderType = value
        End Set
    End Property

    Friend Property IFOCOTPOrderType() As clsOrder.enuOrderType
        Get
            Return _IFOCOTPOrderType
        End Get
        Set(ByVal value As clsOrder.enuOrderType)
            _IFOCOTPOrderType = value
        End Set
    End Property

    Friend Function fXMLLoad() As Boolean
        Dim blnLoadOK As Boolean = False

        Dim objFileStream As System.IO.FileStream
        Dim objStreamReader As System.IO.StreamReader
        Dim strConfigData As String
        Dim objXML As clsXML

        ' With no file, nothing is read, every field keeps its current value and the method
        ' returns False.
        If System.IO.File.Exists(clsConfig.strLastSettingsFile) Then
            objFileStream = New System.IO.FileStream(clsConfig.strLastSettingsFile, IO.FileMode.Open, IO.FileAccess.Read)
            objStreamReader = New System.IO.StreamReader(objFileStream)
            objStreamReader.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            strConfigData = objStreamReader.ReadToEnd()
            objStreamReader.Close()
            objFileStream.Close()
            objFileStream = Nothing

            objXML = New clsXML(_mstrXMLRootTag)
            ' Decoding mirrors fXMLSave: Base64 text, then UTF-8 bytes, then an XML string. Text
            ' that is not valid Base64 makes Convert.FromBase64String throw, and with no handler
            ' here the exception reaches the caller.
            objXML.LoadXml(System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(strConfigData)))

            Dim objXMLRootElement As Xml.XmlElement
            Dim colXMLNodes As Xml.XmlNodeList = objXML.GetElementsByTagName(_mstrXMLRootTag)
            ' If the root tag is missing, the loop is skipped but the method still returns True,
            ' leaving the fields unchanged.
            If colXMLNodes.Count > 0 Then
                objXMLRootElement = colXMLNodes.Item(0)
                For intListIndex As Integer = 0 To objXMLRootElement.ChildNodes.Count - 1
                    ' Names are upper-cased and trimmed before matching, so tag case does not
                    ' matter. Unknown tags are ignored, and if a tag repeats, the later element
                    ' wins.
                    Select Case objXMLRootElement.ChildNodes.Item(intListIndex).Name.ToUpper.Trim
                        Case _mstrNewOrder_AccountTag
                            _Account = objXMLRootElement.ChildNodes.Item(intListIndex).InnerText
                        Case _mstrNewOrder_IDOrderTypeTag
                            ' CInt throws on non-numeric text, which aborts the rest of the load
                            ' while the fields read so far stay set.
                            _IDOrderType = CInt(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText)
                        Case _mstrMain_ExecutorStartedTag
                            ' CBool parses the stored text; it accepts "True" or "False" and
                            ' numeric strings, where any nonzero number means True.
                            _ExecutorStarted = CBool(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText)
                        Case _mstrMain_DisplayOrderCancelQuestion
                            _DisplayOrderCancelQuestion = CBool(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText)
                        Case _mstrOrders_TSSLOrderType
                            ' The text is converted to a number and then to the enum, so "1" gives
                            ' the member with value 1, and non-numeric text throws
                            ' InvalidCastException.
                            _TrailingStopSLOrderType = CType(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText, clsOrder.enuOrderType)
                        Case _mstrOrders_OCOSLOrderType
                            _OCOSLOrderType = CType(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText, clsOrder.enuOrderType)
                        Case _mstrOrders_OCOTPOrderType
                            _OCOTPOrderType = CType(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText, clsOrder.enuOrderType)
                        Case _mstrOrders_IFOCOSLOrderType
                            _IFOCOSLOrderType = CType(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText, clsOrder.enuOrderType)
                        Case _mstrOrders_IFOCOTPOrderType
                            _IFOCOTPOrderType = CType(objXMLRootElement.ChildNodes.Item(intListIndex).InnerText, clsOrder.enuOrderType)
                    End Select
                Next
            End If

            blnLoadOK = True
        End If

        Return blnLoadOK
    End Function


    Friend Function fXMLSave() As Boolean
        Dim blnSaveOK As Boolean = False

        Try
            Dim objFileStream As System.IO.FileStream
            Dim objStreamWriter As System.IO.StreamWriter

            ' A fresh document holds all nine values each time, so the saved file contains every
            ' tag that fXMLLoad recognises.
            Dim objXML As New clsXML(_mstrXMLRootTag)
            objXML.fAddChildElement(_mstrNewOrder_AccountTag, Account, Nothing)
            objXML.fAddChildElement(_mstrNewOrder_IDOrderTypeTag, IDOrderType, Nothing)
            ' In Visual Basic CInt(True) is -1 and CInt(False) is 0, so the file holds these
            ' numbers rather than words.
            objXML.fAddChildElement(_mstrMain_ExecutorStartedTag, CInt(ExecutorStarted), Nothing)
            objXML.fAddChildElement(_mstrMain_DisplayOrderCancelQuestion, CInt(DisplayOrderCancelQuestion), Nothing)
            ' Enums are saved as their underlying integers, matching the numeric parse in
            ' fXMLLoad; renumbering enuOrderType would change what existing files load as.
            objXML.fAddChildElement(_mstrOrders_TSSLOrderType, CInt(_TrailingStopSLOrderType), Nothing)
            objXML.fAddChildElement(_mstrOrders_OCOSLOrderType, CInt(_OCOSLOrderType), Nothing)
            objXML.fAddChildElement(_mstrOrders_OCOTPOrderType, CInt(_OCOTPOrderType), Nothing)
            objXML.fAddChildElement(_mstrOrders_IFOCOSLOrderType, CInt(_IFOCOSLOrderType), Nothing)
            objXML.fAddChildElement(_mstrOrders_IFOCOTPOrderType, CInt(_IFOCOTPOrderType), Nothing)


            ' FileMode.Create truncates an existing file, so a save replaces all previous content.
            ' A missing Config folder makes this throw, which lands in the Catch below.
            objFileStream = New System.IO.FileStream(clsConfig.strLastSettingsFile, IO.FileMode.Create, IO.FileAccess.Write)
            objStreamWriter = New System.IO.StreamWriter(objFileStream)
            objStreamWriter.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            ' UTF-8 keeps an account name with Polish letters, and reads older ASCII files alike.
            objStreamWriter.Write(System.Convert.ToBase64String((System.Text.Encoding.UTF8.GetBytes(objXML.fToXMLString))))
            objStreamWriter.Close()

            objFileStream.Close()
            objFileStream = Nothing

            blnSaveOK = True
        Catch excError As Exception
        End Try

        Return blnSaveOK
    End Function

End Class
