''' <summary>Sections of an INI profile that hold format arguments (the section names are the member names).</summary>
Public Enum options_sections_e
    Interface_DWGExportArgs
    Interface_ImageExportArgs
    Interface_PDFExportArgs
    Interface_SLDPRTArgs
End Enum

''' <summary>Keys of an INI profile (the key names are the member names).</summary>
Public Enum options_keys_e
    AssAllRefAssems
    AssAllRefComponents
    AssAllRefParts
    AssAllRefTopLevel
    AssExportFileDef
    AssExportFileDefArr
    AssExtArr
    AssPath
    AssUseDocDir
    DWG_AllSheets
    DWG_AnnotationViewNamesArr
    DWG_DXFVersion
    DWG_DontShowDxfMappings
    DWG_EndPointMerging
    DWG_ExportAnnotationsSMPView
    DWG_ExportBoundingBox
    DWG_ExportFormingTools
    DWG_ExportGeometry
    DWG_ExportHiddenEdges
    DWG_ExportLibFeatures
    DWG_ExportSketches
    DWG_ExportSplinesAsSplines
    DWG_HighQualityDwgExport
    DWG_MappingFiles
    DWG_OutputFonts
    DWG_OutputLineStyles
    DWG_OutputNoScale
    DWG_RemoveBendLines
    DWG_SaveAsSingleFile
    DWG_SheetArr
    DWG_SheetExcludeArr
    DWG_ToleranceGap
    DWG_UseExcludeList
    DWG_UseMapping
    DWG_Whichfiles
    DWG_Whichsheets
    DrwAllRefAssems
    DrwAllRefModells
    DrwAllRefParts
    DrwExportFileDef
    DrwExportFileDefArr
    DrwExtArr
    DrwPath
    DrwUseDocDir
    IMAGE_JpgCompression
    IMAGE_Orientation
    IMAGE_RemoveBackground
    IMAGE_TiffCompressionScheme
    IMAGE_TiffImageType
    PDF_DoPrintShadedEdgesWithHighQuality
    PDF_EmbedFonts
    PDF_ExportAs3D
    PDF_ExportInColor
    PDF_HighQuality
    PDF_IncludeBookmarks
    PDF_IncludeDrawingsPaperColor
    PDF_IncludeLayersNotToPrint
    PDF_IncludeLossyCompression
    PDF_LinAccuracy
    PDF_OleExportDPI
    PDF_PrintHeaderFooter
    PDF_ShadedExportDPI
    PDF_UseCurrentPrintLineWeights
    PDF_UseSWSettings
    PartExportFileDef
    PartExportFileDefArr
    PartExtArr
    PartPath
    PartUseDocDir
    SLDPRT_SaveAsmAsPartOptions
End Enum

''' <summary>Value names of the export-argument keys in the registry.</summary>
Public Class cRegistryKeys
    Public Const EmbedFonts As String = "EmbedFonts"
    Public Const ExportInColor As String = "ExportInColor"
    Public Const HighQuality As String = "HighQuality"
    Public Const ImageType As String = "ImageType"
    Public Const Image_Orientation As String = "Image_Orientation"
    Public Const JpgCompression As String = "JpgCompression"
    Public Const PDF3DAccuracy As String = "PDF3DAccuracy"
    Public Const PDF3DLossyCompression As String = "PDF3DLossyCompression"
    Public Const PDFExportAs3D As String = "PDFExportAs3D"
    Public Const PDFExportIncludeDrawingPaperColor As String = "PDFExportIncludeDrawingPaperColor"
    Public Const PDFExportIncludeLayersNotToPrint As String = "PDFExportIncludeLayersNotToPrint"
    Public Const PDFExportOleDPI As String = "PDFExportOleDPI"
    Public Const PDFExportShadedDraftDPI As String = "PDFExportShadedDraftDPI"
    Public Const PDFIncludeBookmarks As String = "PDFIncludeBookmarks"
    Public Const PDFPrintHeaderFooter As String = "PDFPrintHeaderFooter"
    Public Const PDFShadedEdgesWithHighQuality As String = "PDFShadedEdgesWithHighQuality"
    Public Const PDFUseCurrentPrintLineWeights As String = "PDFUseCurrentPrintLineWeights"
    Public Const RemoveWhiteBackground As String = "RemoveWhiteBackground"
    Public Const SaveAsmAsPartOptions As String = "SaveAsmAsPartOptions"
    Public Const TiffCompressionScheme As String = "TiffCompressionScheme"
    Public Const UseSWSavedPreferences As String = "UseSWSavedPreferences"
    Public Const all_sheets_tf As String = "all_sheets_tf"
    Public Const sheets_exclude_list As String = "sheets_exclude_list"
    Public Const sheets_exclude_list_tf As String = "sheets_exclude_list_tf"
    Public Const sheets_string As String = "sheets_string"
    Public Const which_sheets As String = "which_sheets"
    Public Const which_sheets_files As String = "which_sheets_files"
End Class
