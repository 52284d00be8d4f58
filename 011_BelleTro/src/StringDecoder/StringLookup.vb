' The obfuscator's string table is not in the repository: GetString returns a neutral
' placeholder made from the id ("#" & id), never the hidden text.
Namespace StringDecoder
Friend NotInheritable Class StringLookup
    Public Shared Function GetString(ByVal id As Integer) As String
        Return "#" & id
    End Function
End Class
End Namespace
