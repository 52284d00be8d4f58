Namespace DraveTra.PWToleranceAssistant.Interface

    ''' <summary>
    ''' Programming interface (API) of the add-in for other programs.
    ''' </summary>
    Public Interface IPWToleranceAssistant

        ''' <summary>
        ''' AllConfigs, CreateDerivedConf and RemoveTolerance are typed Integer rather than Boolean,
        ''' so callers pass numbers for them. ToleranceCustomPercent can only carry a whole-number
        ''' percentage, and the Boolean result reports the outcome.
        ''' </summary>
        Function ProcessDimension(ByVal INIFilename As String,
                                  ByVal ToleranceTypeValue As Integer,
                                  ByVal ToleranceCustomPercent As Integer,
                                  ByVal AllConfigs As Integer,
                                  ByVal CreateDerivedConf As Integer,
                                  ByVal RemoveTolerance As Integer) As Boolean

    End Interface

End Namespace
