''' <summary>
''' Keys of the add-in's data folders, as DraveTraLibrary's GetDataPath hands them out.
''' </summary>
Module ModuleConstants
    ''' <summary>The folder of the BOM table templates that the BOM settings dialog lists.</summary>
    Public Const PATH_EXPORT_BOM As String = "FenriTix\BOM"
End Module
