''' <summary>Keys of an INI profile (the key names are the member names).</summary>
Public Enum options_keys_e
    ''' <summary>
    ''' Each member name is used as an INI key in the profile's ExportSettings section through
    ''' [Enum].GetName, so renaming a member changes which key is read. The profile loader uses only
    ''' the names, not the numeric values.
    ''' </summary>
    AssAllRefAssems
    AssAllRefComponents
    AssAllRefParts
    AssAllRefTopLevel
    ''' <summary>
    ''' The three ExportFileDef keys are read from a profile as raw text with no default, while the
    ''' registry loader falls back to a wildcard pattern for each document type.
    ''' </summary>
    AssExportFileDef
    ''' <summary>
    ''' The ExportFileDefArr and ExtArr keys each hold several items joined by ARR_SEPERATOR.
    ''' Reading one clears its list and splits the text back into items.
    ''' </summary>
    AssExportFileDefArr
    AssExtArr
    AssPath
    ''' <summary>
    ''' An empty UseDocDir entry in a profile reads as True, which matches the registry default of
    ''' 1.
    ''' </summary>
    AssUseDocDir
    DrwAllRefAssems
    DrwAllRefModells
    DrwAllRefParts
    DrwExportFileDef
    DrwExportFileDefArr
    DrwExtArr
    DrwPath
    DrwUseDocDir
    PartExportFileDef
    PartExportFileDefArr
    PartExtArr
    PartPath
    PartUseDocDir
End Enum

''' <summary>Value names of the export-argument keys in the registry: those the writers in cOptions.WriteDxfPdfSldprtImage.vb store each argument under.</summary>
Public Class cRegistryKeys
    ''' <summary>
    ''' Each value name is decoded once, when the class's shared fields are first initialised. The
    ''' profile loader passes the same numbers to DecodeEmbeddedString directly instead of reading
    ''' these fields, so a number changed here must also be changed there.
    ''' </summary>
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
    ''' <summary>
    ''' This value name is read in both the PDF and the Image sections of a profile.
    ''' </summary>
    Public Shared ReadOnly UseSWSavedPreferences As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6692)
    ''' <summary>
    ''' This name and the sheet-selection names below it are read in the DXF section, and again in
    ''' the PDF section for separate PDF values.
    ''' </summary>
    Public Shared ReadOnly all_sheets_tf As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6292)
    Public Shared ReadOnly sheets_exclude_list As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6374)
    Public Shared ReadOnly sheets_exclude_list_tf As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6338)
    Public Shared ReadOnly sheets_string As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(6316)
    Public Shared ReadOnly which_sheets As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(5942)
    Public Shared ReadOnly which_sheets_files As String = Core.Utilities.NativeHelper.DecodeEmbeddedString(5968)
End Class
