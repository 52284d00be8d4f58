''' <summary>
''' Hidden-string accessor of the obfuscator that clNoteUtility calls. Its table is not in the
''' repository: returns a neutral placeholder made from the argument ("#" and the id), nothing
''' decoded.
''' </summary>
Friend Module HiddenStrings
    Friend Function DgATR2JS5Z(id As Integer) As String
        Return "#" & id
    End Function
End Module
