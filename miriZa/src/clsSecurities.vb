' Keeps the list of securities read from the XML file at clsConfig.strSecuritiesFile and writes it
' back to that file. fXMLLoad turns each STOCK element into a clsSecurity, asks evtGetIsin
' handlers for any missing ISIN, and narrows the generic futures group. It calls fXMLSave when at
' least one group was narrowed. Entries can be found by name or ISIN. Selection is edited in two
' stages per entry: fSetTmpSelection copies the saved choice into a scratch flag, the scratch flag
' is changed, and fApproveSelection commits it.
Imports miriZa.clsSecuritiesSelectionGroup

Friend Class clsSecurities
    Inherits CollectionBase


    ''' <summary>
    ''' Raised by fXMLLoad with the entry's name when its ISIN attribute is empty. A handler fills
    ''' strISIN through the ByRef parameter; with no handler the ISIN stays empty.
    ''' </summary>
    Friend Event evtGetIsin(ByVal strSymbol As String, ByRef strISIN As String)

#Region "XML Consts"
    ''' <summary>
    ''' Element and attribute names shared by load and save. Load compares them to the file's names
    ''' after upper-casing and trimming both sides.
    ''' </summary>
    Private _strXMLRootName As String = "SECURITIES"
    Private _strXMLElementName As String = "STOCK"
    Private _strXMLAttrSymbolName As String = "S_SYMBOL"
    Private _strXMLAttrNameName As String = "S_NAME"
    Private _strXMLAttrGroupName As String = "S_GROUP"
    Private _strXMLAttrSelectedName As String = "S_SELECTED"
    Private _strXMLAttrIsinName As String = "S_ISIN"
    Private _strXMLAttrOffersName As String = "S_OFFERS"

#End Region

    'Object "clsSecurity"
    '*************************************************************************
    Friend Function fAdd(ByVal Item As clsSecurity) As Integer

        ' Returns the zero-based position the item was stored at.
        fAdd = Me.List.Add(Item)

    End Function

    Friend Default Property pItem(ByVal intIndex As Integer) As clsSecurity
        Get
            Return Me.List.Item(intIndex)
        End Get
        Set(ByVal Value As clsSecurity)
            Me.List.Item(intIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Linear, case-insensitive search on the trimmed Name. Returns the first match, so with
    ''' duplicate names a later entry is never found. Returns -1 when the list is empty or nothing
    ''' matches, so callers must test for -1 before indexing.
    ''' </summary>
    Friend ReadOnly Property pIndexByName(ByVal strName As String) As Integer
        Get
            Dim intAns As Integer = -1
            Dim intRes As Integer = -1
            Dim intCount As Integer = 0

            'Change object to uppercase
            strName = strName.ToUpper.Trim

            ' The intRes = -1 test stops the scan at the first hit.
            While intRes = -1 And intCount < Me.List.Count
                If Me.pItem(intCount).Name.ToUpper.Trim = strName Then
                    intRes = intCount
                End If

                intCount = intCount + 1
            End While

            intAns = intRes

            Return intAns
        End Get
    End Property


    ''' <summary>
    ''' The same first-match search as pIndexByName, applied to the ISIN, and it also returns -1 on
    ''' no match.
    ''' </summary>
    Friend ReadOnly Property pIndexByIsin(ByVal strIsin As String) As Integer
        Get
            Dim intAns As Integer = -1
            Dim intRes As Integer = -1
            Dim intCount As Integer = 0

            'Change object to uppercase
            strIsin = strIsin.ToUpper.Trim

            While intRes = -1 And intCount < Me.List.Count
                If Me.pItem(intCount).ISIN.ToUpper.Trim = strIsin Then
                    intRes = intCount
                End If

                intCount = intCount + 1
            End While

            intAns = intRes

            Return intAns
        End Get
    End Property


    ''' <summary>
    ''' Replaces the whole list with the file's contents and returns True; file or parse errors
    ''' propagate as exceptions.
    ''' </summary>
    Friend Function fXMLLoad() As Boolean
        Dim strISIN As String = ""
        Dim strSymbol As String = ""
        Dim strName As String = ""
        Dim enuGroup As enuSecuritiesGroups = enuSecuritiesGroups.STOCK
        Dim blnSelected As Boolean = False
        Dim intOffers As Integer = 1

        Dim intCount As Integer = 0
        Dim intAttr As Integer = 0

        Dim objXML As New clsXML(_strXMLRootName)
        objXML.XmlResolver = Nothing
        Dim filReadFile As New IO.FileStream(clsConfig.strSecuritiesFile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim strmRead As New IO.StreamReader(filReadFile)
        strmRead.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        Dim strContent As String = strmRead.ReadToEnd
        strmRead.Close()
        filReadFile.Close()
        ' Parsing happens before Clear, so a file that fails to parse throws and leaves the
        ' current list as it was.
        objXML.LoadXml(strContent)

        'Empty the list object
        Me.Clear()

        'Add to "flagUpdate" control because futures calculation
        Dim flagUpdate As Boolean = False

        'Get the symbol list
        Dim elemCollection As System.Xml.XmlNodeList
        elemCollection = objXML.GetElementsByTagName(_strXMLRootName)

        If elemCollection.Count > 0 Then
            Dim objElement As System.Xml.XmlElement = elemCollection.Item(0)

            ' Only direct children of the first SECURITIES element are read, and children with
            ' other names are ignored.
            For intCount = 0 To objElement.ChildNodes.Count - 1
                'Checks if it is a symbol node
                If objElement.ChildNodes.Item(intCount).Name.ToUpper.Trim = _strXMLElementName.ToUpper.Trim Then
                    For intAttr = 0 To objElement.ChildNodes.Item(intCount).Attributes.Count - 1
                        Select Case objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Name.ToUpper.Trim
                            Case _strXMLAttrIsinName.ToUpper.Trim
                                strISIN = objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Value

                            Case _strXMLAttrSymbolName.ToUpper.Trim
                                strSymbol = objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Value

                            Case _strXMLAttrNameName.ToUpper.Trim
                                strName = objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Value

                            Case _strXMLAttrGroupName.ToUpper.Trim
                                ' Attribute text is converted implicitly to the enum, Boolean and
                                ' Integer targets; text that cannot be converted throws and ends
                                ' the load.
                                enuGroup = objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Value

                            Case _strXMLAttrSelectedName.ToUpper.Trim
                                blnSelected = objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Value

                            Case _strXMLAttrOffersName.ToUpper.Trim
                                intOffers = objElement.ChildNodes.Item(intCount).Attributes.Item(intAttr).Value

                        End Select
                    Next

                    ' Elements whose name is shorter than 3 characters are not added. The
                    ' attribute variables are reset only after an entry is added, so values from a
                    ' skipped element carry into the next element unless it sets them.
                    If strName.Trim.Length >= 3 Then

                        'Check if we have the isin
                        If strISIN.Trim.Length = 0 Then
                            RaiseEvent evtGetIsin(strName, strISIN)
                        End If

                        'For futures specific groups
                        If enuGroup = clsSecuritiesSelectionGroup.enuSecuritiesGroups.FUTURES Then
                            ' Each test requires the code to start at the second character of the
                            ' name. For example, "XW20A" gives IndexOf("W20") = 1 and becomes
                            ' FUTURES_INDEX, while "W20A" gives 0 and falls through to the later
                            ' tests.
                            If strName.IndexOf("W20") = 1 Or strName.IndexOf("W40") = 1 Then
                                enuGroup = enuSecuritiesGroups.FUTURES_INDEX
                            ElseIf strName.IndexOf("USD") = 1 Or strName.IndexOf("EUR") = 1 Or strName.IndexOf("CHF") = 1 Then
                                enuGroup = enuSecuritiesGroups.FUTURES_CURRENCY
                            Else
                                enuGroup = enuSecuritiesGroups.FUTURES_STOCK
                            End If

                            'Add to "flagUpdate" control
                            flagUpdate = True

                        End If

                        'Add to symbol list
                        Me.fAdd(New clsSecurity(strISIN, strSymbol, strName, enuGroup, blnSelected, intOffers))

                        ' Restores the defaults so the next element starts from STOCK, not
                        ' selected, with 1 offer.
                        strISIN = ""
                        strSymbol = ""
                        strName = ""
                        enuGroup = enuSecuritiesGroups.STOCK
                        blnSelected = False
                        intOffers = 1

                    End If
                End If
            Next
        End If

        'is futures need save
        If flagUpdate Then Me.fXMLSave()

        Return True
    End Function

    ''' <summary>
    ''' Writes every entry in list order as a STOCK element with ISIN, name, group, selection and
    ''' offers, then returns True. No symbol attribute is written.
    ''' </summary>
    Friend Function fXMLSave() As Boolean
        Dim filSaveFile As IO.FileStream
        Dim objXML As New clsXML(_strXMLRootName)
        Dim intCount As Integer = 0


        For intCount = 0 To Me.List.Count - 1

            objXML.fAddChildElement(_strXMLElementName, "", _
            New clsAttribute(_strXMLAttrIsinName, Me.pItem(intCount).ISIN), _
            New clsAttribute(_strXMLAttrNameName, Me.pItem(intCount).Name), _
            New clsAttribute(_strXMLAttrGroupName, Me.pItem(intCount).Group), _
            New clsAttribute(_strXMLAttrSelectedName, Me.pItem(intCount).Selected), _
            New clsAttribute(_strXMLAttrOffersName, Me.pItem(intCount).Offers))
        Next

        ' FileMode.Create replaces any existing file, so the file afterwards holds only the
        ' current list.
        filSaveFile = New IO.FileStream(clsConfig.strSecuritiesFile, IO.FileMode.Create, IO.FileAccess.Write)
        Dim strmWrite As New IO.StreamWriter(filSaveFile)
        strmWrite.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        strmWrite.Write(objXML.fToXMLString)
        strmWrite.Close()
        filSaveFile.Close()

        Return True
    End Function

    ''' <summary>
    ''' Commits each entry's scratch selection into Selected.
    ''' </summary>
    Friend Sub fApproveSelection()
        Dim intCount As Integer

        For intCount = 0 To Me.List.Count - 1
            Me.pItem(intCount).fApproveSelection()
        Next
    End Sub

    ''' <summary>
    ''' Starts an edit by copying each entry's Selected into its scratch flag.
    ''' </summary>
    Friend Sub fSetTmpSelection()
        Dim intCount As Integer

        For intCount = 0 To Me.List.Count - 1
            Me.pItem(intCount).fSetTmpSelection()
        Next
    End Sub

    ''' <summary>
    ''' Marks every entry as selected in the scratch flag only; nothing changes until
    ''' fApproveSelection runs.
    ''' </summary>
    Friend Sub fSelectAllTmp()
        Dim intCount As Integer

        For intCount = 0 To Me.List.Count - 1
            Me.pItem(intCount).fSelectAllTmp()
        Next
    End Sub

End Class
'*************************************************************************

Friend Class clsSecurity

    Private _ISIN As String = ""
    Private _Name As String = ""
    Private _Group As clsSecuritiesSelectionGroup.enuSecuritiesGroups = clsSecuritiesSelectionGroup.enuSecuritiesGroups.STOCK
    Private _Selected As Boolean = False
    ''' <summary>
    ''' No method in this file reads or changes this flag apart from its property.
    ''' </summary>
    Private _Locked As Boolean = False
    ''' <summary>
    ''' Scratch selection, meaningful only between fSetTmpSelection and fApproveSelection.
    ''' </summary>
    Private _SelectedTmp As Boolean = False
    Private _Offers As Integer = 1


    Friend Property ISIN() As String
        Get
            Return _ISIN
        End Get
        Set(ByVal Value As String)
            _ISIN = Value
        End Set
    End Property

    Friend Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Friend Property Group() As clsSecuritiesSelectionGroup.enuSecuritiesGroups
        Get
            Return _Group
        End Get
        Set(ByVal Value As clsSecuritiesSelectionGroup.enuSecuritiesGroups)
            _Group = Value
        End Set
    End Property

    Friend Property Selected() As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal Value As Boolean)
            _Selected = Value
        End Set
    End Property

    Friend Property Locked() As Boolean
        Get
            Return _Locked
        End Get
        Set(ByVal Value As Boolean)
            _Locked = Value
        End Set
    End Property

    Friend Property SelectedTmp() As Boolean
        Get
            Return _SelectedTmp
        End Get
        Set(ByVal Value As Boolean)
            _SelectedTmp = Value
        End Set
    End Property

    Friend Property Offers() As Integer
        Get
            Return _Offers
        End Get
        Set(ByVal Value As Integer)
            _Offers = Value
        End Set
    End Property


    ''' <summary>
    ''' strSymbol is not stored, and Locked and SelectedTmp keep their False defaults.
    ''' </summary>
    Friend Sub New(ByVal strISIN As String, ByVal strSymbol As String, ByVal strName As String, ByVal Group As clsSecuritiesSelectionGroup.enuSecuritiesGroups, ByVal blnSelected As Boolean, ByVal intOffers As Integer)
        _ISIN = strISIN
        _Name = strName
        _Group = Group
        _Selected = blnSelected
        _Offers = intOffers
    End Sub

    Friend Sub New()
    End Sub


    Friend Sub fApproveSelection()
        _Selected = Me.SelectedTmp
    End Sub

    Friend Sub fSetTmpSelection()
        _SelectedTmp = _Selected
    End Sub

    Friend Sub fSelectAllTmp()
        _SelectedTmp = True
    End Sub

End Class
