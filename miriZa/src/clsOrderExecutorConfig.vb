' Holds the order executor's settings: a refresh delay, the orders file path, the field separator
' and an ordered list of column elements. The list is a CollectionBase whose order is the column
' order the executor reads, so fMoveUp and fMoveDown change which line field feeds which order
' property. fXMLSave builds XML from the settings, takes its ASCII bytes and writes them as Base64
' text to clsConfig.strExecutorConfigFile, and fXMLLoad reverses those steps. Element names are
' not stored, so columns loaded from the file have empty names.
Imports System.IO
Imports System.Xml

Friend Class clsOrderExecutorConfig
    Inherits CollectionBase

    ''' <summary>
    ''' fXMLLoad compares uppercased, trimmed node names against these tags, so they must stay
    ''' uppercase to match.
    ''' </summary>
    Dim _mstrXMLRootTag As String = "EXECUTOR_CONFIG"
    Dim _mstrXMLRefreshDelayTag As String = "REFRESH_DELAY"
    Dim _mstrXMLPathTag As String = "PATH"
    Dim _mstrXMLSeparatorCharTag As String = "SEPARATOR_CHAR"
    Dim _mstrXMLElementTag As String = "ELEMENT"

    Friend RefreshDelay As Integer = 15
    ''' <summary>
    ''' By default the orders file sits next to the executable.
    ''' </summary>
    Friend Path As String = Application.StartupPath & "\orders.txt"
    Friend SeparatorChar As String = ";"

    ''' <summary>
    ''' The default columns number six and contain no PRICE_ACTIVATION, so a default setup never
    ''' reads activation prices.
    ''' </summary>
    Sub New()

        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.ACCOUNT, "Konto"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.SECURITY_NAME, "Nazwa papieru wart."))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.ORDER_TYPE, "Typ zlecenia"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.SIDE, "Kupno/Sprzedaż"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.AMOUNT, "Wielkość transakcji"))
        fAdd(New clsOrderExecutorElement(clsOrderExecutorElement.enuExecutorElements.PRICE_LIMIT, "Limit ceny"))

    End Sub

    Friend Function fAdd(ByVal Item As clsOrderExecutorElement) As Integer

        'Dodaje element do kolekcji
        '-------------------------------------------------------------------------------

        Return List.Add(Item)

    End Function

    Default Friend Property pItem(ByVal intIndex As Integer) As clsOrderExecutorElement

        'Zwraca obiekt
        '-------------------------------------------------------------------------------

        Get
            Return CType(List.Item(intIndex), clsOrderExecutorElement)

        End Get

        Set(ByVal Value As clsOrderExecutorElement)
            List.Item(intIndex) = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns the position of the first element with the given ID, or -1 if there is none. The
    ''' loop runs to the end but keeps only the first match.
    ''' </summary>
    Friend Function fIndexOf(ByVal intID As Integer) As Integer

        Dim i As Integer = 0
        Dim intIndex As Integer = -1

        For i = 0 To List.Count - 1 Step 1
            If intIndex = -1 Then
                If pItem(i).ID = intID Then
                    intIndex = i
                End If
            End If
        Next i

        Return intIndex

    End Function

    Friend Sub fMoveUp(ByVal intIndex As Integer)

        Dim objOrderExecutorElement As clsOrderExecutorElement = Nothing

        If intIndex > 0 Then

            ' Removes the element and inserts a copy one place earlier, so [A,B,C] becomes [A,C,B]
            ' for fMoveUp(2). An index of 0 does nothing.
            objOrderExecutorElement = pItem(intIndex).fClone()

            List.RemoveAt(intIndex)
            List.Insert(intIndex - 1, objOrderExecutorElement)

            objOrderExecutorElement = Nothing

        End If

    End Sub

    Friend Sub fMoveDown(ByVal intIndex As Integer)

        Dim objOrderExecutorElement As clsOrderExecutorElement = Nothing

        ' The last index does nothing. For [A,B,C], fMoveDown(0) gives [B,A,C].
        If intIndex < List.Count - 1 Then

            objOrderExecutorElement = pItem(intIndex).fClone()

            List.RemoveAt(intIndex)
            List.Insert(intIndex + 1, objOrderExecutorElement)

            objOrderExecutorElement = Nothing

        End If

    End Sub


    Friend Function fXMLLoad() As Boolean

        Dim blnResult As Boolean = False
        Dim str As String = ""
        Dim strFullPath As String = clsConfig.strExecutorConfigFile
        Dim i As Integer = 0

        If File.Exists(strFullPath) Then

            Dim objFileStream As New FileStream(strFullPath, FileMode.Open, FileAccess.Read)
            Dim objStreamReader As New StreamReader(objFileStream)

            objStreamReader.BaseStream.Seek(0, SeekOrigin.Begin)

            str = objStreamReader.ReadToEnd

            objStreamReader.Close()
            objFileStream.Close()

            objFileStream = Nothing

            ' The list is cleared only when the file exists, so a missing file keeps the defaults.
            ' A file with no ELEMENT entries leaves the column list empty.
            List.Clear()

            Dim objXML As New clsXML(_mstrXMLRootTag)

            ' Base64 decoding and LoadXml throw on malformed content, and nothing here catches it,
            ' so the exception reaches the clsOrderExecutor constructor.
            objXML.LoadXml(System.Text.Encoding.ASCII.GetString(Convert.FromBase64String(str)))

            Dim objRoot As XmlNodeList = objXML.GetElementsByTagName(_mstrXMLRootTag)

            If objRoot.Count > 0 Then

                Dim objElement As XmlElement = Nothing

                objElement = CType(objRoot.Item(0), XmlElement)

                For i = 0 To objElement.ChildNodes.Count - 1 Step 1

                    Select Case objElement.ChildNodes.Item(i).Name.ToUpper.Trim

                        Case _mstrXMLRefreshDelayTag
                            ' InnerText is converted implicitly, so non-numeric text throws.
                            RefreshDelay = objElement.ChildNodes.Item(i).InnerText

                        Case _mstrXMLPathTag
                            Path = objElement.ChildNodes.Item(i).InnerText

                        Case _mstrXMLSeparatorCharTag
                            SeparatorChar = objElement.ChildNodes.Item(i).InnerText

                        Case _mstrXMLElementTag
                            ' ELEMENT text holds the integer ID. Elements are added in document
                            ' order, which becomes the column order.
                            fAdd(New clsOrderExecutorElement(CInt(objElement.ChildNodes.Item(i).InnerText), ""))

                    End Select

                Next i

            End If

            ' True means the file existed and was parsed. False means the settings were left as
            ' they were.
            blnResult = True

        End If

        Return blnResult

    End Function

    Friend Function fXMLSave() As Boolean

        Dim strFullPath As String = clsConfig.strExecutorConfigFile
        Dim objXML As New clsXML(_mstrXMLRootTag)

        ' Tag order among these settings does not matter to fXMLLoad, which matches by name, but
        ' ELEMENT order does.
        objXML.fAddChildElement(_mstrXMLRefreshDelayTag, RefreshDelay)
        objXML.fAddChildElement(_mstrXMLSeparatorCharTag, SeparatorChar)
        objXML.fAddChildElement(_mstrXMLPathTag, Path)

        For i As Integer = 0 To List.Count - 1

            objXML.fAddChildElement(_mstrXMLElementTag, pItem(i).ID)

        Next

        ' FileMode.Create replaces any existing file completely.
        Dim fileStream As New FileStream(strFullPath, FileMode.Create, FileAccess.Write)
        Dim objStreamWriter As New StreamWriter(fileStream)

        objStreamWriter.BaseStream.Seek(0, SeekOrigin.Begin)

        objStreamWriter.Write(System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(objXML.fToXMLString())))

        objStreamWriter.Close()
        fileStream.Close()
        ' Always returns True when reached; a failed write throws instead.
        Return True

    End Function

End Class
