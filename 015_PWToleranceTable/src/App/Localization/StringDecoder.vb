Namespace sVGoPdE40HxWTGkdot
    ''' <summary>
    ''' Stands in for the obfuscator's string accessor, whose table is not in the repository: it
    ''' decodes nothing and returns a neutral placeholder made from its argument.
    ''' </summary>
    Friend NotInheritable Class StringDecoder
        Friend Shared Function GetString(ByVal id As Integer) As String
            Return "#" & id
        End Function
    End Class
End Namespace
