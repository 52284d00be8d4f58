Namespace Bootstrap
    ''' <summary>
    ''' Start-up hook of the resource class. The obfuscator's runtime it set up is not part of the
    ''' build, so there is nothing to set up.
    ''' </summary>
    Friend NotInheritable Class Bootstrapper
        Friend Shared Sub Initialize()
        End Sub
    End Class
End Namespace
