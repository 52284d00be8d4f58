' Models one file inside a work folder: it picks a file type from the path's extension, attaches
' the matching properties object, and converts the whole record to and from XML. One constructor
' builds a record with default properties from a name and path, and the other rebuilds it from a
' stored XmlNode. ToNode writes a CFile element with Name and FullPath attributes plus the chosen
' properties' child nodes, and the XmlNode constructors read those same children back.
' CSWP_Properties carries four sets of event flags, a module method and a documentation string,
' stored under Events and Modul child elements.
Imports System.IO
Imports System.Xml

Namespace AlsaFen
Public Class CFile
    ''' <summary>
    ''' Extensions the constructors recognize. For any other extension Type keeps its default value,
    ''' the first member swp, and no properties object is created, so Type alone cannot tell an
    ''' unrecognized file from a real swp file.
    ''' </summary>
    Public Enum FileTypes_e
        swp
        exe
        bat
        pdf
        docx
        txt
        ini
    End Enum

    Public Enum EventTypes_e
        OpenPost
        SavePost
        SaveAsPost
        ClosePre
        SavePre
        SaveAsPre
        CommandPost
        CommandPre
    End Enum

    ''' <summary>
    ''' Its Path is what GetShortPathName strips from FullPath.
    ''' </summary>
    Public Property WorkFolder As CWorkFolder = Nothing
    Public Property Name As String = ""
    Public Property FullPath As String = ""
    Public Property Type As FileTypes_e
    Public Property Extension As String = ""

    ''' <summary>
    ''' The constructors set at most one of these properties objects and leave the rest Nothing;
    ''' ToNode relies on those Nothing checks to decide which children to write.
    ''' </summary>
    Public Property swp_Properties As CSWP_Properties
    Public Property bat_Properties As CBAT_Properties
    Public Property exe_Properties As CEXE_Properties

    Public Property doku_Properties As CDOKU_Properties
    Public Property ini_Properties As CINI_Properties

    Public Sub New(ByRef workFolder As CWorkFolder, Name_IN As String, FullPath_IN As String)
        Me.WorkFolder = workFolder
        Name = Name_IN
        FullPath = FullPath_IN
        ' Takes the text after the last dot, lowercased, so "C:\Macros\Tool.SWP" gives "swp". With
        ' no dot, LastIndexOf returns -1, the start index becomes 0, and the whole path becomes
        ' the extension, which falls through to Case Else.
        Extension = FullPath.Substring(FullPath.LastIndexOf(".") + 1).ToLower

        Select Case Extension
            Case "swp"
                Type = FileTypes_e.swp
                swp_Properties = New CSWP_Properties

            Case "exe"
                Type = FileTypes_e.exe
                exe_Properties = New CEXE_Properties
            Case "bat"
                Type = FileTypes_e.bat
                bat_Properties = New CBAT_Properties

            Case "pdf"
                Type = FileTypes_e.pdf
                ' pdf, docx and txt all share the same CDOKU_Properties type.
                doku_Properties = New CDOKU_Properties

            Case "docx"
                Type = FileTypes_e.docx
                doku_Properties = New CDOKU_Properties

            Case "txt"
                Type = FileTypes_e.txt
                doku_Properties = New CDOKU_Properties
            Case "ini"
                Type = FileTypes_e.ini
                ini_Properties = New CINI_Properties
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds a record written by ToNode. Type is not stored in the XML; it is derived again from
    ''' the FullPath extension, and the matching properties object reads its own data from this same
    ''' node.
    ''' </summary>
    Public Sub New(ByRef workFolder As CWorkFolder, node As XmlNode)
        Me.WorkFolder = workFolder
        Name = CHelperXML.GetAttributeValueByName(node, "Name")
        FullPath = CHelperXML.GetAttributeValueByName(node, "FullPath")

        Extension = FullPath.Substring(FullPath.LastIndexOf(".") + 1).ToLower
        Select Case Extension
            Case "swp"
                Type = FileTypes_e.swp
                swp_Properties = New CSWP_Properties(node)
            Case "exe"
                Type = FileTypes_e.exe
                exe_Properties = New CEXE_Properties(node)
            Case "bat"
                Type = FileTypes_e.bat
                bat_Properties = New CBAT_Properties(node)
            Case "pdf"
                Type = FileTypes_e.pdf
                doku_Properties = New CDOKU_Properties(node)
            Case "docx"
                Type = FileTypes_e.docx
                doku_Properties = New CDOKU_Properties(node)
            Case "txt"
                Type = FileTypes_e.txt
                doku_Properties = New CDOKU_Properties(node)
            Case "ini"
                Type = FileTypes_e.ini
                ini_Properties = New CINI_Properties(node)
            Case Else
        End Select
    End Sub

    Public Function GetFullPathName() As String
        Return FullPath
    End Function

    Public Function GetShortPathName() As String
        ' Removes every occurrence of the folder path and then drops the first character, assumed
        ' to be the separator. For example, "C:\Work\sub\a.swp" with Path "C:\Work" becomes
        ' "\sub\a.swp" and then "sub\a.swp". This assumes FullPath begins with the folder path
        ' followed by a separator.
        Return FullPath.Replace(WorkFolder.Path, "").Substring(1)
    End Function

    ''' <summary>
    ''' For swp, bat and exe files the Events node is appended before the properties node. Document
    ''' and ini files get only a properties node. A CFile element always carries the Name and
    ''' FullPath attributes.
    ''' </summary>
    Public Overridable Function ToNode(ByRef doc As XmlDocument) As XmlNode
        Dim node_File As XmlNode = doc.CreateElement("CFile")
        Dim atr_FileName As XmlAttribute = doc.CreateAttribute("Name") : atr_FileName.Value = Name
        Dim atr_PathName As XmlAttribute = doc.CreateAttribute("FullPath") : atr_PathName.Value = FullPath

        node_File.Attributes.Append(atr_FileName)
        node_File.Attributes.Append(atr_PathName)


        If swp_Properties IsNot Nothing Then
            node_File.AppendChild(swp_Properties.EventsToNode(doc))
            node_File.AppendChild(swp_Properties.PropertiesToNode(doc))
        End If

        If bat_Properties IsNot Nothing Then
            node_File.AppendChild(bat_Properties.EventsToNode(doc))
            node_File.AppendChild(bat_Properties.PropertiesToNode(doc))
        End If

        If exe_Properties IsNot Nothing Then
            node_File.AppendChild(exe_Properties.EventsToNode(doc))
            node_File.AppendChild(exe_Properties.PropertiesToNode(doc))
        End If

        If doku_Properties IsNot Nothing Then
            node_File.AppendChild(doku_Properties.PropertiesToNode(doc))
        End If

        If ini_Properties IsNot Nothing Then
            node_File.AppendChild(ini_Properties.PropertiesToNode(doc))
        End If

        Return node_File
    End Function
End Class

Public Class CSWP_Properties
    ''' <summary>
    ''' Each set is created with its own kind from EventProperties.EventTypes_e, not from
    ''' CFile.EventTypes_e.
    ''' </summary>
    Public Property PRT_EventProperties As New EventProperties(EventProperties.EventTypes_e.PART)
    Public Property ASM_EventProperties As New EventProperties(EventProperties.EventTypes_e.ASSEMBLY)
    Public Property DRW_EventProperties As New EventProperties(EventProperties.EventTypes_e.DRAWING)
    Public Property SWX_EventProperties As New EventProperties(EventProperties.EventTypes_e.SLDWORKS)
    Public Property ModulMethod As String = ""
    Public Property Documentation As String = ""

    ''' <summary>
    ''' Leaves every event set and string at its initializer default; used for newly added files.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(node As XmlNode)
        ' The lookups are relative to the CFile element, matching where CFile.ToNode appends Modul
        ' and Events.
        Dim node_Modul As XmlNode = node.SelectSingleNode("Modul")
        If node_Modul IsNot Nothing Then
            ModulMethod = CHelperXML.GetAttributeValueByName(node_Modul, "Method")
            Documentation = CHelperXML.GetAttributeValueByName(node_Modul, "Documentation")
        End If

        Dim node_Events As XmlNode = node.SelectSingleNode("Events")

        If node_Events IsNot Nothing Then
            Dim nodePART As XmlNode = node_Events.SelectSingleNode("PART")
            Dim nodeASM As XmlNode = node_Events.SelectSingleNode("ASSEMBLY")
            Dim nodeDRW As XmlNode = node_Events.SelectSingleNode("DRAWING")
            Dim nodeSWX As XmlNode = node_Events.SelectSingleNode("SLDWORKS")
            ' The part, assembly and drawing flags are read only when all three elements exist; if
            ' any one is missing, all three sets keep their defaults. Each attribute is converted
            ' with CBool, so a value CBool cannot convert raises an exception here.
            If nodePART IsNot Nothing And nodeASM IsNot Nothing And nodeDRW IsNot Nothing Then
                PRT_EventProperties.OpenPost = CBool(CHelperXML.GetAttributeValueByName(nodePART, "OpenPost"))
                PRT_EventProperties.SavePost = CBool(CHelperXML.GetAttributeValueByName(nodePART, "SavePost"))
                PRT_EventProperties.SaveAsPost = CBool(CHelperXML.GetAttributeValueByName(nodePART, "SaveAsPost"))
                PRT_EventProperties.ClosePre = CBool(CHelperXML.GetAttributeValueByName(nodePART, "ClosePre"))
                PRT_EventProperties.SavePre = CBool(CHelperXML.GetAttributeValueByName(nodePART, "SavePre"))
                PRT_EventProperties.SaveAsPre = CBool(CHelperXML.GetAttributeValueByName(nodePART, "SaveAsPre"))

                ASM_EventProperties.OpenPost = CBool(CHelperXML.GetAttributeValueByName(nodeASM, "OpenPost"))
                ASM_EventProperties.SavePost = CBool(CHelperXML.GetAttributeValueByName(nodeASM, "SavePost"))
                ASM_EventProperties.SaveAsPost = CBool(CHelperXML.GetAttributeValueByName(nodeASM, "SaveAsPost"))
                ASM_EventProperties.ClosePre = CBool(CHelperXML.GetAttributeValueByName(nodeASM, "ClosePre"))
                ASM_EventProperties.SavePre = CBool(CHelperXML.GetAttributeValueByName(nodeASM, "SavePre"))
                ASM_EventProperties.SaveAsPre = CBool(CHelperXML.GetAttributeValueByName(nodeASM, "SaveAsPre"))

                DRW_EventProperties.OpenPost = CBool(CHelperXML.GetAttributeValueByName(nodeDRW, "OpenPost"))
                DRW_EventProperties.SavePost = CBool(CHelperXML.GetAttributeValueByName(nodeDRW, "SavePost"))
                DRW_EventProperties.SaveAsPost = CBool(CHelperXML.GetAttributeValueByName(nodeDRW, "SaveAsPost"))
                DRW_EventProperties.ClosePre = CBool(CHelperXML.GetAttributeValueByName(nodeDRW, "ClosePre"))
                DRW_EventProperties.SavePre = CBool(CHelperXML.GetAttributeValueByName(nodeDRW, "SavePre"))
                DRW_EventProperties.SaveAsPre = CBool(CHelperXML.GetAttributeValueByName(nodeDRW, "SaveAsPre"))
            End If

            ' The SLDWORKS set is read independently of the other three. The two ID lists are kept
            ' as raw strings, without parsing.
            If nodeSWX IsNot Nothing Then
                SWX_EventProperties.CommandPost = CBool(CHelperXML.GetAttributeValueByName(nodeSWX, "CommandPost"))
                SWX_EventProperties.CommandPre = CBool(CHelperXML.GetAttributeValueByName(nodeSWX, "CommandPre"))
                SWX_EventProperties.CommandPostIDs = CHelperXML.GetAttributeValueByName(nodeSWX, "CommandPostIDs")
                SWX_EventProperties.CommandPreIDs = CHelperXML.GetAttributeValueByName(nodeSWX, "CommandPreIDs")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always writes all four sets, in the order PART, ASSEMBLY, DRAWING, SLDWORKS. The constructor
    ''' finds them again by those element names, so the names produced by EventProperties.ToNode
    ''' must match them.
    ''' </summary>
    Public Function EventsToNode(ByRef doc As XmlDocument) As XmlNode
        Dim nodePRT As XmlNode = PRT_EventProperties.ToNode(doc)
        Dim nodeASM As XmlNode = ASM_EventProperties.ToNode(doc)
        Dim nodeDRW As XmlNode = DRW_EventProperties.ToNode(doc)
        Dim nodeSWX As XmlNode = SWX_EventProperties.ToNode(doc)

        Dim nodeEvents As XmlElement = doc.CreateElement("Events")

        nodeEvents.AppendChild(nodePRT)
        nodeEvents.AppendChild(nodeASM)
        nodeEvents.AppendChild(nodeDRW)
        nodeEvents.AppendChild(nodeSWX)

        Return nodeEvents
    End Function

    ''' <summary>
    ''' Produces the Modul element from which the XmlNode constructor reads Method and Documentation
    ''' back.
    ''' </summary>
    Public Function PropertiesToNode(ByRef doc As XmlDocument) As XmlNode
        Dim node_Modul As XmlNode = doc.CreateElement("Modul")
        CHelperXML.SetValueOrAppend(doc, node_Modul, "Method", ModulMethod)
        CHelperXML.SetValueOrAppend(doc, node_Modul, "Documentation", Documentation)

        Return node_Modul
    End Function
End Class

End Namespace
