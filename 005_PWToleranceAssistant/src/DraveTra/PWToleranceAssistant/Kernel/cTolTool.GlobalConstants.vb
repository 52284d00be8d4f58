Namespace DraveTra.PWToleranceAssistant.Kernel
    Partial Public Class cTolTool
        ''' <summary>
        ''' Registry keys of the options below HKEY_CURRENT_USER\Software, one per option group
        ''' (the groups are the sections that cOptions reads from an INI file).
        ''' </summary>
        Public Class GlobalConstants
            Public Const PW_REG_TOLERANCE_ASSISTANT As String = "DraveTra\PWTools\PWToleranceAssistant"
            Public Const PW_REG_CONFIGURATION_OPTIONS As String = PW_REG_TOLERANCE_ASSISTANT & "\CONFIGURATION OPTIONS"
            Public Const PW_REG_FILTER_OPTIONS As String = PW_REG_TOLERANCE_ASSISTANT & "\FILTER OPTIONS"
            Public Const PW_REG_GENERAL_TOL As String = PW_REG_TOLERANCE_ASSISTANT & "\GENERAL TOL"
            Public Const PW_REG_LOG_FILE_OPTION As String = PW_REG_TOLERANCE_ASSISTANT & "\LOG FILE OPTION"
            ''' <summary>The configuration suffix where none is read or the one given is empty.</summary>
            Public Const PW_DEFAULT_CONFIG_SUFFIX As String = "-tol"
        End Class
    End Class
End Namespace
