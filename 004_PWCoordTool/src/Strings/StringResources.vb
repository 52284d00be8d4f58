Namespace StringResources
    ''' <summary>
    ''' Hidden-string accessor of the obfuscator. Its table is not in the repository: returns a
    ''' neutral placeholder made from the argument ("#" and the id), nothing decoded.
    ''' </summary>
    Public NotInheritable Class StringLookup
        Public Shared Function GetString(id As Integer) As String
            Return "#" & id
        End Function
    End Class
End Namespace
