Namespace My.usedStrings
''' <summary>
''' The registry key of the settings under HKCU and the names of its values.
''' </summary>
Friend NotInheritable Class Strings
    ''' <summary>
    ''' The constants below are value names, not subkeys, and all of them are stored directly under
    ''' this one key. Registry value names ignore case, so a new name must differ from the others in
    ''' more than case.
    ''' </summary>
    Public Const _STR_REG_KEY As String = "Software\DraveTra\BelleTro"
    Public Const EXCELTEMPLATEPATH As String = "ExcelTemplatePath"
    Public Const HTMLTEMPLATEPATH As String = "HtmlTemplatePath"
    Public Const EXPORT_USESEPARATORTABSTOP As String = "Export_UseSeparatorTabstop"
    Public Const EXPORT_USESEPARATORSEMICOLON As String = "Export_UseSeparatorSemicolon"
    Public Const EXPORT_USESEPARATORCOMMA As String = "Export_UseSeparatorComma"
    Public Const EXPORT_USESEPARATORSPACE As String = "Export_UseSeparatorSpace"
    ''' <summary>
    ''' These two names differ only in "Use", so they address two distinct values; take care not to
    ''' swap them.
    ''' </summary>
    Public Const EXPORT_USESEPARATOROTHERS As String = "Export_UseSeparatorOthers"
    Public Const EXPORT_SEPARATOROTHERS As String = "Export_SeparatorOthers"
    Public Const TIME_OUT As String = "TimeOut"
    Public Const ONLY_LOADING_TIME As String = "OnlyLoadingTime"
    Public Const CHECK_ALLCONFIGS As String = "CheckAllConfigs"
    Public Const REBUILD As String = "Rebuild"
    Public Const SAVE_DOC As String = "SaveDoc"
    Public Const ADVANCED_BODYCHECKING As String = "AdvancedBodyChecking"
    Public Const DOC_HISTORY As String = "DocHistory"
    Public Const FEATURE_HISTORY As String = "FeatureHistory"
    Public Const SWX_VERSIONINDEX As String = "SWXVersionIndex"
    ''' <summary>
    ''' The constant name and the stored name differ: USEBODYPARTS writes the value "UseParts", and
    ''' that is the name that appears in the registry.
    ''' </summary>
    Public Const USEBODYPARTS As String = "UseParts"
    Public Const USELIBFEATURES As String = "UseLibFeatures"
    Public Const USEASSEMBLIES As String = "UseAssemblies"
    Public Const USEDRAWING As String = "UseDrawing"
    Public Const RECURSIVESEARCH As String = "RecursiveSearch"
    Public Const RESTARTSW As String = "RestartSW"
    Public Const FILE_LIST As String = "FileList"
End Class
End Namespace
