' Builds an XML document through a cursor. The constructor creates an upper-cased root and points
' both the current element and the last-appended node at it. fAddChildElement appends under the
' current element and records the new node. fStepInElement moves the cursor into that node so
' later children nest under it, and fStepOutElement moves back to the parent, so calls run add,
' step in, add children, step out.
Imports System.Xml

Public Class clsXML
    Inherits Xml.XmlDocument
    Private _xmlRoot As XmlNode
    Private _xmlCurrentElement As XmlNode
    Private _xmlLastAppend As XmlNode
    Friend Sub New(ByVal strRootName As String)
        _xmlRoot = Me.CreateElement(strRootName.ToUpper)
        Me.AppendChild(_xmlRoot)
        _xmlCurrentElement = _xmlRoot
        _xmlLastAppend = _xmlRoot
    End Sub
    Friend ReadOnly Property xmlRoot() As XmlElement
        Get
            Return CType(_xmlRoot, XmlElement)
        End Get
    End Property
    Friend Function fAddChildElement(ByVal strName As String, ByVal strValue As String, ByVal ParamArray Attributes() As clsAttribute) As XmlElement
        Dim _xmlChildElement As Xml.XmlElement = CreateElement(strName.ToUpper)
        ' A ParamArray called with no attributes gives an empty array and the loop simply runs
        ' zero times.
        If Not (IsNothing(Attributes)) Then 'dodaj atrybuty do child Element
            For Each attr As clsAttribute In Attributes
                _xmlChildElement.SetAttribute(attr.AttrName, attr.AttrValue)
            Next
        End If
        ' Setting InnerText stores the value as text, so markup characters in strValue are escaped
        ' rather than parsed.
        _xmlChildElement.InnerText = strValue
        _xmlCurrentElement.AppendChild(_xmlChildElement)
        _xmlLastAppend = _xmlChildElement
        Return _xmlChildElement
    End Function
    Friend Sub fStepInElement()
        ' Stepping in targets the most recently added element, so it must follow the
        ' fAddChildElement call whose node should become the parent.
        _xmlCurrentElement = _xmlLastAppend
    End Sub
    Friend Sub fStepOutElement()
        _xmlCurrentElement = _xmlCurrentElement.ParentNode
    End Sub
    ''' <summary>
    ''' GetElementsByTagName matches names case-sensitively, so the name must be upper case to count
    ''' elements built by this class.
    ''' </summary>
    Friend Function fCountTag(ByVal strTagName As String) As Integer
        Return GetElementsByTagName(strTagName).Count
    End Function
    Friend Function fToXMLString() As String
        Return Me.InnerXml
    End Function
End Class
''' <summary>
''' A name and value pair that fAddChildElement writes onto a new element, with the name kept in its
''' original case.
''' </summary>
Friend Class clsAttribute
    Private _AttrName As String = ""
    Friend Property AttrName() As String
        Get
            Return _AttrName
        End Get
        Set(ByVal value As String)
            _AttrName = value
        End Set
    End Property
    Private _AttrValue As String = ""
    Friend Property AttrValue() As String
        Get
            Return _AttrValue
        End Get
        Set(ByVal value As String)
            _AttrValue = value
        End Set
    End Property
    Friend Function Name() As String
        Return "clsAttribute"
    End Function
    Friend Sub New(ByVal strName As String, ByVal strValue As String)
        AttrName = strName
        AttrValue = strValue
    End Sub
End Class
