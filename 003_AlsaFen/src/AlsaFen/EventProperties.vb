' Models which events are enabled for one event category and turns them into an XML element with
' ToNode. The constructor fixes the category. The flag and ID properties can then be set in any
' order before ToNode is called. ToNode picks the element name and attribute set from EventType,
' so flags that do not belong to that category are ignored. The element is created through the
' given XmlDocument but not attached to it, so the caller must insert it wherever it belongs.
Namespace AlsaFen
    Public Class EventProperties

        ''' <summary>
        ''' The category picks both the element name ToNode writes and which properties become
        ''' attributes: the three document kinds share one set, SLDWORKS has its own.
        ''' </summary>
        Public Enum EventTypes_e
            PART
            ASSEMBLY
            DRAWING
            SLDWORKS
        End Enum

        ''' <summary>
        ''' Only the constructor sets this in the shown code, and ToNode branches on it on every
        ''' call.
        ''' </summary>
        Public Property EventType() As EventTypes_e

        ''' <summary>
        ''' Post-event flags, written as attributes of the same names.
        ''' </summary>
        Public Property OpenPost() As Boolean = False
        Public Property SavePost() As Boolean = False
        Public Property SaveAsPost() As Boolean = False

        ''' <summary>
        ''' Pre-event flags, written as attributes of the same names; close has only a pre variant.
        ''' </summary>
        Public Property ClosePre() As Boolean = False
        Public Property SavePre() As Boolean = False
        Public Property SaveAsPre() As Boolean = False

        ''' <summary>
        ''' Read by ToNode only for the SLDWORKS category. For the document categories they are
        ''' never written out.
        ''' </summary>
        Public Property CommandPost() As Boolean = False
        Public Property CommandPre() As Boolean = False

        ''' <summary>
        ''' Copied verbatim into attributes. The empty default still produces the attribute, with an
        ''' empty value, rather than leaving it out.
        ''' </summary>
        Public Property CommandPostIDs() As String = ""
        Public Property CommandPreIDs() As String = ""

        Public Sub New(ByVal eventType As EventTypes_e)
            Me.EventType = eventType
        End Sub

        ''' <summary>
        ''' Builds a new detached element on each call, so repeated calls give separate but equal
        ''' nodes. Returns Nothing for an EventType outside the four enum members.
        ''' </summary>
        Public Function ToNode(ByRef doc As Xml.XmlDocument) As Xml.XmlNode
            Select Case EventType
                Case EventProperties.EventTypes_e.PART
                    Dim xPart As Xml.XmlElement = doc.CreateElement("PART")
                    Dim xPart_openPost As Xml.XmlAttribute = doc.CreateAttribute("OpenPost")
                    ' The Boolean is converted implicitly to the string the attribute needs, so
                    ' True is written as "True" and False as "False".
                    xPart_openPost.Value = OpenPost
                    Dim xPart_savePost As Xml.XmlAttribute = doc.CreateAttribute("SavePost")
                    xPart_savePost.Value = SavePost
                    Dim xPart_saveAsPost As Xml.XmlAttribute = doc.CreateAttribute("SaveAsPost")
                    xPart_saveAsPost.Value = SaveAsPost

                    Dim xPart_closePre As Xml.XmlAttribute = doc.CreateAttribute("ClosePre")
                    xPart_closePre.Value = ClosePre
                    Dim xPart_savePre As Xml.XmlAttribute = doc.CreateAttribute("SavePre")
                    xPart_savePre.Value = SavePre
                    Dim xPart_saveAsPre As Xml.XmlAttribute = doc.CreateAttribute("SaveAsPre")
                    xPart_saveAsPre.Value = SaveAsPre
                    ' Append order sets the attribute order in the output, e.g. PART with only
                    ' OpenPost set gives <PART OpenPost="True" SavePost="False" SaveAsPost="False"
                    ' ClosePre="False" SavePre="False" SaveAsPre="False" />.
                    xPart.Attributes.Append(xPart_openPost)
                    xPart.Attributes.Append(xPart_savePost)
                    xPart.Attributes.Append(xPart_saveAsPost)
                    xPart.Attributes.Append(xPart_closePre)
                    xPart.Attributes.Append(xPart_savePre)
                    xPart.Attributes.Append(xPart_saveAsPre)

                    Return xPart

                ' Same six attributes in the same order as PART; only the element name differs.
                Case EventProperties.EventTypes_e.ASSEMBLY
                    Dim xPart As Xml.XmlElement = doc.CreateElement("ASSEMBLY")
                    Dim xPart_openPost As Xml.XmlAttribute = doc.CreateAttribute("OpenPost")
                    xPart_openPost.Value = OpenPost
                    Dim xPart_savePost As Xml.XmlAttribute = doc.CreateAttribute("SavePost")
                    xPart_savePost.Value = SavePost
                    Dim xPart_saveAsPost As Xml.XmlAttribute = doc.CreateAttribute("SaveAsPost")
                    xPart_saveAsPost.Value = SaveAsPost

                    Dim xPart_closePre As Xml.XmlAttribute = doc.CreateAttribute("ClosePre")
                    xPart_closePre.Value = ClosePre
                    Dim xPart_savePre As Xml.XmlAttribute = doc.CreateAttribute("SavePre")
                    xPart_savePre.Value = SavePre
                    Dim xPart_saveAsPre As Xml.XmlAttribute = doc.CreateAttribute("SaveAsPre")
                    xPart_saveAsPre.Value = SaveAsPre
                    xPart.Attributes.Append(xPart_openPost)
                    xPart.Attributes.Append(xPart_savePost)
                    xPart.Attributes.Append(xPart_saveAsPost)
                    xPart.Attributes.Append(xPart_closePre)
                    xPart.Attributes.Append(xPart_savePre)
                    xPart.Attributes.Append(xPart_saveAsPre)

                    Return xPart

                ' Same six attributes in the same order as PART; only the element name differs.
                Case EventProperties.EventTypes_e.DRAWING
                    Dim xPart As Xml.XmlElement = doc.CreateElement("DRAWING")
                    Dim xPart_openPost As Xml.XmlAttribute = doc.CreateAttribute("OpenPost")
                    xPart_openPost.Value = OpenPost
                    Dim xPart_savePost As Xml.XmlAttribute = doc.CreateAttribute("SavePost")
                    xPart_savePost.Value = SavePost
                    Dim xPart_saveAsPost As Xml.XmlAttribute = doc.CreateAttribute("SaveAsPost")
                    xPart_saveAsPost.Value = SaveAsPost

                    Dim xPart_closePre As Xml.XmlAttribute = doc.CreateAttribute("ClosePre")
                    xPart_closePre.Value = ClosePre
                    Dim xPart_savePre As Xml.XmlAttribute = doc.CreateAttribute("SavePre")
                    xPart_savePre.Value = SavePre
                    Dim xPart_saveAsPre As Xml.XmlAttribute = doc.CreateAttribute("SaveAsPre")
                    xPart_saveAsPre.Value = SaveAsPre
                    xPart.Attributes.Append(xPart_openPost)
                    xPart.Attributes.Append(xPart_savePost)
                    xPart.Attributes.Append(xPart_saveAsPost)
                    xPart.Attributes.Append(xPart_closePre)
                    xPart.Attributes.Append(xPart_savePre)
                    xPart.Attributes.Append(xPart_saveAsPre)

                    Return xPart

                ' Emits a "SLDWORKS" element instead of a document element, and none of the
                ' document flags.
                Case EventProperties.EventTypes_e.SLDWORKS
                    Dim xPart As Xml.XmlElement = doc.CreateElement("SLDWORKS")
                    Dim xPart_commandPost As Xml.XmlAttribute = doc.CreateAttribute("CommandPost")
                    xPart_commandPost.Value = CommandPost
                    Dim xPart_commandPre As Xml.XmlAttribute = doc.CreateAttribute("CommandPre")
                    xPart_commandPre.Value = CommandPre
                    Dim xPart_commandPostIDs As Xml.XmlAttribute = doc.CreateAttribute("CommandPostIDs")
                    ' The ID strings are stored as given, with no parsing or checks on their
                    ' contents.
                    xPart_commandPostIDs.Value = CommandPostIDs
                    Dim xPart_commandPreIDs As Xml.XmlAttribute = doc.CreateAttribute("CommandPreIDs")
                    xPart_commandPreIDs.Value = CommandPreIDs

                    ' Append order, not creation order, fixes the output order: CommandPost,
                    ' CommandPostIDs, CommandPre, CommandPreIDs.
                    xPart.Attributes.Append(xPart_commandPost)
                    xPart.Attributes.Append(xPart_commandPostIDs)
                    xPart.Attributes.Append(xPart_commandPre)
                    xPart.Attributes.Append(xPart_commandPreIDs)

                    Return xPart

                ' Reached only when a number outside the enum's defined members has been cast to
                ' EventTypes_e.
                Case Else
                    Return Nothing
            End Select


        End Function

    End Class
End Namespace
