' Holds per-item settings that are stored in an XML configuration document and restored from it.
' Two classes keep a documentation path plus one EventProperties set each for parts, assemblies
' and drawings. The other two keep a single linked file path. Each class reads its values in a
' constructor that takes the parent XmlNode, and writes them back through methods that build child
' elements with the same names. A saved element, appended under a parent, can therefore be fed
' back to the node constructor to restore the object. The parameterless constructors leave the
' initializer defaults in place.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports AlsaFen.AlsaFen.CLogHelper

Namespace AlsaFen
Public Class CBAT_Properties

    ''' <summary>
    ''' Each instance creates its own three EventProperties objects, and the node constructor fills
    ''' these in place rather than replacing them.
    ''' </summary>
    Public Property PRT_EventProperties As New EventProperties(EventProperties.EventTypes_e.PART)
    Public Property ASM_EventProperties As New EventProperties(EventProperties.EventTypes_e.ASSEMBLY)
    Public Property DRW_EventProperties As New EventProperties(EventProperties.EventTypes_e.DRAWING)
    ''' <summary>
    ''' Stays empty unless a Documentation element is read, and PropertiesToNode writes it back as
    ''' the FilePath value.
    ''' </summary>
    Public Property Documentation As String = ""

    Sub New()

    End Sub

    ''' <summary>
    ''' node is the parent element, and Documentation and Events are looked up as its direct
    ''' children by relative XPath. An element from EventsToNode or PropertiesToNode must be
    ''' appended under the node passed here, not passed itself. Either child may be absent, which
    ''' leaves that part at its defaults.
    ''' </summary>
    Sub New(node As Xml.XmlNode)
        Dim docNode As Xml.XmlNode = node.SelectSingleNode("Documentation")
        If Not docNode Is Nothing Then
            Me.Documentation = CHelperXML.GetAttributeValueByName(docNode, "FilePath")
        End If

        Dim EventsNode As Xml.XmlNode = node.SelectSingleNode("Events")
        If Not EventsNode Is Nothing Then
            Dim PRTEventNode As Xml.XmlNode = EventsNode.SelectSingleNode("PART")
            Dim ASMEventNode As Xml.XmlNode = EventsNode.SelectSingleNode("ASSEMBLY")
            Dim DRWEventNode As Xml.XmlNode = EventsNode.SelectSingleNode("DRAWING")
            ' All three type elements must exist. If any one is missing, none of the three sets is
            ' loaded, so a file holding only PART keeps the defaults for PART too. And evaluates
            ' every operand, which does no harm here since each operand is a Nothing test.
            If Not PRTEventNode Is Nothing And Not ASMEventNode Is Nothing And Not DRWEventNode Is Nothing Then
                ' Each of the six attributes maps to the EventProperties property of the same
                ' name, for all three document types.
                Me.PRT_EventProperties.OpenPost = CHelperXML.GetAttributeValueByName(PRTEventNode, "OpenPost")
                Me.PRT_EventProperties.SavePost = CHelperXML.GetAttributeValueByName(PRTEventNode, "SavePost")
                Me.PRT_EventProperties.SaveAsPost = CHelperXML.GetAttributeValueByName(PRTEventNode, "SaveAsPost")
                Me.PRT_EventProperties.ClosePre = CHelperXML.GetAttributeValueByName(PRTEventNode, "ClosePre")
                Me.PRT_EventProperties.SavePre = CHelperXML.GetAttributeValueByName(PRTEventNode, "SavePre")
                Me.PRT_EventProperties.SaveAsPre = CHelperXML.GetAttributeValueByName(PRTEventNode, "SaveAsPre")

                Me.ASM_EventProperties.OpenPost = CHelperXML.GetAttributeValueByName(ASMEventNode, "OpenPost")
                Me.ASM_EventProperties.SavePost = CHelperXML.GetAttributeValueByName(ASMEventNode, "SavePost")
                Me.ASM_EventProperties.SaveAsPost = CHelperXML.GetAttributeValueByName(ASMEventNode, "SaveAsPost")
                Me.ASM_EventProperties.ClosePre = CHelperXML.GetAttributeValueByName(ASMEventNode, "ClosePre")
                Me.ASM_EventProperties.SavePre = CHelperXML.GetAttributeValueByName(ASMEventNode, "SavePre")
                Me.ASM_EventProperties.SaveAsPre = CHelperXML.GetAttributeValueByName(ASMEventNode, "SaveAsPre")

                Me.DRW_EventProperties.OpenPost = CHelperXML.GetAttributeValueByName(DRWEventNode, "OpenPost")
                Me.DRW_EventProperties.SavePost = CHelperXML.GetAttributeValueByName(DRWEventNode, "SavePost")
                Me.DRW_EventProperties.SaveAsPost = CHelperXML.GetAttributeValueByName(DRWEventNode, "SaveAsPost")
                Me.DRW_EventProperties.ClosePre = CHelperXML.GetAttributeValueByName(DRWEventNode, "ClosePre")
                Me.DRW_EventProperties.SavePre = CHelperXML.GetAttributeValueByName(DRWEventNode, "SavePre")
                Me.DRW_EventProperties.SaveAsPre = CHelperXML.GetAttributeValueByName(DRWEventNode, "SaveAsPre")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds an Events element with one child per document type, each from EventProperties.ToNode.
    ''' doc must be the document the result will be inserted into, because XmlNode.AppendChild
    ''' rejects nodes created by another XmlDocument.
    ''' </summary>
    Public Function EventsToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
        Dim PRTeventsNode As Xml.XmlNode = PRT_EventProperties.ToNode(doc)
        Dim ASMeventsNode As Xml.XmlNode = ASM_EventProperties.ToNode(doc)
        Dim DRWeventsNode As Xml.XmlNode = DRW_EventProperties.ToNode(doc)
        ' The reader looks up PART, ASSEMBLY and DRAWING by name, so the append order
        ' below does not affect loading.
        Dim retNode As Xml.XmlNode = doc.CreateElement("Events")
        retNode.AppendChild(PRTeventsNode)
        retNode.AppendChild(ASMeventsNode)
        retNode.AppendChild(DRWeventsNode)
        Return retNode
    End Function
    ''' <summary>
    ''' Returns a detached Documentation element. The caller must append it and the Events element
    ''' under the same parent for the node constructor to find both.
    ''' </summary>
    Public Function PropertiesToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
        Dim retNode As Xml.XmlNode = doc.CreateElement("Documentation")
        CHelperXML.SetValueOrAppend(doc, retNode, "FilePath", Documentation)
        Return retNode
    End Function
End Class

''' <summary>
''' Same fields, XML layout and loading rules as CBAT_Properties. The two share no code, so a format
''' change must be made in both to keep their files readable the same way.
''' </summary>
Public Class CEXE_Properties

    Public Property PRT_EventProperties As New EventProperties(EventProperties.EventTypes_e.PART)
    Public Property ASM_EventProperties As New EventProperties(EventProperties.EventTypes_e.ASSEMBLY)
    Public Property DRW_EventProperties As New EventProperties(EventProperties.EventTypes_e.DRAWING)
    Public Property Documentation As String = ""

    Sub New()

    End Sub
    ''' <summary>
    ''' Documentation and Events are read as direct children of node, exactly as in CBAT_Properties.
    ''' </summary>
    Sub New(node As Xml.XmlNode)
        Dim docNode As Xml.XmlNode = node.SelectSingleNode("Documentation")
        If Not docNode Is Nothing Then
            Me.Documentation = CHelperXML.GetAttributeValueByName(docNode, "FilePath")
        End If

        Dim EventsNode As Xml.XmlNode = node.SelectSingleNode("Events")
        If Not EventsNode Is Nothing Then
            Dim PRTEventNode As Xml.XmlNode = EventsNode.SelectSingleNode("PART")
            Dim ASMEventNode As Xml.XmlNode = EventsNode.SelectSingleNode("ASSEMBLY")
            Dim DRWEventNode As Xml.XmlNode = EventsNode.SelectSingleNode("DRAWING")
            ' As in CBAT_Properties, a missing PART, ASSEMBLY or DRAWING element skips loading all
            ' three sets.
            If Not PRTEventNode Is Nothing And Not ASMEventNode Is Nothing And Not DRWEventNode Is Nothing Then
                Me.PRT_EventProperties.OpenPost = CHelperXML.GetAttributeValueByName(PRTEventNode, "OpenPost")
                Me.PRT_EventProperties.SavePost = CHelperXML.GetAttributeValueByName(PRTEventNode, "SavePost")
                Me.PRT_EventProperties.SaveAsPost = CHelperXML.GetAttributeValueByName(PRTEventNode, "SaveAsPost")
                Me.PRT_EventProperties.ClosePre = CHelperXML.GetAttributeValueByName(PRTEventNode, "ClosePre")
                Me.PRT_EventProperties.SavePre = CHelperXML.GetAttributeValueByName(PRTEventNode, "SavePre")
                Me.PRT_EventProperties.SaveAsPre = CHelperXML.GetAttributeValueByName(PRTEventNode, "SaveAsPre")

                Me.ASM_EventProperties.OpenPost = CHelperXML.GetAttributeValueByName(ASMEventNode, "OpenPost")
                Me.ASM_EventProperties.SavePost = CHelperXML.GetAttributeValueByName(ASMEventNode, "SavePost")
                Me.ASM_EventProperties.SaveAsPost = CHelperXML.GetAttributeValueByName(ASMEventNode, "SaveAsPost")
                Me.ASM_EventProperties.ClosePre = CHelperXML.GetAttributeValueByName(ASMEventNode, "ClosePre")
                Me.ASM_EventProperties.SavePre = CHelperXML.GetAttributeValueByName(ASMEventNode, "SavePre")
                Me.ASM_EventProperties.SaveAsPre = CHelperXML.GetAttributeValueByName(ASMEventNode, "SaveAsPre")

                Me.DRW_EventProperties.OpenPost = CHelperXML.GetAttributeValueByName(DRWEventNode, "OpenPost")
                Me.DRW_EventProperties.SavePost = CHelperXML.GetAttributeValueByName(DRWEventNode, "SavePost")
                Me.DRW_EventProperties.SaveAsPost = CHelperXML.GetAttributeValueByName(DRWEventNode, "SaveAsPost")
                Me.DRW_EventProperties.ClosePre = CHelperXML.GetAttributeValueByName(DRWEventNode, "ClosePre")
                Me.DRW_EventProperties.SavePre = CHelperXML.GetAttributeValueByName(DRWEventNode, "SavePre")
                Me.DRW_EventProperties.SaveAsPre = CHelperXML.GetAttributeValueByName(DRWEventNode, "SaveAsPre")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The doc passed here must be the document the Events element will be appended into, since its
    ''' children are created by doc.
    ''' </summary>
    Public Function EventsToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
        Dim PRTeventsNode As Xml.XmlNode = PRT_EventProperties.ToNode(doc)
        Dim ASMeventsNode As Xml.XmlNode = ASM_EventProperties.ToNode(doc)
        Dim DRWeventsNode As Xml.XmlNode = DRW_EventProperties.ToNode(doc)
        Dim retNode As Xml.XmlNode = doc.CreateElement("Events")
        retNode.AppendChild(PRTeventsNode)
        retNode.AppendChild(ASMeventsNode)
        retNode.AppendChild(DRWeventsNode)
        Return retNode
    End Function
    Public Function PropertiesToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
        Dim retNode As Xml.XmlNode = doc.CreateElement("Documentation")
        CHelperXML.SetValueOrAppend(doc, retNode, "FilePath", Documentation)
        Return retNode
    End Function
End Class

''' <summary>
''' Keeps one path, stored as the FilePath value of a LinkedFilePath child element. CINI_Properties
''' uses the identical layout.
''' </summary>
Public Class CDOKU_Properties
    Public Property LinkedFilePath As String = ""

    Sub New()

    End Sub

    ''' <summary>
    ''' If node has no LinkedFilePath child, LinkedFilePath keeps its empty initial value.
    ''' </summary>
    Sub New(node As Xml.XmlNode)
        Dim PathNode As Xml.XmlNode = node.SelectSingleNode("LinkedFilePath")
        If Not PathNode Is Nothing Then
            Me.LinkedFilePath = CHelperXML.GetAttributeValueByName(PathNode, "FilePath")
        End If
    End Sub

    ''' <summary>
    ''' Returns a detached element that must be appended under the node later handed to New(node),
    ''' not passed to it directly.
    ''' </summary>
    Public Function PropertiesToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
        Dim retNode As Xml.XmlNode = doc.CreateElement("LinkedFilePath")
        CHelperXML.SetValueOrAppend(doc, retNode, "FilePath", LinkedFilePath)

        Return retNode
    End Function
End Class

''' <summary>
''' Same layout as CDOKU_Properties, so an element saved by one class can be read by the other.
''' </summary>
Public Class CINI_Properties
    Public Property LinkedFilePath As String = ""

    Sub New()

    End Sub

    ''' <summary>
    ''' A missing LinkedFilePath child leaves the path empty.
    ''' </summary>
    Sub New(node As Xml.XmlNode)
        Dim PathNode As Xml.XmlNode = node.SelectSingleNode("LinkedFilePath")
        If Not PathNode Is Nothing Then
            Me.LinkedFilePath = CHelperXML.GetAttributeValueByName(PathNode, "FilePath")
        End If
    End Sub

    ''' <summary>
    ''' doc must own the parent this element is appended to, because the element is created through
    ''' doc.
    ''' </summary>
    Public Function PropertiesToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
        Dim retNode As Xml.XmlNode = doc.CreateElement("LinkedFilePath")
        CHelperXML.SetValueOrAppend(doc, retNode, "FilePath", LinkedFilePath)

        Return retNode
    End Function
End Class
End Namespace
