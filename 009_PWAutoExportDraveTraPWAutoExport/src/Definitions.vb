Imports System.Runtime.CompilerServices

''' <summary>Which sheets of a drawing are exported.</summary>
Public Enum sheets_e
    sheets_all = 0
    sheets_active_only = 1
    sheets_separate = 2
End Enum

''' <summary>Whether the exported sheets go into one file or one file each.</summary>
Public Enum sheets_files_e
    file_single = 0
    file_multiple = 1
End Enum

''' <summary>Document kinds of the option grids (same values as swDocumentTypes_e).</summary>
Public Enum eDocType
    ePart = 1
    eAsm = 2
    eDrw = 3
End Enum

''' <summary>Image formats of the image export (user preference swTiffImageType).</summary>
Public Enum ExportFormatType
    Bitmap = 0
    Jpeg = 1
    Tiff = 2
End Enum

''' <summary>Named views an image is taken from, in the order of the image dialog's list.</summary>
Public Enum ExportOrientationType
    LeftTop = 1
    RightTop = 2
    RightBottom = 3
    LeftBottom = 4
    TopRight = 5
    BottomRight = 6
    BottomLeft = 7
    TopLeft = 8
    LeftMiddle = 9
    RightMiddle = 10
End Enum

''' <summary>Export formats the options dialogs are chosen by, and the file definitions.</summary>
Public Enum ExportFileTyp
    pwBMP
    pwDWG
    pwDXF
    pwEDRW
    pwJPG
    pwPDF
    pwPNG
    pwSLDPRT
    pwTIF
    filedef
    drwfiledef
End Enum

Public Module ExportFileTypExtensions
    ''' <summary>The extension a format entry holds (lower case, no dot), or the default file
    ''' definition.</summary>
    <Extension()>
    Public Function ToStr(ByVal typ As ExportFileTyp) As String
        Select Case typ
            Case ExportFileTyp.filedef
                Return cOptions.InitPartExportFileDef
            Case ExportFileTyp.drwfiledef
                Return cOptions.InitDrwExportFileDef
            Case ExportFileTyp.pwEDRW
                Return "edrw"
            Case ExportFileTyp.pwTIF
                Return "tif"
            Case Else
                Return typ.ToString().Substring(2).ToLower()
        End Select
    End Function
End Module

''' <summary>Document kinds as the options control names them.</summary>
Public Class objtype
    Public Const Part As String = "Part"
    Public Const Ass As String = "Assembly"
    Public Const Drawing As String = "Drawing"
End Class

''' <summary>Column names of the export grids (see OptionsControl.InitColumns).</summary>
Public Class cols
    Public Const ExportFile As String = "SelColumn"
    Public Const Filename As String = "filename"
    Public Const ExportAllConfigs As String = "exportonly"
    Public Const ExportAllSheets As String = "exportonlydisabled"
    Public Const ExportPath As String = "statu"
    Public Const ExportPath_sys As String = "imagefilename"
End Class

''' <summary>Columns of the export grids that hold a button, and the cells they fill.</summary>
Public Class ConfigCatPartsName
    Public Const StrToStyle As String = "imagecheck"
    Public Const StrToName As String = "statu"
    Public Const StrToFilenameTemplate As String = "imagebutton"
    Public Const StrOptions As String = "numberbutton"
End Class

''' <summary>Columns of the export grids that name an export item.</summary>
Public Class ExportArgsExportItem
    Public Const sExtension As String = "filename"
    Public Const Template As String = "imagefilename"
End Class

Public Class SwValues
    ''' <summary>Document types (same values as swDocumentTypes_e).</summary>
    Public Enum swDocTYPE_e
        swDocPART = 1
        swDocASSEMBLY = 2
        swDocDRAWING = 3
    End Enum
End Class

''' <summary>Registry places of the options.</summary>
Public Class Constants
    Public Const registry_root_name As String = cOptions.REGPATH_AUTOEXPORT_OPTIONS
End Class
