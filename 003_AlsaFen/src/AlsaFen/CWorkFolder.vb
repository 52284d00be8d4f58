' Holds one folder's settings (name, path, subfolder and active flags, and a list of hidden
' directory names) together with the CFile entries read for it, keyed by full path name. The
' XmlNode constructor and ToNode convert between this object and a Folder element. Flags are
' stored as "1"/"0" attributes, and hidden directories as semicolon-terminated text under
' HiddenDirectories/ArrayElement. ToSemicolonString and ToArrayList are the two halves of that
' text form. The ListBox overload writes a list box's items in the same form.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Xml
Imports System.Windows.Forms

Namespace AlsaFen
Public Class CWorkFolder

    Private _sFolderName As String
    Private _path As String
    ''' <summary>
    ''' Filled by the XmlNode constructor, which uses each CFile's GetFullPathName as the key, so
    ''' there is one entry per full path.
    ''' </summary>
    Private _dictFiles As New Dictionary(Of String, CFile)
    Private _useSubFolder As Boolean
    Private _active As Boolean
    ''' <summary>
    ''' Starts empty, so a folder read without a HiddenDirectories element still has a usable list.
    ''' </summary>
    Private _hiddenDirectories As ArrayList = New ArrayList()

    Public Property Name() As String
        Get
            Return _sFolderName
        End Get
        Set(ByVal value As String)
            _sFolderName = value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property

    Public Property dictFiles() As Dictionary(Of String, CFile)
        Get
            Return _dictFiles
        End Get
        Set(ByVal value As Dictionary(Of String, CFile))
            _dictFiles = value
        End Set
    End Property

    Public Property UseSubDirectory() As Boolean
        Get
            Return _useSubFolder
        End Get
        Set(ByVal value As Boolean)
            _useSubFolder = value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal value As Boolean)
            _active = value
        End Set
    End Property

    Public Property HiddenDirectories() As ArrayList
        Get
            Return _hiddenDirectories
        End Get
        Set(ByVal value As ArrayList)
            _hiddenDirectories = value
        End Set
    End Property
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads a Folder element in the shape ToNode writes. The node must have a ChildNodes child,
    ''' because that child's list is read without a null check.
    ''' </summary>
    Public Sub New(ByVal node As XmlNode)
        Name = GetAttributeValueByName(node, "Name")
        Path = GetAttributeValueByName(node, "Path")
        Dim listChild As XmlNodeList = node.SelectSingleNode("ChildNodes").ChildNodes
        For Each item As XmlNode In listChild
            ' Only element children carrying both Name and FullPath attributes become files;
            ' whitespace, comments and incomplete entries are skipped.
            If item.NodeType = XmlNodeType.Element AndAlso (item.Attributes("Name") Is Nothing) = False AndAlso (item.Attributes("FullPath") Is Nothing) = False Then
                Dim newFile As New CFile(Me, item)
                ' When two entries share a full path, the later one replaces the earlier one.
                If dictFiles.ContainsKey(newFile.GetFullPathName) Then dictFiles.Remove(newFile.GetFullPathName)
                dictFiles.Add(newFile.GetFullPathName, newFile)
            End If
        Next
        ' Any value other than exactly "1", including a missing attribute, gives False.
        UseSubDirectory = GetAttributeValueByName(node, "UseSubDirectory") = "1"
        Active = GetAttributeValueByName(node, "Active") = "1"

        ' This local shares the field's name and hides it inside the constructor; the list itself
        ' is stored through the HiddenDirectories property.
        Dim _hiddenDirectories As XmlNode = node.SelectSingleNode("HiddenDirectories")
        If _hiddenDirectories IsNot Nothing Then
            Dim arrayElement As XmlNode = _hiddenDirectories.SelectSingleNode("ArrayElement")
            ' If either element is missing, the empty list from the field initializer stays.
            If arrayElement IsNot Nothing Then
                HiddenDirectories = ToArrayList(arrayElement.InnerText)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a Folder element in doc without attaching it; the caller must append the returned
    ''' node.
    ''' </summary>
    Public Function ToNode(ByRef doc As XmlDocument) As XmlNode
        Dim mainNode As XmlElement = doc.CreateElement("Folder")

        Dim Name As XmlAttribute = doc.CreateAttribute("Name")
        Dim Path As XmlAttribute = doc.CreateAttribute("Path")
        Dim UseSubDirectory As XmlAttribute = doc.CreateAttribute("UseSubDirectory")
        Dim Active As XmlAttribute = doc.CreateAttribute("Active")

        Name.Value = Me.Name
        Path.Value = Me.Path
        ' The Integer 1 or 0 is converted to the string "1" or "0", the form the constructor tests
        ' for.
        UseSubDirectory.Value = If(Me.UseSubDirectory = True, 1, 0)
        Active.Value = If(Me.Active = True, 1, 0)


        mainNode.Attributes.Append(Name)
        mainNode.Attributes.Append(Path)
        mainNode.Attributes.Append(UseSubDirectory)
        mainNode.Attributes.Append(Active)


        ' The ChildNodes element is appended empty; entries in dictFiles are not written by this
        ' method.
        Dim ChildNodes As XmlNode = doc.CreateElement("ChildNodes")
        mainNode.AppendChild(ChildNodes)

        Dim HiddenDirectories As XmlNode = doc.CreateElement("HiddenDirectories")
        Dim ArrayElement As XmlNode = doc.CreateElement("ArrayElement")
        ArrayElement.InnerText = CWorkFolder.ToSemicolonString(Me.HiddenDirectories)
        HiddenDirectories.AppendChild(ArrayElement)
        mainNode.AppendChild(HiddenDirectories)
        Return mainNode
    End Function

    ''' <summary>
    ''' Each element is followed by a semicolon, so {"a","b"} gives "a;b;" and an empty list gives
    ''' "".
    ''' </summary>
    Public Shared Function ToSemicolonString(ByVal arrayList As ArrayList) As String
        Dim result As String = ""
        For Each element As String In arrayList
            result = result + element + ";"
        Next
        Return result
    End Function

    Public Shared Function ToSemicolonString(ByVal array As ListBox.ObjectCollection) As String
        Dim result As String = ""
        For Each item As String In array
            result = result + item + ";"
        Next
        Return result
    End Function

    ''' <summary>
    ''' Splitting "a;b;" yields "a", "b" and a trailing "". Empty pieces are dropped, so the result
    ''' is {"a","b"}, and empty names never survive a round trip.
    ''' </summary>
    Public Shared Function ToArrayList(output As String) As ArrayList
        Dim result = New ArrayList()
        For Each element In output.Split(";")
            If element = "" Then Continue For
            result.Add(element)
        Next
        Return result
    End Function
End Class
End Namespace
