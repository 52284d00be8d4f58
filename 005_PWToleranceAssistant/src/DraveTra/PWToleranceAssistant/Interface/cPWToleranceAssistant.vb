' Wraps the tolerance kernel (cTolTool) behind a small API object built from a SolidWorks
' application handle. The constructor creates the kernel only when a handle is given.
' ProcessDimension then reads settings from an INI file, turns the caller's integer flags into
' kernel options and runs one tolerance pass for each chosen configuration of the active document.
' Both methods share _swapp and _tolerance, so a call without a handle always returns False.
#Region " Imports "

Imports System
Imports System.Math

Imports SolidWorks
Imports SolidWorks.Interop
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks

Imports PWToleranceAssistant.DraveTra.PWToleranceAssistant.Kernel

#End Region ' Imports

Namespace DraveTra.PWToleranceAssistant.Interface

#Region " Class cPWToleranceAssistant "

    ''' <summary>
    ''' Provide interface for a simple programming interface (API) of the SolidWorks add-in
    ''' </summary>
    Public Class cPWToleranceAssistant
        Implements IPWToleranceAssistant
#Region " Constructor "

        ''' <summary>
        ''' silent_batch_mode is handed to the kernel unchanged; with a Nothing swapp no kernel
        ''' exists and both fields stay Nothing.
        ''' </summary>
        Sub New(ByVal swapp As Object,
                ByVal silent_batch_mode As Boolean)

            MyBase.New()

            ' Prepare vars
            _tolerance = Nothing
            _swapp = Nothing

            ' Init vars
            If Not IsNothing(swapp) Then

                ' Set SolidWorks Application object
                _swapp = swapp

                ' Instantiate the kernel object
                _tolerance = New cTolTool(CType(swapp, ISldWorks), silent_batch_mode)

            End If

        End Sub
#End Region ' Constructor

#Region " Public Methods "

        ''' <summary>
        ''' Returns True if any configuration's pass reported True, and False when there is no
        ''' kernel or no active document.
        ''' </summary>
        Public Function ProcessDimension(ByVal INIFilename As String,
                                         ByVal ToleranceTypeValue As Integer,
                                         ByVal ToleranceCustomPercent As Integer,
                                         ByVal AllConfigs As Integer,
                                         ByVal CreateDerivedConf As Integer,
                                         ByVal RemoveTolerance As Integer) As Boolean _
                            Implements IPWToleranceAssistant.ProcessDimension

            ' Check for invalid values for ToleranceTypeValue
            If Not IsNothing(_tolerance) Then

                ' A value outside TOLERANCE_TYPE_VALUE is replaced by MID.
                If ToleranceTypeValue < cTolTool.TOLERANCE_TYPE_VALUE.MID Or ToleranceTypeValue > cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM Then

                    ' Values out of range (missing NULL values are interpreted as ZERO), use default value instead
                    ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MID

                End If

                ' Get tolerance values
                _tolerance.GetOptions().readsettings(INIFilename)

                ' Only 1 selects all configurations; 0 and every other value, negative ones
                ' included, fall back to the active configuration.
                If AllConfigs = 0 Then

                    _tolerance.GetOptions.OptWhichConfiguration = cTolTool.WHICH_CONFIGURATION.ACTIVE

                ElseIf AllConfigs = 1 Then

                    _tolerance.GetOptions.OptWhichConfiguration = cTolTool.WHICH_CONFIGURATION.ALL

                Else

                    _tolerance.GetOptions.OptWhichConfiguration = cTolTool.WHICH_CONFIGURATION.ACTIVE

                End If

                ' Any positive value counts as True, so 0 and negative values both disable these
                ' options.
                _tolerance.GetOptions.CreateDerivedConfiguration = IIf(CreateDerivedConf > 0, True, False)

                _tolerance.GetOptions.RemoveTolerance = IIf(RemoveTolerance > 0, True, False)

                Dim swApp As ISldWorks = CType(_swapp, ISldWorks)

                Dim cfg_names As Object = Nothing

                Dim swModel As ModelDoc2 = swApp.ActiveDoc

                Dim swConfig As Configuration
                ' A Boolean set to Nothing is False, so the OR below starts from False; with
                ' passes returning False, True, False across three configurations the result is
                ' True.
                Dim bStatus As Boolean = Nothing

                Dim i As Integer

                Dim active_cfg_name As String

                ' The options above have already been written to the kernel even when this branch
                ' returns False.
                If IsNothing(swModel) Then

                    Return False

                Else

                    ' Remember the name of the active configuration
                    active_cfg_name = swModel.ConfigurationManager.ActiveConfiguration.Name

                    ' A one-element array lets the active-only case share the loop below: UBound
                    ' is 0, so it runs exactly once.
                    Dim cfg_name(0) As String

                    If _tolerance.GetOptions.OptWhichConfiguration = cTolTool.WHICH_CONFIGURATION.ACTIVE Then

                        cfg_name(0) = active_cfg_name
                        cfg_names = cfg_name

                    Else

                        cfg_names = swModel.GetConfigurationNames()

                    End If

                    For i = 0 To UBound(cfg_names)

                        ' swConfig is fetched here but not used later in the loop.
                        swConfig = swModel.GetConfigurationByName(cfg_names(i))

                        ' The configuration must be shown before CollectDimensions, because the
                        ' kernel collects dimensions from the active configuration.
                        swModel.ShowConfiguration2(cfg_names(i))

                        ' Collect dimensions of the active configuration and save them as Parameter[index]
                        _tolerance.CollectDimensions()

                        ' Ignore flags are cleared only when stepping through all configurations,
                        ' after collecting and before the pass.
                        If _tolerance.GetOptions.OptWhichConfiguration <> cTolTool.WHICH_CONFIGURATION.ACTIVE Then
                            ' Clear all ignore flags
                            _tolerance.ClearAllIgnoreFlags()
                        End If

                        ' ToleranceTypeValue is one TOLERANCE_TYPE_VALUE, and its pass runs.
                        If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MID Then bStatus = bStatus Or _tolerance.SetDimensionToToleranceValues(cTolTool.TOLERANCE_TYPE_VALUE.MID, True, 0)

                        If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MIN Then bStatus = bStatus Or _tolerance.SetDimensionToToleranceValues(cTolTool.TOLERANCE_TYPE_VALUE.MIN, True, 0)

                        If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.MAX Then bStatus = bStatus Or _tolerance.SetDimensionToToleranceValues(cTolTool.TOLERANCE_TYPE_VALUE.MAX, True, 0)

                        ' Only the CUSTOM pass receives ToleranceCustomPercent; the other passes
                        ' get 0.
                        If ToleranceTypeValue = cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM Then bStatus = bStatus Or _tolerance.SetDimensionToToleranceValues(cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM, True, ToleranceCustomPercent)

                    Next

                    ' In active-only mode the shown configuration never changed, so there is
                    ' nothing to restore.
                    If _tolerance.GetOptions.OptWhichConfiguration <> cTolTool.WHICH_CONFIGURATION.ACTIVE Then

                        ' Restore the previously active configuration
                        swModel.ShowConfiguration2(active_cfg_name)

                    End If

                    Return bStatus

                End If

            Else

                ' Reached when the constructor got no application handle.
                Return False

            End If

        End Function

#End Region ' Public Methods

#Region " Private Fields "

        ''' <summary>
        ''' Kernel that does the dimension work; Nothing when the constructor got no handle.
        ''' </summary>
        Private _tolerance As cTolTool

        ''' <summary>
        ''' Kept as Object and cast to ISldWorks in ProcessDimension to reach the active document.
        ''' </summary>
        Private _swapp As Object

#End Region ' Private Fields

    End Class
#End Region ' Class cPWToleranceAssistant

End Namespace
