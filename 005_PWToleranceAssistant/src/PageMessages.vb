''' <summary>
''' Message texts of the page handler; each is the project's resource string of the same name.
''' </summary>
Friend Module PageMessages
    Friend ReadOnly Property ERROR_LOGPATH_NOT_EXISTS As String
        Get
            Return My.Resources.ERROR_LOGPATH_NOT_EXISTS
        End Get
    End Property
End Module
