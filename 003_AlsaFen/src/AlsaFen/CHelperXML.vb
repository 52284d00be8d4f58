' Helpers for reading and writing attributes on XmlDocument nodes and for finding child elements
' by attribute value. LoadOrCreate loads a document from an open stream. When parsing fails at the
' very first character, it replaces the caller's document with a new one holding only a
' declaration and an empty data root, and saves that to the stream's file path. The two lookup
' functions go through GetAttributeValueByName, which turns a missing attribute into an empty
' string. They therefore compare plain strings and return the first matching direct child, or
' Nothing.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Namespace AlsaFen
Public Module CHelperXML
    ''' <summary>
    ''' Overwrites an existing attribute in place; otherwise creates it through doc, so the new
    ''' attribute belongs to the same document as node.
    ''' </summary>
    Public Sub SetValueOrAppend(ByRef doc As XmlDocument, ByRef node As XmlNode, ByVal attribute As String, ByVal value As String)
        If (Not (node.Attributes(attribute)) Is Nothing) Then
            node.Attributes(attribute).Value = value
        Else
            Dim att As XmlAttribute = doc.CreateAttribute(attribute)
            att.Value = value
            node.Attributes.Append(att)
        End If
    End Sub
    Public Sub LoadOrCreate(ByRef doc As XmlDocument, ByRef fs As FileStream)
        Try
            doc.Load(fs)
        Catch ex As Exception
            ' The document is rebuilt only for a parse failure at line 1, position 1, as a
            ' blank file gives. Any other exception is passed on to the caller.
            If TypeOf ex Is XmlException AndAlso DirectCast(ex, XmlException).LineNumber = 1 AndAlso DirectCast(ex, XmlException).LinePosition = 1 Then
                ' Because doc is ByRef, the caller's variable now refers to this new document
                ' instead of the one that failed to load.
                doc = New XmlDocument()
                Dim xmlnode As XmlNode = doc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty)
                doc.AppendChild(xmlnode)
                Dim root As XmlNode = doc.CreateElement("data")
                doc.AppendChild(root)
                ' Saves through the stream's file path, not through fs itself.
                doc.Save(fs.Name)
            Else
                Throw
            End If
        End Try
    End Sub
    Public Function GetAttributeValueByName(node_in As XmlNode, sAttributeName As String) As String
        Dim listAttributes As New Dictionary(Of String, String)
        Dim collection As XmlAttributeCollection = node_in.Attributes
        ' Nodes such as text or comment nodes have no attribute collection and are treated as
        ' having no attributes.
        If collection Is Nothing Then Return ""

        For Each att As XmlAttribute In collection
            If listAttributes.ContainsKey(att.Name) = False Then
                listAttributes.Add(att.Name, att.Value)
            End If
        Next
        ' A missing attribute and an empty one both give "", so callers cannot tell them apart.
        If (listAttributes.ContainsKey(sAttributeName) = False) Then
            Return ""
        Else
            Return listAttributes(sAttributeName)
        End If
    End Function
    Public Function ContainsNodeByName(sName As String, node As XmlNode) As XmlNode
        Dim childs As XmlNodeList = node.ChildNodes
        For i = 0 To childs.Count - 1
            Dim c As XmlNode = childs.Item(i)
            ' Only direct children are checked. A child without a Name attribute reads as "", so
            ' it matches an empty sName.
            If GetAttributeValueByName(c, "Name") = sName Then
                Return c
            End If
        Next
        Return Nothing
    End Function
    Public Function ContainsNodeByFullPath(sFullPath As String, node As XmlNode) As XmlNode
        Dim childs As XmlNodeList = node.ChildNodes
        For i = 0 To childs.Count - 1
            Dim c As XmlNode = childs.Item(i)
            If GetAttributeValueByName(c, "FullPath") = sFullPath Then
                Return c
            End If
        Next
        Return Nothing
    End Function
End Module
End Namespace
