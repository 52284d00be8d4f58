' The obfuscator's string accessors. Their tables are not in the repository: each accessor
' returns a neutral placeholder made from its argument ("#" & id), nothing is decoded.

Namespace Global.OJrFRvgy0kG2jXqcGu.eFrw0JOVbXQG4CL1bZ
    Friend Class InkbEalxueDEbNHBMl
        ''' <summary>Placeholder for the hidden string with this id.</summary>
        Friend Shared Function scCoipmaqr(ByVal id As Integer) As String
            Return "#" & id
        End Function
    End Class
End Namespace

Namespace Global.Protection.Tools
    Friend Class StringDecryption
        ''' <summary>Placeholder for the hidden string given in its hidden form.</summary>
        Friend Shared Function StringDecrypt(ByVal hidden As String) As String
            Return "#" & hidden
        End Function
    End Class
End Namespace

Namespace PWInspect
    Friend Class StringResources
        ''' <summary>Placeholder for the hidden string with this id.</summary>
        Friend Shared Function GetString(ByVal id As Integer) As String
            Return "#" & id
        End Function
    End Class

    ''' <summary>
    ''' The hidden strings reached as Language / FreadCxhYeZ("..."): the division hands on the
    ''' placeholder of the right-hand side.
    ''' </summary>
    Friend Class HiddenStringSource
        Public Shared Operator /(ByVal source As HiddenStringSource, ByVal text As String) As String
            Return text
        End Operator
    End Class

    Friend Module HiddenStringAccessors
        Friend ReadOnly Language As New HiddenStringSource()

        ''' <summary>Placeholder for the hidden string with this key.</summary>
        Friend Function FreadCxhYeZ(ByVal key As String) As String
            Return "#" & key
        End Function

        ''' <summary>Placeholder for the hidden string with this id.</summary>
        Friend Function GetResourceString(ByVal id As Integer) As String
            Return "#" & id
        End Function
    End Module
End Namespace
