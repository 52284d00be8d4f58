' Holds the export settings for parts, assemblies and drawings, the registry paths they are stored
' under, and one flag kept directly in the current user's registry. The constructor puts an empty
' instance in every list and stores the library reference. readsettings then loads values from the
' registry and, when a file name is passed or template use is enabled, from that file too. Clone
' gives a copy whose five export-argument objects are cloned separately, while the other reference
' members stay shared. The HideWarningOptions1 getter and setter work on their own registry value,
' apart from readsettings.
Imports System.IO
Imports Microsoft.Win32
Imports DraveTraLibrary.Interface

Partial Public Class cOptions

    ''' <summary>
    ''' Default name patterns built from $PRP property tokens and a $DATE token holding a .NET
    ''' custom date format. The fff part adds milliseconds, so two exports within the same second
    ''' still get different names. The drawing pattern uses the sheet name where the others use the
    ''' configuration name.
    ''' </summary>
    Public Const InitPartExportFileDef = "$PRP:""SW-File Name""_$PRP:""SW-Configuration Name""_$DATE:""yyMMdd-HHmmss-fff"""
    Public Const InitAssExportFileDef = "$PRP:""SW-File Name""_$PRP:""SW-Configuration Name""_$DATE:""yyMMdd-HHmmss-fff"""
    Public Const InitDrwExportFileDef = "$PRP:""SW-File Name""_$PRP:""SW-Sheet Name""_$DATE:""yyMMdd-HHmmss-fff"""

    Public Const REGPATH_AUTOEXPORT As String = "SOFTWARE\DraveTra\PWTools\PWAutoExport"
    ''' <summary>
    ''' Each options path is a subkey of REGPATH_AUTOEXPORT, so the DXF path ends in
    ''' PWAutoExport\options\DXF.
    ''' </summary>
    Public Const REGPATH_AUTOEXPORT_OPTIONS As String = REGPATH_AUTOEXPORT & "\options"
    Public Const REGPATH_AUTOEXPORT_OPTIONS_TEMPLATE As String = REGPATH_AUTOEXPORT_OPTIONS & "\Template"
    Public Const REGPATH_AUTOEXPORT_OPTIONS_DXF As String = REGPATH_AUTOEXPORT_OPTIONS & "\DXF"
    Public Const REGPATH_AUTOEXPORT_OPTIONS_PDF As String = REGPATH_AUTOEXPORT_OPTIONS & "\PDF"
    Public Const REGPATH_AUTOEXPORT_OPTIONS_SLDPRT As String = REGPATH_AUTOEXPORT_OPTIONS & "\AsmAsPart"
    Public Const REGPATH_AUTOEXPORT_OPTIONS_IMAGE As String = REGPATH_AUTOEXPORT_OPTIONS & "\Image"
    Public Const REGPATH_AUTOEXPORT_OPTIONS_EDRW As String = REGPATH_AUTOEXPORT_OPTIONS & "\eDrawing"


    Public Property PartActive As Boolean
    Public Property AssActive As Boolean
    Public Property DrwActive As Boolean

    Public Property part_extarr As List(Of String)
    Public Property ass_extarr As List(Of String)
    Public Property drw_extarr As List(Of String)

    Public Property part_pathes_arr As List(Of String)
    Public Property ass_pathes_arr As List(Of String)
    Public Property drw_pathes_arr As List(Of String)

    Public Property PartExportFileDef As String = ""
    Public Property AssExportFileDef As String = ""
    Public Property DrwExportFileDef As String = ""

    Public Property PartExportFileDefArr As List(Of String) = New List(Of String)()
    Public Property AssExportFileDefArr As List(Of String) = New List(Of String)()
    Public Property DrwExportFileDefArr As List(Of String) = New List(Of String)()

    Public Property part_allconfigs_arr As List(Of String)
    Public Property ass_allconfigs_arr As List(Of String)
    Public Property drw_allsheets_arr As List(Of String)

    Public Property PartUseDocDir As Boolean
    Public Property AssUseDocDir As Boolean
    Public Property DrwUseDocDir As Boolean

    Public Property PartPath As String
    Public Property AssPath As String
    Public Property DrwPath As String

    ''' <summary>
    ''' These defaults are set again in the constructor, so a change here has to be made there as
    ''' well.
    ''' </summary>
    Public Property AssAllRefComponents As Boolean = False

    Public Property AssAllRefTopLevel As Boolean = True
    Public Property AssAllRefParts As Boolean = True
    Public Property AssAllRefAssems As Boolean = True
    Public Property DrwAllRefModells As Boolean = False
    Public Property DrwAllRefParts As Boolean = True
    Public Property DrwAllRefAssems As Boolean = True

    ''' <summary>
    ''' CreateSubKey opens the key under HKEY_CURRENT_USER and creates it when it is missing. Any
    ''' exception gives False, including a stored value that cannot be converted to Integer.
    ''' </summary>
    Public ReadOnly Property GetHideWarningOptions1 As Boolean
        Get
            Dim regKey As RegistryKey = Nothing
            Dim readvalue As Integer = -1
            Try
                regKey = Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT)
                If IsNothing(regKey) Then
                    GetHideWarningOptions1 = False
                    Exit Property
                End If

                ' A missing value returns the default -1, which is mapped to 0. The implicit
                ' Integer-to-Boolean conversion then makes only a stored nonzero value True: 1
                ' gives True, while a missing value or 0 gives False.
                readvalue = regKey.GetValue("HideWarningOptions1", -1)
                If readvalue = -1 Then readvalue = 0

                GetHideWarningOptions1 = readvalue

            Catch ex As Exception
                GetHideWarningOptions1 = False
            Finally
                If regKey IsNot Nothing Then regKey.Close()
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Writes 1 or 0 as a DWord, which is the form the getter reads back as an Integer. Both try
    ''' blocks swallow failures, so the caller is never told when a write fails, and the key is
    ''' still closed in Finally.
    ''' </summary>
    Public Sub SetHideWarningOptions1(ByVal bHide As Boolean)
        Dim regKey As RegistryKey = Nothing
        Dim writevalue As Integer = -1
        Try
            regKey = Registry.CurrentUser.CreateSubKey(REGPATH_AUTOEXPORT)
            If IsNothing(regKey) Then
                Exit Sub
            End If

            Try
                If bHide Then
                    writevalue = 1
                Else
                    writevalue = 0
                End If
                regKey.SetValue("HideWarningOptions1", writevalue, RegistryValueKind.DWord)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        Finally
            If regKey IsNot Nothing Then regKey.Close()
        End Try
    End Sub


    Private _draveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary = Nothing

    ''' <summary>
    ''' Repeats the property initializers' defaults. PartActive, the UseDocDir flags and the path
    ''' strings are not set here, so they stay False or Nothing until settings are loaded.
    ''' </summary>
    Public Sub New(ByVal DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary)


        part_extarr = New List(Of String)()
        ass_extarr = New List(Of String)()
        drw_extarr = New List(Of String)()
        part_pathes_arr = New List(Of String)()
        ass_pathes_arr = New List(Of String)()
        drw_pathes_arr = New List(Of String)()

        PartExportFileDef = ""
        AssExportFileDef = ""
        DrwExportFileDef = ""

        PartExportFileDefArr = New List(Of String)()
        AssExportFileDefArr = New List(Of String)()
        DrwExportFileDefArr = New List(Of String)()

        AssAllRefComponents = False

        AssAllRefTopLevel = True
        AssAllRefParts = True
        AssAllRefAssems = True
        DrwAllRefModells = False
        DrwAllRefParts = True
        DrwAllRefAssems = True

        part_allconfigs_arr = New List(Of String)()
        ass_allconfigs_arr = New List(Of String)()
        drw_allsheets_arr = New List(Of String)()

        Me._draveTraLibrary = DraveTraLibrary

    End Sub

    Public Function Clone() As cOptions
        ' MemberwiseClone makes a shallow copy. The lists, the strings and _draveTraLibrary are
        ' the same instances in both objects, so adding to o.part_extarr also changes the
        ' original. Only the five export-argument properties get objects of their own.
        Dim o As cOptions = MemberwiseClone()

        o.ex_args_dxf = ex_args_dxf.Clone()

        o.ex_args_pdf = ex_args_pdf.Clone()

        o.ex_args_sldprt = ex_args_sldprt.Clone()

        o.ex_args_image = ex_args_image.Clone()

        o.ex_args_edrw = ex_args_edrw.Clone()

        Clone = o
    End Function


    ''' <summary>
    ''' The registry is loaded first, so LoadExportOptions runs on top of those values.
    ''' use_template_file and template_file are only checked after that load. A name passed in takes
    ''' precedence over template_file.
    ''' </summary>
    Public Sub readsettings(Optional ByVal INIFilename As String = "")

        'get all settings in normal way from registry
        LoadFromRegistry()

        'if template file is set try to read settings from there
        If String.IsNullOrEmpty(INIFilename) And use_template_file Then INIFilename = template_file
        'if a template file is given read settings from there
        If Not String.IsNullOrEmpty(INIFilename) Then
            ' A file name pointing to a file that does not exist is skipped without any error,
            ' leaving only the registry values.
            If File.Exists(INIFilename) Then
                LoadExportOptions(INIFilename)
            End If
        End If

    End Sub


    Public Property use_template_file As Boolean = False
    Public Property template_file As String = ""

    ''' <summary>
    ''' Each instance creates its own argument objects here, and Clone replaces them in the copy.
    ''' </summary>
    Public Property ex_args_dxf As ExportArgumentsDXF = New ExportArgumentsDXF
    Public Property ex_args_pdf As ExportArgumentsPDF = New ExportArgumentsPDF

    Public Property ex_args_sldprt As ExportArgumentSLDPRT = New ExportArgumentSLDPRT
    Public Property ex_args_image As ExportArgumentImage = New ExportArgumentImage
    Public Property ex_args_edrw As ExportArgumentEDRW = New ExportArgumentEDRW

End Class
