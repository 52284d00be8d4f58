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

''' <summary>Value names of the export-argument keys in the registry: those the writers in cOptions.7.vb store each argument under.</summary>
Public Class cRegistryKeys
    Public Shared ReadOnly EmbedFonts As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6752)
    Public Shared ReadOnly ExportInColor As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6722)
    Public Shared ReadOnly HighQuality As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6776)
    Public Shared ReadOnly ImageType As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7686)
    Public Shared ReadOnly Image_Orientation As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7822)
    Public Shared ReadOnly JpgCompression As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7790)
    Public Shared ReadOnly PDF3DAccuracy As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7138)
    Public Shared ReadOnly PDF3DLossyCompression As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7174)
    Public Shared ReadOnly PDFExportAs3D As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7314)
    Public Shared ReadOnly PDFExportIncludeDrawingPaperColor As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7024)
    Public Shared ReadOnly PDFExportIncludeLayersNotToPrint As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6894)
    Public Shared ReadOnly PDFExportOleDPI As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6860)
    Public Shared ReadOnly PDFExportShadedDraftDPI As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6802)
    Public Shared ReadOnly PDFIncludeBookmarks As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7096)
    Public Shared ReadOnly PDFPrintHeaderFooter As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7220)
    Public Shared ReadOnly PDFShadedEdgesWithHighQuality As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6962)
    Public Shared ReadOnly PDFUseCurrentPrintLineWeights As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7258)
    Public Shared ReadOnly RemoveWhiteBackground As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7754)
    Public Shared ReadOnly SaveAsmAsPartOptions As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7494)
    Public Shared ReadOnly TiffCompressionScheme As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(7708)
    Public Shared ReadOnly UseSWSavedPreferences As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6692)
    Public Shared ReadOnly all_sheets_tf As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6292)
    Public Shared ReadOnly sheets_exclude_list As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6374)
    Public Shared ReadOnly sheets_exclude_list_tf As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6338)
    Public Shared ReadOnly sheets_string As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6316)
    Public Shared ReadOnly which_sheets As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(5942)
    Public Shared ReadOnly which_sheets_files As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(5968)
End Class
