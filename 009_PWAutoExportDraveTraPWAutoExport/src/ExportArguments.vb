' Holds the settings for each export format: DXF, PDF, part from assembly, image and eDrawings.
' Each setting is a public field, and its initializer sets the default. Each Clone uses
' MemberwiseClone, which makes a shallow copy. Value, Boolean and String fields become independent
' in the copy. Arrays and lists stay shared between the original and the copy.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Public Class ExportArgumentsDXF
    ''' <summary>
    ''' This array and the next one both have ten names in the same order, so an index in one
    ''' matches the other. For example, index 7 is "Isometrisch" here and "Isometric" in the English
    ''' array.
    ''' </summary>
    Public AnnotationViewNames_ger As String() = New String() {"Gesamt", "Oberseite", "Rückseite", "Links", "Rechts", "Vorderseite", "Unterseite", "Isometrisch", "Abwickeln", "Abwickeln Kante"}
    Public AnnotationViewNames_us As String() = New String() {"All", "Top", "Back", "Left", "Right", "Front", "Bottom", "Isometric", "Unfold", "UnfoldEdge"}
    Public dxfuseSWsettings As Boolean = True
    Public dxfversion As Integer = 1
    Public dxfoutputfonts As Integer = 0
    Public dxfoutputlinestyles As Integer = 0
    Public dxfmapping As Boolean = False
    Public dxfmappingfiles As String = ""
    Public dxfdontshowmap As Boolean = True
    Public dxfoutputnoscale As Integer = 0
    Public whichsheets As sheets_e = sheets_e.sheets_active_only

    Public whichfiles As sheets_files_e = sheets_files_e.file_single
    Public dxfexpgeometry As Boolean = True
    Public dxfexphiddenedges As Boolean = False
    Public dxfremovebendlines As Integer = 0
    Public dxfexpsketches As Boolean = False
    Public dxfexplibfeatures As Boolean = False
    Public dxfexpformingtools As Boolean = False
    Public dxfexpboundingbox As Boolean = False
    Public dxfsaveassinglefile As Boolean = True
    ''' <summary>
    ''' The default entry "All" is the first English annotation view name. Because Clone is shallow,
    ''' adding to or removing from this list in a copy also changes the original's list, and the
    ''' same holds for both name arrays.
    ''' </summary>
    Public dxfexpannotationviewnames As New List(Of String) From {"All"}
    Public dxfexpannotationviewfromsheetmetalparts As Boolean = False
    Public dxfendpointmerging As Boolean = False
    Public dxftolerancegap As Double = 1

    Public dxfhighqualitydwgexport As Boolean = False
    Public dxfexportsplinesassplines As Boolean = True
    Public all_sheets As Boolean = True
    Public sheet_str As String = ""
    Public use_exclude_list As Boolean = False
    Public sheet_exclude_str As String = ""

    ''' <summary>
    ''' Returns a copy whose array and list fields still point to this instance's objects.
    ''' </summary>
    Public Function Clone() As ExportArgumentsDXF
        Return Me.MemberwiseClone()
    End Function

End Class

Public Class ExportArgumentsPDF

    Public useSWsettings As Boolean = True
    Public ExportInColor As Boolean = True
    Public EmbedFonts As Boolean = True
    Public HighQuality As Boolean = False
    Public PrintHeaderFooter As Boolean = False
    Public UseCurrentPrintLineWeights As Boolean = True
    Public ExportAs3D As Boolean = False
    Public whichsheets As sheets_e = sheets_e.sheets_all

    Public whichfiles As sheets_files_e = sheets_files_e.file_single

    Public PDFExportShadedDraftDPI As Integer = 96
    Public PDFExportOleDPI As Integer = 96
    Public PDFExportIncludeLayersNotToPrint As Boolean = False
    Public PDF3DAccuracy As Integer = 3
    Public PDF3DLossyCompression As Boolean = True
    Public all_sheets As Boolean = True
    Public sheet_str As String = ""
    Public use_exclude_list As Boolean = False
    Public sheet_exclude_str As String = ""
    Public PDFShadedEdgesWithHighQuality As Boolean = False
    Public PDFExportIncludeDrawingsPaperColor As Boolean = False

    Public PDFIncludeBookmarks As Boolean = True
    ''' <summary>
    ''' Every field here is a value type or a String, so the shallow copy is fully independent of
    ''' the original.
    ''' </summary>
    Public Function Clone() As ExportArgumentsPDF
        Return Me.MemberwiseClone()
    End Function

End Class

Public Class ExportArgumentSLDPRT

    Public SaveAsmAsPartOptions As Integer = 1

    ''' <summary>
    ''' This class has only one Integer field, so the copy shares nothing with the original.
    ''' </summary>
    Public Function Clone() As ExportArgumentSLDPRT
        Return Me.MemberwiseClone()
    End Function

End Class

Public Class ExportArgumentImage

    Public useSWsettings As Boolean = True
    Public ImageType As Integer = 1
    Public TiffCompressionScheme As Integer = 0
    Public RemoveBackground As Boolean = False
    Public JpgCompression As Integer = 1
    Public Orientation As Integer = 0

    Public Function Clone() As ExportArgumentImage
        ' All fields are Booleans or Integers, so changing the copy never changes the original.
        Return Me.MemberwiseClone()
    End Function

End Class

Public Class ExportArgumentEDRW

    Public useSWsettings As Boolean = True
    Public EDrawingsOkayToMeasure As Boolean = False
    Public EDrawingsExportSTLOkay As Boolean = False
    Public EDrawingsSaveBOM As Boolean = True
    Public EDrawingsSaveAnimationOkay As Boolean = True
    Public EDrawingsSaveAnimationToAllConfigs As Boolean = False
    Public EDrawingsSaveAnimationRecalculate As Boolean = True
    Public EDrawingsSaveFileProperties As Boolean = False
    Public EDrawingsSaveFilePropertiesForEachAssComp As Boolean = False
    Public EDrawingsSaveShadedDataInDrawings As Boolean = True
    Public EDrawingsIncludeLayersNotToPrint As Boolean = False
    Public all_sheets As Boolean = True

    Public Function Clone() As ExportArgumentEDRW
        ' The copy is independent, because the class has only Boolean fields.
        Return Me.MemberwiseClone()
    End Function

End Class
