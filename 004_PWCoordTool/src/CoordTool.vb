' Holds the shared state of a SolidWorks coordinate add-in: the application, the property manager
' pages, the registry key and the settings, plus note, origin and column collections used by other
' parts of the class. The environment properties re-read the active document from the application
' on every access, and the path helpers build output ".raw" file names by replacing the "Filename"
' and "Document" tokens in Settings.sOutputFileFormat. The constructor must run first, because it
' stores the application reference every property depends on, opens or creates the registry key,
' writes defaults for missing values and then calls GetRegValues.
#Region " Imports "
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Collections
Imports System.ComponentModel
Imports System.Text
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Microsoft.Win32
Imports PWCoordTool.ctGlobal
Imports System.Drawing

#End Region

Partial Public Class CoordTool

    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************

#Region " Variables "
    'addin's variables
    Dim _solidWorksApp As SldWorks 'caller app
    Friend AddinState As SwAddin 'caller add-in
    Private CellGrid As DraveTraLibrary.DrawingRaster.cDrawingRaster 'free cells of the drawing for the notes
    Private xlprocess As Process 'Excel started on the export
    Public oPPage As UserPMPage 'caller pmpage
    Dim _optionsPage As OptionsPMPage 'caller options pmpage
    Dim _regKey As RegistryKey 'registry key 
    Public Settings As New RegValues 'registry-stored values class

    Public title As String 'addin title
    Dim _cachedText As String
    Public originName As String 'addin origin name, for recognition in SW
    Public selectedOriginName As String 'name of selected origin in FeatureManagerTree

    Private _noteIndex As Integer
    Public VOrigin, XOrigin, YOrigin, ZOrigin As Object 'origin note and features
    Public vOriginType, XOriginType, YOriginType, ZOriginType As Integer 'origin note and features
    ''' <summary>
    ''' Declared with upper bound 2, so the array holds three flags at indices 0, 1 and 2.
    ''' </summary>
    Public ArrFlipDirections(2) As Boolean 'boolean for flip directions
    Public bSkipColRefresh As Boolean = False 'should we skip the column refresh?
    Private _cancelRequested As Boolean = False
    Private _isReady As Boolean = True
    Private _originNote As Annotation 'origin note

    Public COrigin As Feature
    Public NoteCol As New Collection 'collection of notes
    ''' <summary>
    ''' Each entry is one row held as an array of strings, so a row's fields stay grouped together.
    ''' </summary>
    Private _coordRows As New List(Of String()) 'collection of note strings

    Public coordCol As New ArrayList 'object ArrayList to hold ColData objects
    Public dictObjCol As New Dictionary(Of String, ColData) 'dictionary of coord cols
    Private _drawingView As View = Nothing
#End Region

    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************

#Region " Environment "
    ''' <summary>
    ''' Evaluated on each access, so it reflects whichever document is active at call time; the
    ''' properties below use it without a Nothing check and therefore require an open document.
    ''' </summary>
    ReadOnly Property ctModelDoc() As ModelDoc2
        Get
            Return _solidWorksApp.ActiveDoc
        End Get
    End Property

    ''' <summary>
    ''' Taken from the current active document, so a selection manager obtained earlier may belong
    ''' to a document that is no longer active.
    ''' </summary>
    ReadOnly Property SelectionManager() As SelectionMgr
        Get
            Return ctModelDoc.SelectionManager
        End Get
    End Property

    ''' <summary>
    ''' Follows the active document the same way as SelectionManager.
    ''' </summary>
    ReadOnly Property ctSketchMgr() As SketchManager
        Get
            Return ctModelDoc.SketchManager
        End Get
    End Property

    ''' <summary>
    ''' Backing field _regKey is assigned by the constructor, which opens the key writable.
    ''' </summary>
    Property ctRegKey() As RegistryKey
        Get
            Return _regKey
        End Get

        Set(ByVal krkey As RegistryKey)
            _regKey = krkey
        End Set
    End Property

    Property ctPPage() As UserPMPage
        Get
            Return oPPage
        End Get

        Set(ByVal kPPage As UserPMPage)
            oPPage = kPPage
        End Set
    End Property

    ''' <summary>
    ''' Maps ModelDoc2.GetType values 1, 2 and 3 (part, assembly, drawing in swDocumentTypes_e); any
    ''' other value leaves the result empty.
    ''' </summary>
    ReadOnly Property ctDocument() As String
        Get
            Dim sDoc As String = ""
            Select Case ctModelDoc.GetType()
                Case 1
                    sDoc = "Part"
                Case 2
                    sDoc = "Assembly"
                Case 3
                    ' For drawings the name of the first view from GetFirstView is appended, e.g.
                    ' a first view named Sheet1 yields "Drawing:Sheet1".
                    Dim ctView As View = CType(ctModelDoc, DrawingDoc).GetFirstView
                    sDoc = "Drawing" & ":" & ctView.GetName2
            End Select

            Return sDoc
        End Get

    End Property

    ''' <summary>
    ''' Default property, so it can be used as instance(doc). The document type token comes from
    ''' ctDocument, which reads the active document rather than swModelDoc.
    ''' </summary>
    Default ReadOnly Property ctPathstring(ByVal swModelDoc As ModelDoc2) As String
        Get
            ' Unsaved documents have no path, so no output path can be formed and an empty string
            ' is returned.
            If swModelDoc.GetPathName = "" Then Return ""

            ' Extracts the file name between the last directory separator and the last dot, e.g.
            ' C:\Work\bracket.SLDPRT with format "Filename_Document" becomes "bracket_Document"
            ' here.
            Dim Pathstring As String = Settings.sOutputFileFormat.Replace("Filename",
                         swModelDoc.GetPathName.Substring(swModelDoc.GetPathName.LastIndexOf(Path.DirectorySeparatorChar) + 1, swModelDoc.GetPathName.LastIndexOf(".") - swModelDoc.GetPathName.LastIndexOf(Path.DirectorySeparatorChar) - 1))
            Pathstring = Pathstring.Replace("Document", ctDocument)
            ' Places the result beside the model, e.g. C:\Work\bracket_Part.raw for a part.
            Return Path.Combine(swModelDoc.GetPathName.Substring(0, swModelDoc.GetPathName.LastIndexOf(Path.DirectorySeparatorChar)), Pathstring & ".raw")
        End Get
    End Property

    ''' <summary>
    ''' Same token replacement as ctPathstring but rooted in a fixed folder under the user temp path
    ''' and prefixed with "Temp_", e.g. bracket.SLDPRT as a part gives
    ''' &lt;temp&gt;\Temp_SW_PW_Coordtool\Temp_bracket_Part.raw.
    ''' </summary>
    Public Function ctPathstringTemp() As String
        If ctModelDoc.GetPathName = "" Then Return ""
        ' The folder is created on demand so the returned path can be written without further
        ' checks.
        If Not Directory.Exists(Path.Combine(Path.GetTempPath, "Temp_SW_PW_Coordtool")) Then Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "Temp_SW_PW_Coordtool"))

        Dim Pathstring As String = Settings.sOutputFileFormat.Replace("Filename", Path.GetFileNameWithoutExtension(ctModelDoc.GetPathName)).Replace("Document", ctDocument)
        Return Path.Combine(Path.GetTempPath, "Temp_SW_PW_Coordtool", "Temp_" & Pathstring & ".raw")
    End Function

    ''' <summary>
    ''' Checks whether the active document carries an attachment named like either the regular or
    ''' the temporary output file, then inspects its OLE objects for a package whose contents
    ''' mention "Temp_".
    ''' </summary>
    Public Function ctPathstringTemp2() As String
        Dim i As Long
        Dim swOLE As SwOLEObject
        Dim sAttach As String = String.Empty
        Dim bAttached As Boolean = False

        With ctModelDoc
            ' GetAttachments is only called when the count is positive, so UBound below is not
            ' applied to an empty result.
            If .Extension.GetAttachmentCount > 0 Then
                Dim vPaths As Object = Nothing
                Dim vAttachments As Object = .Extension.GetAttachments(vPaths)
                For i = 0 To UBound(vAttachments)
                    ' Only file names are compared, in lower case, so an attachment stored in
                    ' another folder or with different letter case still matches either candidate
                    ' name.
                    If Path.GetFileName(vAttachments(i).ToString.ToLower).Equals(Path.GetFileName(ctPathstring(ctModelDoc)).ToLower) Or
                        Path.GetFileName(vAttachments(i).ToString.ToLower).Equals(Path.GetFileName(ctPathstringTemp).ToLower) Then
                        bAttached = True
                        sAttach = vAttachments(i).ToString
                    End If
                Next
                vAttachments = Nothing
                vPaths = Nothing
            End If
        End With
        swOLE = Nothing
        ' OLE objects are enumerated only after a matching attachment was found.
        If bAttached Then
            Dim AttachOLEs As Object
            AttachOLEs = ctModelDoc.Extension.GetOLEObjects(swOleObjectOptions_e.swOleObjectOptions_GetAll)
            If Not AttachOLEs Is Nothing Then
                Dim AttachOLE As SwOLEObject
                AttachOLE = Nothing
                For i = 0 To UBound(AttachOLEs)
                    AttachOLE = AttachOLEs(i)
                    ' Failures reading one object are swallowed so the loop continues with the
                    ' remaining objects.
                    Try
                        Dim l As Long = AttachOLE.BufferSize
                        Dim byar As Byte() = AttachOLE.Buffer
                        ' The raw buffer is decoded with the system default code page purely to
                        ' search it for the marker text.
                        Dim ds As String = System.Text.Encoding.Default.GetString(byar)
                        If New System.Text.RegularExpressions.Regex("OLE_PACKAGE").Matches(ds).Count > 0 Then
                            ' Later matches overwrite earlier ones, so the last object containing
                            ' "OLE_PACKAGE" is the one examined below.
                            swOLE = AttachOLE
                        End If
                        byar = Nothing
                    Catch ex As Exception
                    End Try
                Next
                AttachOLE = Nothing
            End If
            AttachOLEs = Nothing
        End If
        If Not swOLE Is Nothing Then
            Dim l As Long = swOLE.BufferSize
            Dim byar As Byte() = swOLE.Buffer
            Dim ds As String = System.Text.Encoding.Default.GetString(byar)
            ' The same default-encoding decode is used to look for the "Temp_" prefix of the
            ' temporary file name inside the package.
            If New System.Text.RegularExpressions.Regex("Temp_").Matches(ds).Count > 0 Then
                Return ""
            End If
        End If
        Return String.Empty
    End Function
#End Region

    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************

#Region " Init "
    ''' <summary>
    ''' UI Init()
    ''' </summary>
    Public Sub New(ByRef oSWApp_IN As SldWorks, ByRef oPPage_IN As UserPMPage, ByRef oOptionsPPage_IN As OptionsPMPage, ByRef oUAddin_IN As SwAddin)
        ' Caller references are stored before anything else because the properties and registry
        ' helpers depend on them.
        _solidWorksApp = oSWApp_IN
        oPPage = oPPage_IN
        _optionsPage = oOptionsPPage_IN
        AddinState = oUAddin_IN
        ' Built from the executing assembly name, e.g. an assembly named PWCoordTool gives
        ' "DraveTra\PWCoordTool" and the key HKCU\Software\DraveTra\PWCoordTool\General.
        title = "DraveTra\" & Reflection.Assembly.GetExecutingAssembly.GetName.Name

        'create a new subkey
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\" & title & "\General", True)

        ' OpenSubKey returns Nothing when the key is absent, so it is created on first run;
        ' CreateSubKey returns a writable key, as SetValue below requires.
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey("Software\" & title & "\General")
        End If
        ctRegKey = regKey

        ' Value names are read once, before any defaults are written, and every KeyExists check
        ' below tests against this snapshot.
        Dim sKeys() As String = ctRegKey.GetValueNames

        ' Each block writes its default only when the name is missing, so values the user already
        ' stored are kept; indices 19, 20, 35 and 36 are not seeded here.
        If Not KeyExists(cGlobal.sKeys_General(0), sKeys) Then
            ' SetValue stores a Boolean as a string value containing "True" or "False", not as a
            ' number.
            ctRegKey.SetValue(cGlobal.sKeys_General(0), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(1), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(1), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(2), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(2), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(3), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(3), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(4), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(4), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(5), sKeys) Then
            ' Indices 5 and 6 default to True, unlike the surrounding flags.
            ctRegKey.SetValue(cGlobal.sKeys_General(5), True)
        End If

        If Not KeyExists(cGlobal.sKeys_General(6), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(6), True)
        End If

        If Not KeyExists(cGlobal.sKeys_General(7), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(7), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(8), sKeys) Then
            ' Integer defaults are stored as DWORD values by SetValue.
            ctRegKey.SetValue(cGlobal.sKeys_General(8), 0)
        End If

        If Not KeyExists(cGlobal.sKeys_General(9), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(9), 0)
        End If

        If Not KeyExists(cGlobal.sKeys_General(10), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(10), 0)
        End If

        If Not KeyExists(cGlobal.sKeys_General(11), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(11), 0)
        End If

        If Not KeyExists(cGlobal.sKeys_General(12), sKeys) Then
            ' Indices 12 to 18 take their defaults from cGlobal constants, so changing those
            ' constants only affects users whose registry lacks the values.
            ctRegKey.SetValue(cGlobal.sKeys_General(12), cGlobal.ffRotX)
        End If

        If Not KeyExists(cGlobal.sKeys_General(13), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(13), cGlobal.ffRotY)
        End If

        If Not KeyExists(cGlobal.sKeys_General(14), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(14), cGlobal.ffRotZ)
        End If

        If Not KeyExists(cGlobal.sKeys_General(15), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(15), cGlobal.dirX)
        End If

        If Not KeyExists(cGlobal.sKeys_General(16), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(16), cGlobal.dirY)
        End If

        If Not KeyExists(cGlobal.sKeys_General(17), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(17), cGlobal.dirZ)
        End If

        If Not KeyExists(cGlobal.sKeys_General(18), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(18), cGlobal.dirAdditional)
        End If

        If Not KeyExists(cGlobal.sKeys_General(21), sKeys) Then
            ' Numeric default 14, stored as a DWORD.
            ctRegKey.SetValue(cGlobal.sKeys_General(21), 14)
        End If

        If Not KeyExists(cGlobal.sKeys_General(22), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(22), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(23), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(23), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(24), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(24), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(25), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(25), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(26), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(26), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(27), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(27), False)
        End If

        If Not KeyExists(cGlobal.sKeys_General(28), sKeys) Then
            ' Index 28 defaults to 20 while indices 29 to 34 default to 40.
            ctRegKey.SetValue(cGlobal.sKeys_General(28), 20)
        End If

        If Not KeyExists(cGlobal.sKeys_General(29), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(29), 40)
        End If

        If Not KeyExists(cGlobal.sKeys_General(30), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(30), 40)
        End If

        If Not KeyExists(cGlobal.sKeys_General(31), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(31), 40)
        End If

        If Not KeyExists(cGlobal.sKeys_General(32), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(32), 40)
        End If

        If Not KeyExists(cGlobal.sKeys_General(33), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(33), 40)
        End If

        If Not KeyExists(cGlobal.sKeys_General(34), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(34), 40)
        End If

        If Not KeyExists(cGlobal.sKeys_General(37), sKeys) Then
            ' Indices 37 to 41 take their text defaults from cGlobal, including the output format
            ' that ctPathstring and ctPathstringTemp apply.
            ctRegKey.SetValue(cGlobal.sKeys_General(37), cGlobal.sTextSize)
        End If

        If Not KeyExists(cGlobal.sKeys_General(38), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(38), cGlobal.sTextBoundingText)
        End If

        If Not KeyExists(cGlobal.sKeys_General(39), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(39), cGlobal.sTextNoteText)
        End If

        If Not KeyExists(cGlobal.sKeys_General(40), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(40), cGlobal.sOutputFileFormat)
        End If

        If Not KeyExists(cGlobal.sKeys_General(41), sKeys) Then
            ctRegKey.SetValue(cGlobal.sKeys_General(41), cGlobal.sDefaultOrigin)
        End If

        ' Called only after seeding, so every name written above exists when GetRegValues runs.
        GetRegValues()
    End Sub
#End Region

    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************
    '*******************************************************************************************************

    Private Function KeyExists(ByVal sKey As String, ByVal sKeys() As String) As Boolean
        ' Linear scan over the snapshot; returns True at the first equal name and False for an
        ' empty array.
        For Each Key As String In sKeys
            If Key = sKey Then Return True
        Next Key
        Return False
    End Function

End Class
