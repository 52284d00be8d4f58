''' <summary>
''' Registry keys and value names of the options, and the text forms of an INI profile.
''' </summary>
Public Module theMain
    Public Const REGKEY As String = Constants.registry_root_name & "\ExportSettings"
    Public Const REGKEY_TMPL As String = Constants.registry_root_name & "\TemplateSettings"
    Public Const PDFArgumentRegKey As String = cOptions.REGPATH_AUTOEXPORT_OPTIONS_PDF
    Public Const SLDPRTArgumentRegKey As String = cOptions.REGPATH_AUTOEXPORT_OPTIONS_SLDPRT
    Public Const ImageArgumentRegKey As String = cOptions.REGPATH_AUTOEXPORT_OPTIONS_IMAGE

    Public Const EDrawingsArgumentRegKey As String = Constants.registry_root_name & "\EDrawingsExportSettings"
    Public Const s_reg_eDrawingExportDefaultUseSettings As String = "useSWsettings"
    Public Const s_reg_OkayToMeasure As String = "EDrawingsOkayToMeasure"
    Public Const s_reg_eDrawingExportSTLOkay As String = "EDrawingsExportSTLOkay"
    Public Const s_reg_eDrawingsSaveBOM As String = "EDrawingsSaveBOM"
    Public Const s_reg_EDrawingsSaveAnimationOkay As String = "EDrawingsSaveAnimationOkay"
    Public Const s_reg_EDrawingsSaveAnimationToAllConfigs As String = "EDrawingsSaveAnimationToAllConfigs"
    Public Const s_reg_EDrawingsSaveAnimationRecalculate As String = "EDrawingsSaveAnimationRecalculate"
    Public Const s_reg_EDrawingsSaveFileProperties As String = "EDrawingsSaveFileProperties"
    Public Const s_reg_EDrawingsSaveFilePropertiesForEachAssComp As String = "EDrawingsSaveFilePropertiesForEachAssComp"
    Public Const s_reg_EDrawingsSaveShadedDataInDrawings As String = "EDrawingsSaveShadedDataInDrawings"
    Public Const s_reg_eDrawingsIncludeLayersNotToPrint As String = "EDrawingsIncludeLayersNotToPrint"
    Public Const s_reg_drw_all_sheets As String = "all_sheets"

    ''' <summary>Separator of the items of a list in an INI profile (as the registry dump joins them).</summary>
    Public Const ARR_SEPERATOR As String = "|"
    ''' <summary>Decimal separator of numbers in an INI profile.</summary>
    Public Const DEC_NEUTRAL As String = "."

    ''' <summary>A flag as an INI profile holds it (as the registry dump writes a DWORD).</summary>
    Public Function BoolToString(ByVal value As Boolean) As String
        Return If(value, "1", "0")
    End Function
End Module
