' A small replacement written for this project for the XML DOM component that the form store uses to
' write and read its form-definition files, doing the work through System.Xml (XmlDocument). The
' types keep the names the code uses; only the members it calls.
Imports System.IO
Imports System.Xml

''' <summary>A node of the document; For Each over childNodes and attributes gives nodes again.</summary>
Public Class IXMLDOMNode
    Friend ReadOnly Node As XmlNode

    Friend Sub New(pNode As XmlNode)
        Node = pNode
    End Sub

    Friend Shared Function Wrap(pNode As XmlNode) As IXMLDOMNode
        If TypeOf pNode Is XmlElement Then Return New IXMLDOMElement(pNode)
        If TypeOf pNode Is XmlAttribute Then Return New IXMLDOMAttribute(pNode)
        Return New IXMLDOMNode(pNode)
    End Function

    Public ReadOnly Property nodeName As String
        Get
            Return Node.Name
        End Get
    End Property

    ''' <summary>The text of an attribute (Nothing for an element); a value set is stored as its string form.</summary>
    Public Property nodeValue As Object
        Get
            Return Node.Value
        End Get
        Set(value As Object)
            Node.Value = CStr(value)
        End Set
    End Property

    Public ReadOnly Property childNodes As IEnumerable(Of IXMLDOMNode)
        Get
            Return Node.ChildNodes.Cast(Of XmlNode).Select(AddressOf Wrap).ToList()
        End Get
    End Property

    ''' <summary>The attributes of an element; Nothing for other nodes.</summary>
    Public ReadOnly Property attributes As IEnumerable(Of IXMLDOMNode)
        Get
            If Node.Attributes Is Nothing Then Return Nothing
            Return Node.Attributes.Cast(Of XmlNode).Select(AddressOf Wrap).ToList()
        End Get
    End Property

    Public Function hasChildNodes() As Boolean
        Return Node.HasChildNodes
    End Function

    Public Function appendChild(newChild As IXMLDOMNode) As IXMLDOMNode
        Node.AppendChild(newChild.Node)
        Return newChild
    End Function
End Class

Public Class IXMLDOMElement
    Inherits IXMLDOMNode

    Friend Sub New(pNode As XmlNode)
        MyBase.New(pNode)
    End Sub

    Public Sub setAttributeNode(attribute As IXMLDOMAttribute)
        CType(Node, XmlElement).SetAttributeNode(CType(attribute.Node, XmlAttribute))
    End Sub
End Class

Public Class IXMLDOMAttribute
    Inherits IXMLDOMNode

    Friend Sub New(pNode As XmlNode)
        MyBase.New(pNode)
    End Sub

    Public ReadOnly Property value As Object
        Get
            Return nodeValue
        End Get
    End Property
End Class

Public Class DOMDocument60
    Inherits IXMLDOMNode

    Public Sub New()
        MyBase.New(New XmlDocument())
    End Sub

    Private ReadOnly Property Doc As XmlDocument
        Get
            Return CType(Node, XmlDocument)
        End Get
    End Property

    ' Loading is always synchronous and unvalidated here.
    Public Property async As Boolean
    Public Property validateOnParse As Boolean

    Public Property preserveWhiteSpace As Boolean
        Get
            Return Doc.PreserveWhitespace
        End Get
        Set(value As Boolean)
            Doc.PreserveWhitespace = value
        End Set
    End Property

    ''' <summary>Replaces the document with the parsed text; False when the text is not well-formed XML.</summary>
    Public Function loadXML(bstrXML As String) As Boolean
        Try
            Doc.LoadXml(bstrXML)
            Return True
        Catch ex As XmlException
            Doc.RemoveAll()
            Return False
        End Try
    End Function

    ''' <summary>The document as text; line breaks in attribute values are kept as character references.</summary>
    Public ReadOnly Property xml As String
        Get
            Dim lText As New StringWriter
            If TypeOf Doc.FirstChild Is XmlDeclaration Then lText.Write(Doc.FirstChild.OuterXml)
            Using lWriter As XmlWriter = XmlWriter.Create(lText, New XmlWriterSettings With {.OmitXmlDeclaration = True, .NewLineHandling = NewLineHandling.Entitize})
                Doc.Save(lWriter)
            End Using
            Return lText.ToString()
        End Get
    End Property

    Public Function createElement(tagName As String) As IXMLDOMElement
        Return New IXMLDOMElement(Doc.CreateElement(tagName))
    End Function

    Public Function createAttribute(name As String) As IXMLDOMAttribute
        Return New IXMLDOMAttribute(Doc.CreateAttribute(name))
    End Function

    Public Function createComment(data As String) As IXMLDOMNode
        Return New IXMLDOMNode(Doc.CreateComment(data))
    End Function

    ''' <summary>Read from its text, so that the target "xml" makes the document's XML declaration, e.g. version='1.0'.</summary>
    Public Function createProcessingInstruction(target As String, data As String) As IXMLDOMNode
        Dim lInstruction As New XmlDocument
        lInstruction.LoadXml("<?" & target & " " & data & "?><x/>")
        Return New IXMLDOMNode(Doc.ImportNode(lInstruction.FirstChild, True))
    End Function
End Class

''' <summary>The class the project makes with New; it is the document itself.</summary>
Public Class DOMDocument60Class
    Inherits DOMDocument60
End Class
