Namespace PWInspect.Interface
    ''' <summary>What other programs call on the add-in: insert, update and delete the symbols.</summary>
    Public Interface IPWInspect
        Function InsertSymbols(ByVal INIFilename As String) As Boolean
        Function UpdateSymbolTable(ByVal INIFilename As String) As Boolean
        Function DeleteSymbols() As Boolean
    End Interface
End Namespace
