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

Namespace PWInspect.Kernel
    ''' <summary>The hidden strings reached as edit_strings.s&lt;id&gt;: placeholders "#" &amp; id.</summary>
    Friend Class edit_strings
        Friend Shared ReadOnly Property s15164 As String = "#15164"
        Friend Shared ReadOnly Property s15318 As String = "#15318"
        Friend Shared ReadOnly Property s15470 As String = "#15470"
        Friend Shared ReadOnly Property s15628 As String = "#15628"
        Friend Shared ReadOnly Property s15724 As String = "#15724"
        Friend Shared ReadOnly Property s15784 As String = "#15784"
    End Class
End Namespace
