Namespace DraveTra.FenriTix.Interface
    ''' <summary>
    ''' What other programs call on the add-in: make the drawings that an INI file describes.
    ''' </summary>
    Public Interface IFenriTix
        Function ExportDrawing(INIFilename As String) As Boolean
        Function ExportDrawing(INIFilename As String, bResetCompData As Boolean) As Boolean
    End Interface
End Namespace
