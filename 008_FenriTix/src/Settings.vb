' Holds the export, drawing-template, sheet-format, BOM and model-annotation options as
' auto-properties whose defaults come from their initializers. Many properties carry a
' LegacyRegistryNameAttribute with an older key string, and those without one have no legacy name.
' The constructor that takes a SolidWorks application fills the path settings from the running
' session and a data folder. The parameterless constructor leaves every initializer default in
' place.
Imports System.IO
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Public Class Settings
    ''' <summary>
    ''' Legacy names differ from the property names in both wording and casing, as with "saveTo",
    ''' "OpenFolder" and "autoarrange", so the attribute string and the property name are not
    ''' interchangeable.
    ''' </summary>
    <LegacyRegistryNameAttribute("saveTo")>
    Public Property SaveToFormat As Integer = 0
    <LegacyRegistryNameAttribute("exportFolder")>
    Public Property PathExport As String = ""

    <LegacyRegistryNameAttribute("path_default_drw_template")>
    Public Property PathDefaultDrawingTemplate As String = ""
    <LegacyRegistryNameAttribute("tempFolder")>
    Public Property PathTemplateFolder As String = ""
    ''' <summary>
    ''' The extension is stored with its leading dot.
    ''' </summary>
    <LegacyRegistryNameAttribute("fileExt")>
    Public Property FileExtension As String = ".pdf"
    <LegacyRegistryNameAttribute("OpenFolder")>
    Public Property OpenExportFolder As Boolean = False

    ''' <summary>
    ''' PaperSize defaults to "A0", which matches the name of the A0 property below; the six
    ''' sheet-format paths are fixed absolute defaults.
    ''' </summary>
    Public Property PaperSize As String = "A0"
    Public Property A0 As String = "C:\ProgramData\DraveTra\AutoDraw\PaperShet\0.slddrt"
    Public Property A1 As String = "C:\ProgramData\DraveTra\AutoDraw\PaperShet\1.slddrt"
    Public Property A2 As String = "C:\ProgramData\DraveTra\AutoDraw\PaperShet\2.slddrt"
    Public Property A3 As String = "C:\ProgramData\DraveTra\AutoDraw\PaperShet\3.slddrt"
    Public Property A4H As String = "C:\ProgramData\DraveTra\AutoDraw\PaperShet\4h.slddrt"
    Public Property A4V As String = "C:\ProgramData\DraveTra\AutoDraw\PaperShet\4v.slddrt"
    Public Property ExportOption As Integer = 0
    Public Property Overwrite As Boolean = False
    <LegacyRegistryNameAttribute("exportOnlyAsm")>
    Public Property ExportOnlyAssemblies As Boolean = False

    Public Property BomUseAnchor As Boolean = True
    Public Property BomAnchorType As Integer = 1
    Public Property BomType As Integer = 3
    Public Property BomNumbering As Integer = 1
    Public Property BomDetailedCutList As Boolean = True
    Public Property BomTemplate As String = ""

    <LegacyRegistryNameAttribute("addAnnotation")>
    Public Property PartAddAnnotations As Boolean = False
    <LegacyRegistryNameAttribute("autoarrange")>
    Public Property PartDimensionAutoArrange As Boolean = False
    <LegacyRegistryNameAttribute("modelAnnotationsFilter")>
    Public Property PartModelAnnotationsFilter As Integer = 0
    <LegacyRegistryNameAttribute("modelAnnotationsDuplicate")>
    Public Property PartModelAnnotationsDuplicate As Boolean = False
    <LegacyRegistryNameAttribute("modelAnnotationsHiddenFeature")>
    Public Property PartModelAnnotationsHiddenFeature As Boolean = False
    <LegacyRegistryNameAttribute("modelAnnotationsUsePlacementInSketch")>
    Public Property PartModelAnnotationsUsePlacementInSketch As Boolean = False

    ''' <summary>
    ''' The assembly group mirrors the part group above one for one, and each legacy name is the
    ''' part name with an "asm_" prefix.
    ''' </summary>
    <LegacyRegistryNameAttribute("asm_addAnnotation")>
    Public Property AssemblyAddAnnotations As Boolean = False
    <LegacyRegistryNameAttribute("asm_autoarrange")>
    Public Property AssemblyDimensionAutoArrange As Boolean = False
    <LegacyRegistryNameAttribute("asm_modelAnnotationsFilter")>
    Public Property AssemblyModelAnnotationsFilter As Integer = 0
    <LegacyRegistryNameAttribute("asm_modelAnnotationsDuplicate")>
    Public Property AssemblyModelAnnotationsDuplicate As Boolean = False
    <LegacyRegistryNameAttribute("asm_modelAnnotationsHiddenFeature")>
    Public Property AssemblyModelAnnotationsHiddenFeature As Boolean = False
    <LegacyRegistryNameAttribute("asm_modelAnnotationsUsePlacementInSketch")>
    Public Property AssemblyModelAnnotationsUsePlacementInSketch As Boolean = False


    Public Property DissolvePartLevelRows As Boolean = False
    Public Property DisplayAsOneItem As Boolean = False
    ''' <summary>
    ''' Initializers run first, and these assignments then overwrite four of them. With dataPath
    ''' "C:\Data", PathExport becomes "C:\Data\AU Models" and BomTemplate becomes
    ''' "C:\Data\FenriTix.sldbombt". PathDefaultDrawingTemplate takes the drawing template that
    ''' SolidWorks reports as the user's default. A Nothing dataPath makes Path.Combine throw.
    ''' </summary>
    Sub New(ByVal swApp As SldWorks, ByVal dataPath As String)
        PathTemplateFolder = dataPath
        PathDefaultDrawingTemplate = swApp.GetUserPreferenceStringValue(swUserPreferenceStringValue_e.swDefaultTemplateDrawing)
        PathExport = Path.Combine(dataPath, "AU Models")
        BomTemplate = Path.Combine(dataPath, "FenriTix.sldbombt")
    End Sub
    ''' <summary>
    ''' Keeps all initializer values, so the four paths that the other constructor derives stay
    ''' empty here.
    ''' </summary>
    Sub New()

    End Sub
End Class
