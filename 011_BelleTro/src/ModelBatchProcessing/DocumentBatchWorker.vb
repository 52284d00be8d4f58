' Runs a SolidWorks batch check on one document for each call to ProcessDocuments. It opens the
' file on a worker task with a timeout, turns the load error and warning bit fields into text, and
' appends rows to the report, mass-property, version-history and feature-history tables that the
' caller passes in. In loading-time mode it closes the document and times the opening of each
' referenced file instead, restarting the application after a set number of those opens. Otherwise
' it checks each configuration for rebuild problems, optionally rebuilds and saves, and writes
' geometry and mass data. Counter fields accumulate over every call on the instance, and later
' writes address dt_Report at index global counter minus one.
Imports System.IO
Imports System.ComponentModel
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports DraveTraLibrary
Imports BelleTro.BelleTro
Imports DocumentGeometry
Imports SolidWorksControl

Namespace ModelBatchProcessing
''' <summary>
''' Holds running totals shared by every document processed through the same instance; the restart
''' threshold is fixed when the instance is built.
''' </summary>
Friend Class DocumentBatchWorker

    ''' <summary>
    ''' Open counters by extension: .PRT adds to PartOpenCount, .SLDPRT and .SLDLFP to
    ''' OtherOpenCount, .ASM and .SLDASM to AssemblyOpenCount and .DRW and .SLDDRW to
    ''' ReadOnlyOpenCount. Opens of referenced files are not counted.
    ''' </summary>
    Private PartOpenCount As Integer
    ''' <summary>
    ''' Sums the configuration counts from GeometryUtilities.GetConfigurationCount for .PRT
    ''' documents, added in WriteGeometryData; no file size is read.
    ''' </summary>
    Private PartFileSizeTotal As Integer
    Private OtherOpenCount As Integer
    ''' <summary>
    ''' Sums configuration counts for .SLDPRT documents only; .SLDLFP files are counted as opens but
    ''' add nothing here.
    ''' </summary>
    Private OtherFileSizeTotal As Integer
    Private AssemblyOpenCount As Integer
    ''' <summary>
    ''' Sums configuration counts for .ASM documents; .SLDASM assemblies add nothing.
    ''' </summary>
    Private DrawingFileSizeTotal As Integer
    Private ReadOnlyOpenCount As Integer
    ''' <summary>
    ''' Rises once per open that reports any load-warning bit and once more when the model is a
    ''' future version, so one document can add two.
    ''' </summary>
    Private WarningCount As Integer
    ''' <summary>
    ''' Rises once per open whose load-error field is nonzero, however many bits are set.
    ''' </summary>
    Private ErrorCount As Integer
    ''' <summary>
    ''' Counts every what's-wrong entry with a nonzero code across all checked configurations of all
    ''' documents.
    ''' </summary>
    Private ConfigurationIssueCount As Integer
    ''' <summary>
    ''' Adds the number of dependencies found for .ASM files in loading-time mode.
    ''' </summary>
    Private ReferencePartCount As Integer
    ''' <summary>
    ''' Adds the number of dependencies found for .DRW files in loading-time mode.
    ''' </summary>
    Private ReferenceAssemblyCount As Integer
    ''' <summary>
    ''' Threshold compared against the caller's i_OpenDocCount after each reference open in
    ''' ProcessDocuments.
    ''' </summary>
    Private i_RestartAfterOpens As Integer

    ''' <summary>
    ''' Each getter returns the running total at the time of the call, so it can be read between or
    ''' after ProcessDocuments calls.
    ''' </summary>
    Public Function GetPartOpenCount() As Integer
        Return PartOpenCount
    End Function

    Public Function GetPartFileSizeTotal() As Integer
        Return PartFileSizeTotal
    End Function

    Public Function GetOtherOpenCount() As Integer
        Return OtherOpenCount
    End Function

    Public Function GetOtherFileSizeTotal() As Integer
        Return OtherFileSizeTotal
    End Function

    Public Function GetAssemblyOpenCount() As Integer
        Return AssemblyOpenCount
    End Function

    Public Function GetDrawingFileSizeTotal() As Integer
        Return DrawingFileSizeTotal
    End Function

    Public Function GetReadOnlyOpenCount() As Integer
        Return ReadOnlyOpenCount
    End Function

    Public Function GetWarningCount() As Integer
        Return WarningCount
    End Function

    Public Function GetErrorCount() As Integer
        Return ErrorCount
    End Function

    Public Function GetConfigurationIssueCount() As Integer
        Return ConfigurationIssueCount
    End Function

    Public Function GetReferencePartCount() As Integer
        Return ReferencePartCount
    End Function

    Public Function GetReferenceAssemblyCount() As Integer
        Return ReferenceAssemblyCount
    End Function

    ''' <summary>
    ''' restartAfterOpens is the number of referenced documents opened before the application is
    ''' restarted in ProcessDocuments.
    ''' </summary>
    Public Sub New(ByVal restartAfterOpens As Integer)

        ' Every counter starts at zero here; nothing else resets them, so totals cover all
        ' documents processed through this instance.
        Me.PartOpenCount = 0
        Me.PartFileSizeTotal = 0
        Me.OtherOpenCount = 0
        Me.OtherFileSizeTotal = 0
        Me.AssemblyOpenCount = 0
        Me.DrawingFileSizeTotal = 0
        Me.ReadOnlyOpenCount = 0
        Me.WarningCount = 0
        Me.ErrorCount = 0
        Me.ConfigurationIssueCount = 0
        Me.ReferencePartCount = 0
        Me.ReferenceAssemblyCount = 0
        Me.i_RestartAfterOpens = 20

        Me.i_RestartAfterOpens = restartAfterOpens

    End Sub

    ''' <summary>
    ''' Tests each known swFileLoadError_e bit in en_Errors and appends its text to str_ErrorDesc
    ''' with no separator, so two set bits give the two texts run together. It appends to whatever
    ''' str_ErrorDesc already holds; OpenDocument clears it before calling.
    ''' </summary>
    Private Sub DescribeLoadErrors(ByVal en_Errors As Long, ByRef str_ErrorDesc As String, ByRef str_WarningFixed As String)

        If (en_Errors And swFileLoadError_e.swAddinInteruptError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Add-in interrupted"
        End If
        If (en_Errors And swFileLoadError_e.swApplicationBusy) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Application busy"
        End If
        If (en_Errors And swFileLoadError_e.swFileCriticalDataRepairError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Critical data repair needed"
        End If
        If (en_Errors And swFileLoadError_e.swFileNotFoundError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & My.Resources.lng_ErrorNotFound
        End If
        If (en_Errors And swFileLoadError_e.swFileRequiresRepairError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "File requires repair"
        End If
        If (en_Errors And swFileLoadError_e.swFileWithSameTitleAlreadyOpen) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & My.Resources.lng_ErrorSameTitleOpen
        End If
        If (en_Errors And swFileLoadError_e.swGenericError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Generic error"
        End If
        If (en_Errors And swFileLoadError_e.swInvalidFileTypeError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Invalid file type"
        End If
        If (en_Errors And swFileLoadError_e.swLiquidMachineDoc) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Protected document"
        End If
        If (en_Errors And swFileLoadError_e.swLowResourcesError) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "Low resources"
        End If
        If (en_Errors And swFileLoadError_e.swNoDisplayData) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & "No display data"
        End If
        If (en_Errors And swFileLoadError_e.swFutureVersion) <> 0 Then
            str_ErrorDesc = str_ErrorDesc & My.Resources.lng_ErrorNewerVersion
        End If

        ' OpenDocument calls this only when the error field is nonzero, so an empty text here
        ' means none of the tested bits matched; the result then reads as the OK text while the
        ' caller still increments ErrorCount.
        If str_ErrorDesc = "" Then
            str_ErrorDesc = My.Resources.lng_OK
        End If
    End Sub


    ''' <summary>
    ''' Uses the same bit-by-bit scheme as DescribeLoadErrors for swFileLoadWarning_e flags, again
    ''' appending texts without separators. i_DocType only changes the read-only text: assemblies
    ''' get a fixed English text and other types the localized resource.
    ''' </summary>
    Private Sub DescribeLoadWarnings(ByVal i_DocType As Integer, ByVal en_Warnings As Long, ByRef str_WarningDesc As String)

        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_IdMismatch) <> 0 Then
            str_WarningDesc = str_WarningDesc & "ID mismatch"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_ReadOnly) <> 0 Then
            If i_DocType = swDocumentTypes_e.swDocASSEMBLY Then
                str_WarningDesc = str_WarningDesc & "Assembly opened read-only"
            Else
                str_WarningDesc = str_WarningDesc & My.Resources.lng_WarningReadOnly
            End If
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_SharingViolation) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Sharing violation"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_DrawingANSIUpdate) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Drawing ANSI update"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_SheetScaleUpdate) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Sheet scale update"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_NeedsRegen) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Needs rebuild"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_BasePartNotLoaded) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Base part not loaded"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_AlreadyOpen) <> 0 Then
            str_WarningDesc = str_WarningDesc & My.Resources.lng_WarningAlreadyOpen
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_DrawingsOnlyRapidDraft) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Detached drawing"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_ViewOnlyRestrictions) <> 0 Then
            str_WarningDesc = str_WarningDesc & My.Resources.lng_WarningViewOnly
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_ViewMissingReferencedConfig) <> 0 Then
            str_WarningDesc = str_WarningDesc & "View missing referenced configuration"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_DrawingSFSymbolConvert) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Surface finish symbol converted"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_RevolveDimTolerance) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Revolve dimension tolerance"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_ModelOutOfDate) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Model out of date"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_DimensionsReferencedIncorrectlyToModels) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Dimensions referenced incorrectly"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_ComponentMissingReferencedConfig) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Component missing referenced configuration"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_InvisibleDoc_LinkedDesignTableUpdateFail) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Linked design table update failed"
        End If
        If (en_Warnings And swFileLoadWarning_e.swFileLoadWarning_MissingDesignTable) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Missing design table"
        End If
        ' The last two tests use raw bit values rather than named enum members, and the appended
        ' text repeats the value.
        If (en_Warnings And 262144) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Load warning 262144"
        End If
        If (en_Warnings And 524288) <> 0 Then
            str_WarningDesc = str_WarningDesc & "Load warning 524288"
        End If

        ' If no flag matched, the text becomes Undefined, except when the field is exactly
        ' swFileLoadWarning_AlreadyOpen, where it stays empty.
        If str_WarningDesc = "" And en_Warnings <> swFileLoadWarning_e.swFileLoadWarning_AlreadyOpen Then
            str_WarningDesc = My.Resources.lng_Undefined
        End If

    End Sub

    ''' <summary>
    ''' Maps one code from GetWhatsWrong to text: 0 gives an empty string, each listed code gives
    ''' "Rebuild error" followed by the code, and 1 or any unlisted code gives the
    ''' document-does-not-exist resource. Each case is a single constant, so their order has no
    ''' effect.
    ''' </summary>
    Private Sub DescribeRebuildError(ByVal i_ErrorCode As Integer, ByRef str_ErrorDesc As String)
        str_ErrorDesc = ""
        Select Case i_ErrorCode
            Case 0
                str_ErrorDesc = ""
            Case 1
                str_ErrorDesc = My.Resources.lng_Err_DocumentDoesNotExistOrNotCorrectType
            Case 10
                str_ErrorDesc = "Rebuild error 10"
            Case 11
                str_ErrorDesc = "Rebuild error 11"
            Case 12
                str_ErrorDesc = "Rebuild error 12"
            Case 13
                str_ErrorDesc = "Rebuild error 13"
            Case 14
                str_ErrorDesc = "Rebuild error 14"
            Case 15
                str_ErrorDesc = "Rebuild error 15"
            Case 16
                str_ErrorDesc = "Rebuild error 16"
            Case 17
                str_ErrorDesc = "Rebuild error 17"
            Case 18
                str_ErrorDesc = "Rebuild error 18"
            Case 19
                str_ErrorDesc = "Rebuild error 19"
            Case 30
                str_ErrorDesc = "Rebuild error 30"
            Case 31
                str_ErrorDesc = "Rebuild error 31"
            Case 32
                str_ErrorDesc = "Rebuild error 32"
            Case 33
                str_ErrorDesc = "Rebuild error 33"
            Case 34
                str_ErrorDesc = "Rebuild error 34"
            Case 35
                str_ErrorDesc = "Rebuild error 35"
            Case 36
                str_ErrorDesc = "Rebuild error 36"
            Case 37
                str_ErrorDesc = "Rebuild error 37"
            Case 38
                str_ErrorDesc = "Rebuild error 38"
            Case 39
                str_ErrorDesc = "Rebuild error 39"
            Case 40
                str_ErrorDesc = "Rebuild error 40"
            Case 41
                str_ErrorDesc = "Rebuild error 41"
            Case 42
                str_ErrorDesc = "Rebuild error 42"
            Case 43
                str_ErrorDesc = "Rebuild error 43"
            Case 44
                str_ErrorDesc = "Rebuild error 44"
            Case 45
                str_ErrorDesc = "Rebuild error 45"
            Case 46
                str_ErrorDesc = "Rebuild error 46"
            Case 47
                str_ErrorDesc = "Rebuild error 47"
            Case 48
                str_ErrorDesc = "Rebuild error 48"
            Case 49
                str_ErrorDesc = "Rebuild error 49"
            Case 50
                str_ErrorDesc = "Rebuild error 50"
            Case 51
                str_ErrorDesc = "Rebuild error 51"
            Case 62
                str_ErrorDesc = "Rebuild error 62"
            Case 68
                str_ErrorDesc = "Rebuild error 68"
            Case 61
                str_ErrorDesc = "Rebuild error 61"
            Case 64
                str_ErrorDesc = "Rebuild error 64"
            Case 63
                str_ErrorDesc = "Rebuild error 63"
            Case 67
                str_ErrorDesc = "Rebuild error 67"
            Case 56
                str_ErrorDesc = "Rebuild error 56"
            Case 52
                str_ErrorDesc = "Rebuild error 52"
            Case 57
                str_ErrorDesc = "Rebuild error 57"
            Case 54
                str_ErrorDesc = "Rebuild error 54"
            Case 59
                str_ErrorDesc = "Rebuild error 59"
            Case 55
                str_ErrorDesc = "Rebuild error 55"
            Case 65
                str_ErrorDesc = "Rebuild error 65"
            Case 66
                str_ErrorDesc = "Rebuild error 66"
            Case 58
                str_ErrorDesc = "Rebuild error 58"
            Case 60
                str_ErrorDesc = "Rebuild error 60"
            Case 53
                str_ErrorDesc = "Rebuild error 53"
            ' Unlisted codes include 2 to 9 and 20 to 29; for example, 25 gets the same resource
            ' text as code 1, while 30 gets "Rebuild error 30".
            Case Else
                str_ErrorDesc = My.Resources.lng_Err_DocumentDoesNotExistOrNotCorrectType
        End Select
    End Sub

    ''' <summary>
    ''' Picks the document type from the extension and bumps the matching open counter unless
    ''' bl_Repair is set. It then opens the file silently through OpenDoc6, times the call, and
    ''' turns load errors and warnings into text in the two ByRef strings. Both strings are cleared
    ''' first so text from the previous document never carries over. Returns the model, or Nothing
    ''' when the open failed or threw.
    ''' </summary>
    Private Function OpenDocument(ByVal str_FileDestination As String, ByRef str_ElapsedTime As String, ByRef str_ErrorDesc As String, ByRef str_WarningDesc As String, ByVal Sw_App As SldWorks, ByRef i_DocType As Long, ByVal bl_Repair As Boolean) As ModelDoc2

        Dim i_Errors As Integer
        Dim i_Warnings As Integer

        str_ErrorDesc = ""
        str_WarningDesc = ""

        Dim str_FileExt As String

        ' InStrRev finds the last dot, and Right keeps everything from it: for "C:\a\b.SLDPRT"
        ' (length 13, dot at 7) it takes 7 characters, ".SLDPRT". With no dot p is 0, the whole
        ' path is kept and no case matches.
        Dim p As Integer = InStrRev(str_FileDestination, ".")
        str_FileExt = Right(str_FileDestination, str_FileDestination.Length - p + 1)
        str_FileExt = str_FileExt.ToUpper

        ' For any other extension, i_DocType keeps the value passed in.
        Select Case str_FileExt
            Case ".SLDPRT", ".SLDLFP"
                i_DocType = swDocumentTypes_e.swDocPART
                ' bl_Repair is True only for references opened in loading-time mode, which keeps
                ' those opens out of the per-extension counters.
                If bl_Repair = False Then
                    OtherOpenCount += 1
                End If

            Case ".PRT"
                i_DocType = swDocumentTypes_e.swDocPART
                If bl_Repair = False Then
                    PartOpenCount += 1
                End If

            Case ".ASM", ".SLDASM"
                i_DocType = swDocumentTypes_e.swDocASSEMBLY
                If bl_Repair = False Then
                    AssemblyOpenCount += 1
                End If

            Case ".DRW", ".SLDDRW"
                i_DocType = swDocumentTypes_e.swDocDRAWING
                If bl_Repair = False Then
                    ReadOnlyOpenCount += 1
                End If

        End Select

        Dim openTimer As Stopwatch = Stopwatch.StartNew
        openTimer.Start()

        Dim oModel As ModelDoc2 = Nothing
        Try
            ' The silent option keeps dialogs from waiting for input; errors and warnings come
            ' back through the two ByRef integers. The type passed is whatever i_DocType holds, so
            ' an unrecognized extension reuses the caller's previous value.
            oModel = Sw_App.OpenDoc6(str_FileDestination, i_DocType, swOpenDocOptions_e.swOpenDocOptions_Silent, "", i_Errors, i_Warnings)
        Catch ex As Exception
            ' After an exception oModel stays Nothing and both result fields stay zero, so no text
            ' or counter change follows and the caller receives Nothing.
            Debugger.Break()
        End Try
        openTimer.Stop()

        ' Milliseconds divided by 1000 gives seconds, for example 2345 ms becomes 2.345, formatted
        ' with the current culture.
        str_ElapsedTime = (openTimer.Elapsed.TotalMilliseconds / 1000).ToString

        ' Error text is built only for a positive field; a zero field leaves str_ErrorDesc empty
        ' rather than OK.
        If i_Errors > 0 Then
            DescribeLoadErrors(i_Errors, str_ErrorDesc, str_WarningDesc)
            ErrorCount += 1
        End If

        If i_Warnings > 0 Then
            DescribeLoadWarnings(i_DocType, i_Warnings, str_WarningDesc)
            WarningCount += 1
        End If

        If Not IsNothing(oModel) Then

            ' A model can open without error bits yet be a future version; its text is added after
            ' a comma when load warnings are already listed, and it counts as a separate warning.
            If oModel.Extension.IsFutureVersion Then

                If Not String.IsNullOrEmpty(str_WarningDesc) Then str_WarningDesc &= ","
                str_WarningDesc &= My.Resources.lng_FutureVersion
                WarningCount += 1

            End If

        End If

        Return oModel

    End Function

    ''' <summary>
    ''' Only for parts and assemblies (Nothing and drawings are ignored), fills the geometry columns
    ''' of this document's existing report row and adds one mass-properties row. i_LineCounter is
    ''' the document's global counter, so the report row sits at index i_LineCounter - 1; counter 3
    ''' writes row 2. Counts and thickness at -1 are treated as unavailable.
    ''' </summary>
    Private Sub WriteGeometryData(ByVal oModel As ModelDoc2, ByRef dt_MassProperties As DataTable, ByRef dt_Report As DataTable, ByRef i_LineCounter As Integer)
        If Not oModel Is Nothing Then

            If CType(oModel, IModelDoc2).GetType = swDocumentTypes_e.swDocPART Or CType(oModel, IModelDoc2).GetType = swDocumentTypes_e.swDocASSEMBLY Then
                Dim path As String = oModel.GetPathName

                Dim str_FileExt As String

                Dim p As Integer = InStrRev(path, ".")
                str_FileExt = Right(path, path.Length - p + 1)
                str_FileExt = str_FileExt.ToUpper

                Dim i_Quality As Integer = GeometryUtilities.GetTessellationQuality(oModel)
                Dim i_ConfigCounter As Long = GeometryUtilities.GetConfigurationCount(oModel)

                ' Only three extensions add to totals: a .SLDASM assembly with 4 configurations
                ' adds nothing, while an .ASM with 4 adds 4 to DrawingFileSizeTotal.
                Select Case str_FileExt
                    Case ".SLDPRT"
                        OtherFileSizeTotal = OtherFileSizeTotal + i_ConfigCounter
                    Case ".PRT"
                        PartFileSizeTotal = PartFileSizeTotal + i_ConfigCounter
                    Case ".ASM"
                        DrawingFileSizeTotal = DrawingFileSizeTotal + i_ConfigCounter

                End Select

                Dim i_SolidBodies As Long = GeometryUtilities.CountBodies(oModel, swBodyType_e.swSolidBody)
                ' IIf returns Object, and when the count is -1 or lower its Nothing branch
                ' converts to 0 on storing into the Long, so the report shows 0 there; the same
                ' applies to sheet bodies and faces.
                i_SolidBodies = IIf(i_SolidBodies > -1, i_SolidBodies, Nothing)

                Dim i_SheetBodies As Long = GeometryUtilities.CountBodies(oModel, swBodyType_e.swSheetBody)
                i_SheetBodies = IIf(i_SheetBodies > -1, i_SheetBodies, Nothing)

                Dim i_Faces As Integer = GeometryUtilities.CountFaces(oModel)
                i_Faces = IIf(i_Faces > -1, i_Faces, Nothing)

                Dim str_Weldment As String = ""
                ' AndAlso stops evaluation for assemblies, so the PartDoc cast is attempted only
                ' on parts.
                If CType(oModel, IModelDoc2).GetType = swDocumentTypes_e.swDocPART AndAlso CType(oModel, PartDoc).IsWeldment Then
                    str_Weldment = "X"
                End If

                Dim d_Thickness As Double = GeometryUtilities.GetSheetMetalThickness(oModel)
                Dim str_SheetMetal As String
                Dim str_Thickness As String
                ' A thickness above -1 marks the document as sheet metal with that value;
                ' otherwise the mark is empty and the thickness column gets "0".
                If d_Thickness > -1 Then
                    str_SheetMetal = "X"
                    str_Thickness = CStr(d_Thickness)
                Else
                    str_SheetMetal = ""
                    str_Thickness = CStr(0)
                End If

                Dim oMass As GeometryUtilities.MassPropertyData = GeometryUtilities.GetMassProperties(oModel)

                Dim str_Mass As String = oMass.Mass
                Dim str_Volume As String = oMass.Volume
                Dim str_Density As String = oMass.Density
                Dim str_Area As String = oMass.SurfaceArea
                ' CStr turns the Boolean into True or False text, which IIf's Boolean condition
                ' converts back, so the column gets X when the flag is set and is empty otherwise.
                Dim str_UserAssigned As String = IIf(CStr(oMass.IsUserAssigned), "X", "")
                Dim str_SystemUnits As String = IIf(CStr(oMass.UseSystemUnits), "X", "")

                Dim str_CenterX As String = oMass.CenterOfMass(0)
                Dim str_CenterY As String = oMass.CenterOfMass(1)
                Dim str_CenterZ As String = oMass.CenterOfMass(2)

                Dim str_MomentX As String = oMass.PrincipalMoments(0)
                Dim str_MomentY As String = oMass.PrincipalMoments(1)
                Dim str_MomentZ As String = oMass.PrincipalMoments(2)

                ' Each principal axis becomes one text: an opening parenthesis followed by its
                ' three components separated by "; ".
                Dim str_Axis1 As String = "(" & CStr(oMass.FirstAxis(0)) & "; " & CStr(oMass.FirstAxis(1)) & "; " & CStr(oMass.FirstAxis(2)) & ""
                Dim str_Axis2 As String = "(" & CStr(oMass.SecondAxis(0)) & "; " & CStr(oMass.SecondAxis(1)) & "; " & CStr(oMass.SecondAxis(2)) & ""
                Dim str_Axis3 As String = "(" & CStr(oMass.ThirdAxis(0)) & "; " & CStr(oMass.ThirdAxis(1)) & "; " & CStr(oMass.ThirdAxis(2)) & ""

                ' Indices 0 to 8 of MomentOfInertia are assigned to the Ixx through Izz variables
                ' in row order, three per row.
                Dim str_Ixx As String = oMass.MomentOfInertia(0)
                Dim str_Ixy As String = oMass.MomentOfInertia(1)
                Dim str_Ixz As String = oMass.MomentOfInertia(2)
                Dim str_Iyx As String = oMass.MomentOfInertia(3)
                Dim str_Iyy As String = oMass.MomentOfInertia(4)
                Dim str_Iyz As String = oMass.MomentOfInertia(5)
                Dim str_Izx As String = oMass.MomentOfInertia(6)
                Dim str_Izy As String = oMass.MomentOfInertia(7)
                Dim str_Izz As String = oMass.MomentOfInertia(8)

                ' Column names come from StringDecoder lookups by id; each must name an existing
                ' dt_Report column, or the DataRow indexer throws.
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(5720)) = i_Quality
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3412)) = i_ConfigCounter
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3440)) = i_SolidBodies
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3470)) = i_SheetBodies
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3500)) = i_Faces
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3558)) = str_Weldment
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3582)) = str_SheetMetal
                dt_Report.Rows(i_LineCounter - 1)(StringDecoder.StringLookup.GetString(3610)) = str_Thickness

                ' Values are positional and must follow the column order of dt_MassProperties.
                dt_MassProperties.Rows.Add(i_LineCounter, path,
                str_Mass,
                str_Volume,
                str_Density,
                str_Area,
                str_UserAssigned,
                str_SystemUnits,
                str_CenterX,
                str_CenterY,
                str_CenterZ,
                str_MomentX,
                str_MomentY,
                str_MomentZ,
                str_Axis1,
                str_Axis2,
                str_Axis3,
                str_Ixx,
                str_Ixy,
                str_Ixz,
                str_Iyx,
                str_Iyy,
                str_Iyz,
                str_Izx,
                str_Izy,
                str_Izz)

            End If
        End If
    End Sub


    ''' <summary>
    ''' Activates ConfigName, optionally force-rebuilds, then reads the what's-wrong list, so the
    ''' list reflects the configuration just shown and rebuilt. str_Warning is cleared and gets one
    ''' entry per item with a nonzero code, joined by ", ". Each entry holds the fix or no-fix
    ''' resource, the feature name, " (" and the DescribeRebuildError text. ConfigName stays active
    ''' on return.
    ''' </summary>
    Private Sub CheckConfiguration(ByRef Model As ModelDoc2, ByVal bl_ForceRebuild As Boolean, ByVal ConfigName As String, ByRef str_Warning As String)

        Dim errorFeature As Object
        Dim msg As String = ""

        Dim arRetErrors As Object = Nothing
        Dim arRetErrorCodes As Object = Nothing
        Dim arRetErrorCanBeFixed As Object = Nothing

        Model.ShowConfiguration2(ConfigName)

        str_Warning = ""

        If bl_ForceRebuild Then
            ' False is passed as TopOnly, so in an assembly the subcomponents are rebuilt as well
            ' as the top level.
            Model.ForceRebuild3(False)
        End If


        ' The three arrays are filled only when the count is nonzero; they are parallel, and entry
        ' i describes one feature, its code and whether it can be fixed.
        If Model.Extension.GetWhatsWrongCount <> 0 Then

            Model.Extension.GetWhatsWrong(arRetErrors, arRetErrorCodes, arRetErrorCanBeFixed)

            Dim i As Integer
            Dim str_FixText As String

            For i = 0 To UBound(arRetErrors)

                errorFeature = arRetErrors(i)
                ' Entries with code 0 are skipped and not counted.
                If arRetErrorCodes(i) <> 0 Then

                    DescribeRebuildError(arRetErrorCodes(i), msg)

                    If arRetErrorCanBeFixed(i) Then
                        str_FixText = My.Resources.lng_FixoperationCanBeFixed
                    Else
                        str_FixText = My.Resources.lng_FixoperationCanNotBeFixed
                    End If

                    If str_Warning = "" Then
                        str_Warning = str_Warning & str_FixText & errorFeature.Name & " (" & msg
                    Else
                        str_Warning = str_Warning & ", " & str_FixText & errorFeature.Name & " (" & msg
                    End If

                    ConfigurationIssueCount += 1
                End If
            Next i
        End If
    End Sub


    ''' <summary>
    ''' Opens one document with a timeout and writes its report rows. Then it either checks its
    ''' referenced files (bl_OnlyLoadingTimes) or checks configurations, geometry and history. Returns
    ''' False only when an open times out or throws; cancellation and restart failures return True.
    ''' </summary>
    Public Function ProcessDocuments(ByVal bl_AllConfigFromModel As Boolean, ByVal str_FilePath As String, ByVal bl_ForceRebuild As Boolean, ByVal bl_SaveDocument As Boolean, ByVal bl_OnlyLoadingTimes As Boolean, ByVal bl_AdvancedBodyChecking As Boolean, ByVal bl_VersionHistory As Boolean, ByVal bl_FeatureHistory As Boolean, ByRef Sw_App As SldWorks, ByVal i_SwMajorVersion As Integer, ByRef i_OpenDocCount As Integer, ByRef dt_MassProperties As DataTable, ByRef dt_Report As DataTable, ByRef dt_DocHistory As DataTable, ByRef dt_FeatureHistory As DataTable, ByRef i_GlobalCounter As Integer, worker As FormProgress, e As DoWorkEventArgs, DraveTra As DraveTraLibrary.Interface.IDraveTraLibrary, o_MySettings As cSettings) As Boolean

        ' StartTime is the wall-clock start written to the report row; the reference loop resets
        ' it before each open.
        Dim StartTime As DateTime = Now

        Dim oReturnModel As ModelDoc2 = Nothing
        Dim str_WarningDesc As String = ""
        Dim str_ErrorDesc As String = ""
        Dim str_ElapsedTime As String = ""
        ' False for the main document, so its open is counted by extension in OpenDocument.
        Dim bl_Repair As Boolean = False
        ' Starts at 0 and is set by OpenDocument from the extension; later it decides the drawing
        ' branch and whether feature history is collected.
        Dim i_DocType As Long

        Try
            ' A ByRef parameter cannot be used inside a lambda in VB, so Sw_App is copied to a
            ' local the task can capture. The lambda sets oReturnModel and, through OpenDocument's
            ' ByRef arguments, the local strings and i_DocType; these become closure variables, so
            ' their new values are visible once Wait returns True.
            Dim Sw_AppTask As SldWorks = Sw_App

            ' Wait returns False when the open runs longer than TimeOutVal minutes; an exception
            ' thrown inside the task comes out of Wait as an AggregateException and is handled by
            ' the Catch below.
            If Task.Run(Sub() oReturnModel = OpenDocument(str_FilePath, str_ElapsedTime, str_ErrorDesc, str_WarningDesc, Sw_AppTask, i_DocType, bl_Repair)).Wait(TimeSpan.FromMinutes(o_MySettings.TimeOutVal)) Then

                ' Column order: global counter, 0 for the main document (references use 1), path,
                ' start time, seconds, warnings, errors. This is the row later addressed at index
                ' i_GlobalCounter - 1.
                dt_Report.Rows.Add(i_GlobalCounter, 0, str_FilePath, StartTime, str_ElapsedTime, str_WarningDesc, str_ErrorDesc)

            Else

                'timeout
                str_ElapsedTime = CStr(-1)
                ' A timed-out main document is recorded with -1 seconds and the call returns
                ' False; counters already bumped by OpenDocument stay as they are.
                dt_Report.Rows.Add(i_GlobalCounter, 0, str_FilePath, StartTime, str_ElapsedTime, str_WarningDesc, "Timeout!")
                Return False

            End If

        Catch ex As Exception
            dt_Report.Rows.Add(i_GlobalCounter, 0, str_FilePath, StartTime, str_ElapsedTime, str_WarningDesc, "Error: " & ex.Message)
            Return False
        End Try

        ' When the open gave no model, all further work is skipped and the call returns True with
        ' only the report row written.
        If IsNothing(oReturnModel) = False Then


            If bl_OnlyLoadingTimes Then
                'make sure we close the doc before continue
                Sw_App.CloseDoc(str_FilePath)

                ' Dependencies are collected by path after the main document is closed, into a
                ' 1-based Collection.
                Dim oSubComps As New Collection
                GeometryUtilities.AddDocumentDependencies(str_FilePath, oSubComps, Sw_App)

                If oSubComps.Count > 0 Then

                    Dim i_RefCounter As Integer = 0

                    ' From here on every OpenDocument call has bl_Repair True, so reference opens
                    ' leave the per-extension open counters alone.
                    bl_Repair = True

                    Dim str_FileExt As String
                    Dim p As Integer = InStrRev(str_FilePath, ".")
                    str_FileExt = Right(str_FilePath, str_FilePath.Length - p + 1)
                    str_FileExt = str_FileExt.ToUpper

                    ' Dependencies of .ASM files go to ReferencePartCount and those of .DRW files
                    ' to ReferenceAssemblyCount; other extensions, including .SLDASM and .SLDDRW,
                    ' add nothing. An .ASM with 12 dependencies adds 12.
                    If str_FileExt = ".ASM" Then
                        ReferencePartCount = ReferencePartCount + oSubComps.Count

                    ElseIf str_FileExt = ".DRW" Then
                        ReferenceAssemblyCount = ReferenceAssemblyCount + oSubComps.Count
                    End If

                    For i = 1 To oSubComps.Count

                        StartTime = Now

                        ' Cleared so that a failed open cannot leave the previous reference's
                        ' model to be closed again.
                        oReturnModel = Nothing

                        Try
                            ' The copies give the lambda this iteration's index and an application
                            ' object it may capture; i_DocType keeps the last value set, so a
                            ' reference with an unrecognized extension reuses it.
                            Dim i_RefIndex As Integer = i
                            Dim Sw_AppTask As SldWorks = Sw_App

                            ' Each reference gets its own global counter value and report row, so
                            ' the caller's next document continues after the last reference
                            ' number.
                            i_GlobalCounter += 1
                            i_RefCounter += 1

                            If Task.Run(Sub() oReturnModel = OpenDocument(CStr(oSubComps(i_RefIndex)), str_ElapsedTime, str_ErrorDesc, str_WarningDesc, Sw_AppTask, i_DocType, bl_Repair)).Wait(TimeSpan.FromMinutes(o_MySettings.TimeOutVal)) Then

                                dt_Report.Rows.Add(i_GlobalCounter, 1, oSubComps(i), StartTime, str_ElapsedTime, str_WarningDesc, str_ErrorDesc)

                            Else

                                'timeout
                                dt_Report.Rows.Add(i_GlobalCounter, 1, oSubComps(i), StartTime, str_ElapsedTime, str_WarningDesc, "Timeout!")
                                ' A timed-out reference ends the whole call with False, and
                                ' references after it are not opened.
                                Return False

                            End If

                        Catch ex As Exception
                            dt_Report.Rows.Add(i_GlobalCounter, 1, oSubComps(i), StartTime, str_ElapsedTime, str_WarningDesc, "Error: " & ex.Message)
                            Return False
                        End Try

                        If IsNothing(oReturnModel) = False Then
                            ' Each reference is closed right after it is timed, so references do
                            ' not pile up in the session.
                            Sw_App.CloseDoc(oSubComps(i))

                            'we also need to clear the reference
                            oReturnModel = Nothing
                        End If

                        Dim i_StatusIndex As Integer = i

                        ' status2 is updated through worker.status.Invoke so that the change runs
                        ' on the UI thread that owns the control; i_StatusIndex holds this
                        ' iteration's index.
                        worker.status.Invoke(Sub()

                                                 worker.status2.Text = My.Resources.lng_Processing & " " & i_RefCounter.ToString & " " & Path.GetFileName(CStr(oSubComps(i_StatusIndex))) & ""

                                             End Sub)

                        ' i_OpenDocCount belongs to the caller and persists across documents, so
                        ' the threshold counts reference opens over the whole batch, failed opens
                        ' included.
                        i_OpenDocCount = i_OpenDocCount + 1

                        If worker.bw.CancellationPending = True Then

                            e.Cancel = True

                            'to double check the return
                            e.Result = False

                            ' Returns True even when cancelled; e.Cancel and e.Result carry the
                            ' cancellation to the caller.
                            Return True

                        End If


                        ' After i_RestartAfterOpens reference opens, the application is restarted
                        ' and the count starts again.
                        If i_OpenDocCount >= i_RestartAfterOpens Then
                            ' With a threshold of 20, the 20th reference open resets the counter
                            ' to 0 and triggers a restart, and the next open counts as 1.
                            i_OpenDocCount = 0

                            Try
                                SolidWorksLauncher.RestartSolidWorks(True, i_SwMajorVersion, Sw_App)
                            Catch ex As Exception
                                ' When the restart throws or Sw_App ends up as Nothing, the
                                ' counter is set to the threshold and the call returns True, so
                                ' the next counted reference open passes the threshold again and
                                ' retries the restart.
                                i_OpenDocCount = i_RestartAfterOpens
                                Return True
                            End Try

                            If IsNothing(Sw_App) Then
                                i_OpenDocCount = i_RestartAfterOpens
                                Return True
                            End If


                        End If


                    Next

                End If

                ' Loading-time mode ends here after all references, without the configuration,
                ' geometry or history checks below.
                Return True

            End If


            If Not bl_OnlyLoadingTimes Then

                ' Version and feature history are read from the still-open main document before
                ' any configuration is switched or rebuilt.
                If bl_VersionHistory Then
                    WriteVersionHistory(str_FilePath, Sw_App, oReturnModel, DraveTra, dt_DocHistory, i_GlobalCounter)
                End If

                If bl_FeatureHistory Then
                    WriteFeatureHistory(Sw_App, oReturnModel, dt_FeatureHistory, i_DocType, i_GlobalCounter)
                End If

            End If

            Dim bl_PreviousBodyChecking As Boolean = False

            ' The current value of user-preference toggle 102 is kept so it can be put back after
            ' this document; bl_AdvancedBodyChecking decides the value used meanwhile.
            bl_PreviousBodyChecking = Sw_App.GetUserPreferenceToggle(102)

            If bl_AdvancedBodyChecking Then
                Sw_App.SetUserPreferenceToggle(102, True)
            Else
                Sw_App.SetUserPreferenceToggle(102, False)
            End If

            Dim fi As New FileInfo(str_FilePath)
            ' Only the file-system read-only attribute is checked; when it is set, both save paths
            ' skip Save3 while all other checks still run.
            Dim bl_FileIsReadOnly As Boolean = (fi.Attributes And FileAttributes.ReadOnly) <> 0

            Dim str_Warnings As String = ""
            Dim str_ConfigsWithWarnings As String = ""

            If Not oReturnModel Is Nothing Then


                ' Drawings get no configuration or geometry checks: only an optional rebuild, a
                ' mass-properties row holding just the counter and path, and an optional zoom and
                ' save.
                If i_DocType = swDocumentTypes_e.swDocDRAWING Then
                    'save report and save file if drawing...
                    If bl_ForceRebuild Then
                        oReturnModel.ForceRebuild3(False)
                    End If

                    dt_MassProperties.Rows.Add(i_GlobalCounter, str_FilePath)

                    If bl_SaveDocument Then
                        oReturnModel.ViewZoomtofit2()

                        If bl_FileIsReadOnly = False Then
                            oReturnModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, 0, 0)
                        End If

                    End If
                Else

                    ' The active configuration is recorded before the checks because
                    ' CheckConfiguration leaves whichever configuration it checked last on show.
                    Dim str_ActiveConfig As String = oReturnModel.GetActiveConfiguration.Name
                    Dim c_ConfNames As String() = Nothing

                    Dim str_Conf As String = ""

                    If bl_AllConfigFromModel Then

                        c_ConfNames = CType(oReturnModel.GetConfigurationNames(), String())

                    Else
                        ReDim c_ConfNames(0)
                        c_ConfNames(0) = str_ActiveConfig

                    End If

                    ' A non-empty str_Conf means that configuration had at least one nonzero
                    ' what's-wrong entry; its text joins str_Warnings and its name joins
                    ' str_ConfigsWithWarnings, both separated by ", ". With configurations A
                    ' (clean) and B (two issues), the names column gets "B" and the warnings
                    ' column B's two entries.
                    For i = 0 To c_ConfNames.Count - 1

                        Dim bl_ConfHasWarning As Boolean = False

                        CheckConfiguration(oReturnModel, bl_ForceRebuild, c_ConfNames(i), str_Conf)

                        If Not str_Conf = "" Then
                            bl_ConfHasWarning = True

                            If str_Warnings = "" Then
                                str_Warnings = str_Conf
                            Else
                                str_Warnings = str_Warnings & ", " & str_Conf
                            End If

                        End If

                        Dim oConf As Object = oReturnModel.GetConfigurationByName(c_ConfNames(i))

                        If bl_ConfHasWarning = True Then

                            If str_ConfigsWithWarnings = "" Then
                                str_ConfigsWithWarnings = c_ConfNames(i)
                            Else
                                str_ConfigsWithWarnings = str_ConfigsWithWarnings & ", " & c_ConfNames(i)
                            End If

                        End If

                    Next

                    ' This rebuild runs after all checks, on whatever configuration was shown
                    ' last.
                    If bl_ForceRebuild Then
                        oReturnModel.ForceRebuild3(False)
                    End If

                    If bl_SaveDocument Then
                        ' Re-activating the configuration recorded at open means the file is saved
                        ' with the same active configuration it had when opened.
                        oReturnModel.ShowConfiguration2(str_ActiveConfig)
                        oReturnModel.ViewZoomtofit2()

                        If bl_FileIsReadOnly = False Then
                            oReturnModel.Save3(swSaveAsOptions_e.swSaveAsOptions_Silent, 0, 0)
                        End If

                    End If

                    ' Written into the main document's report row, at the same counter-minus-one
                    ' index that WriteGeometryData uses next.
                    dt_Report.Rows(i_GlobalCounter - 1)(StringDecoder.StringLookup.GetString(3358)) = str_ConfigsWithWarnings
                    dt_Report.Rows(i_GlobalCounter - 1)(StringDecoder.StringLookup.GetString(3386)) = str_Warnings

                    WriteGeometryData(oReturnModel, dt_MassProperties, dt_Report, i_GlobalCounter)
                    oReturnModel = Nothing

                End If

                ' CloseDoc releases the main document, and CloseAllDocuments(True) also closes
                ' anything else still open, unsaved documents included, so the next file starts
                ' from an empty session.
                Sw_App.CloseDoc(str_FilePath)
                Sw_App.CloseAllDocuments(True)

                ' Restores the preference toggle read before the checks.
                Sw_App.SetUserPreferenceToggle(102, bl_PreviousBodyChecking)
            End If


            Return True

        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes one row with the file's save-version history, formatted as year and number plus
    ''' service-pack text. DraveTra resolves the year and service-pack values.
    ''' </summary>
    Private Sub WriteVersionHistory(ByVal str_FilePath As String, ByVal SwApp As ISldWorks, ByVal Model As ModelDoc2, ByVal DraveTra As DraveTraLibrary.Interface.IDraveTraLibrary, ByRef dt_DocHistory As DataTable, ByRef i_GlobalCounter As Integer)

        ' These four values fill the last four history columns, in the order created, saved, saved
        ' by, author.
        Dim createDate As String = Model(8)
        Dim author As String = Model(swSummInfoField_e.swSumInfoAuthor)
        Dim savedBy As String = Model(swSummInfoField_e.swSumInfoSavedBy)
        Dim saveDate As String = Model(9)

        Dim versions As String()
        Dim VersionNumber As String
        Dim VersionString As String = ""
        Dim seperator As Integer
        Dim seperator2 As Integer
        Dim VersionString_Year As String
        Dim VersionNumberConcat As String = ""
        Dim VersionString_ServicePack_raw As String
        Dim VersionString_SP As String = ""
        Dim VersionString_Final_SP As String = ""
        Dim VersionString_Final As String = ""
        Dim VersionString_ServicePack_arr() As String = Nothing

        ' VersionHistory returns one text entry for each version the file was saved in, and each
        ' entry is parsed in turn below.
        versions = CType(SwApp.VersionHistory(str_FilePath), String())

        For i = 0 To UBound(versions)

            VersionString_ServicePack_arr = Nothing

            ' The version number is the text before the first "&"; an entry without "&" gives Left
            ' a negative length, which throws and ends the method before any row is added.
            seperator = InStr(versions(i), "&")
            VersionNumber = Left(versions(i), seperator - 1)
            If VersionString = "" Then
                VersionString = VersionNumber
            Else
                VersionString = VersionString & ", " & Left(versions(i), seperator - 1)
            End If

            ' Convert.ToInt32 needs the text before "&" to be numeric; otherwise a FormatException
            ' ends the method before any row is added.
            VersionString_Year = DraveTraLibrary.DraveTra.GetVersionYear(Convert.ToInt32(VersionNumber))

            If VersionNumberConcat = "" Then
                VersionNumberConcat = VersionString_Year & " " & VersionNumber & ""
            Else
                VersionNumberConcat = VersionNumberConcat & ", " & VersionString_Year & " " & VersionNumber & ""
            End If

            seperator2 = InStr(versions(i), "Build")

            ' The raw service-pack text lies between "&" and "Build": with "&" at position 4 and
            ' "Build" at 7, Mid takes 7 - 5 = 2 characters starting at position 5.
            VersionString_ServicePack_raw = Mid(versions(i), seperator + 1, seperator2 - (seperator + 1))


            If VersionString_ServicePack_raw.Contains(",") Then
                VersionString_ServicePack_arr = VersionString_ServicePack_raw.Split(",")
            End If

            If VersionString_SP = "" Then
                VersionString_SP = VersionString_ServicePack_raw
            Else
                VersionString_SP = VersionString_SP & ", " & VersionString_ServicePack_raw
            End If

            VersionString_Final_SP = ""

            ' A comma list is resolved item by item and joined with ", " after one prefix; raw
            ' text "x,y" gives prefix, resolved x, ", ", resolved y. A single value is resolved as
            ' a whole.
            If Not VersionString_ServicePack_arr Is Nothing AndAlso VersionString_ServicePack_arr.Count > 0 Then

                For Each str_VersionSp In VersionString_ServicePack_arr

                    If VersionString_Final_SP = "" Then
                        VersionString_Final_SP = My.Resources.lng_VersionSp & " " & DraveTra.GetServicePack2(Convert.ToInt32(VersionNumber), str_VersionSp)
                    Else
                        VersionString_Final_SP = VersionString_Final_SP & ", " & DraveTra.GetServicePack2(Convert.ToInt32(VersionNumber), str_VersionSp)
                    End If

                Next

            Else
                VersionString_Final_SP = My.Resources.lng_VersionSp & " " & DraveTra.GetServicePack2(Convert.ToInt32(VersionNumber), VersionString_ServicePack_raw)
            End If


            ' Per-version results are joined with ", ", so the column lists one entry per saved
            ' version in the order VersionHistory returned them.
            If VersionString_Final = "" Then
                VersionString_Final = VersionString_Final_SP
            Else
                VersionString_Final = VersionString_Final & ", " & VersionString_Final_SP
            End If

        Next

        dt_DocHistory.Rows.Add(i_GlobalCounter, Model.GetPathName, VersionNumberConcat, VersionString_Final, createDate, saveDate, savedBy, author)

    End Sub

    ''' <summary>
    ''' Lists each feature that follows the first feature of type Reference in a part or assembly,
    ''' with creator, dates and versions, as parallel comma-separated lists in one history row.
    ''' Drawings get a row with empty lists. ActivateDoc3 makes the model the active document, and
    ''' its return replaces Model, so the feature walk and the row's path use the activated
    ''' document.
    ''' </summary>
    Private Sub WriteFeatureHistory(ByVal SwApp As ISldWorks, ByVal Model As ModelDoc2, ByRef dt_FeatureHistory As DataTable, ByVal i_DocType As Long, ByRef i_GlobalCounter As Integer)

        Dim s_ComponentName As String = ""
        Dim s_CreatedBy As String = ""
        Dim s_CreatedDate As String = ""
        Dim s_CreatedVersion As String = ""
        Dim s_ModifiedDate As String = ""
        Dim s_ModifiedVersion As String = ""

        Dim i_Errors As Integer
        Dim i_Warnings As Integer


        If i_DocType = swDocumentTypes_e.swDocPART Or i_DocType = swDocumentTypes_e.swDocASSEMBLY Then

            Model = SwApp.ActivateDoc3(Model.GetPathName, True, i_Warnings, i_Errors)

            'lets get all friendly names from components in part/assy insert

            Dim oFeat As Feature
            Dim bl_FeatMatch As Boolean = False

            Dim s_ComponentNameCount As String = ""
            Dim s_CreatedByCount As String = ""
            Dim s_CreatedDateCount As String = ""
            Dim s_CreatedVersionCount As String = ""
            Dim s_ModifiedDateCount As String = ""
            Dim s_ModifiedVersionCount As String = ""
            Dim s_Seperator As String = ""

            oFeat = Model.FirstFeature

            Do While Not oFeat Is Nothing

                ' The flag is tested before this feature's own type can set it, so the first
                ' Reference feature is not listed; after it, Reference and EndAssembly features
                ' are excluded and every other one is collected. For F1, Reference, F2, Reference,
                ' F3, only F2 and F3 are listed.
                If bl_FeatMatch = True AndAlso (oFeat.GetTypeName2 <> "Reference" And oFeat.GetTypeName2 <> "EndAssembly") Then
                    s_ComponentNameCount = oFeat.Name
                    s_CreatedByCount = oFeat.CreatedBy
                    s_CreatedDateCount = oFeat.DateCreated
                    ' Version columns show the year from GetVersionYear, a space, then the raw
                    ' version number.
                    s_CreatedVersionCount = DraveTraLibrary.DraveTra.GetVersionYear(oFeat.GetCreatedVersion) & " " & oFeat.GetCreatedVersion & ""
                    s_ModifiedDateCount = oFeat.DateModified
                    s_ModifiedVersionCount = DraveTraLibrary.DraveTra.GetVersionYear(oFeat.GetModifiedVersion) & " " & oFeat.GetModifiedVersion & ""

                    ' Features with an empty name are skipped. s_Seperator stays empty in this
                    ' method, so names are joined with ", " alone.
                    If s_ComponentNameCount <> "" Then

                        If s_ComponentName = "" Then
                            s_ComponentName = s_ComponentNameCount
                        Else
                            s_ComponentName = s_ComponentName & ", " & s_Seperator & s_ComponentNameCount
                        End If

                        If s_CreatedBy = "" Then
                            s_CreatedBy = s_CreatedByCount
                        Else
                            s_CreatedBy = s_CreatedBy & ", " & s_CreatedByCount
                        End If

                        If s_CreatedDate = "" Then
                            s_CreatedDate = s_CreatedDateCount
                        Else
                            s_CreatedDate = s_CreatedDate & ", " & s_CreatedDateCount
                        End If

                        If s_CreatedVersion = "" Then
                            s_CreatedVersion = s_CreatedVersionCount
                        Else
                            s_CreatedVersion = s_CreatedVersion & ", " & s_CreatedVersionCount
                        End If

                        If s_ModifiedDate = "" Then
                            s_ModifiedDate = s_ModifiedDateCount
                        Else
                            s_ModifiedDate = s_ModifiedDate & ", " & s_ModifiedDateCount

                        End If

                        If s_ModifiedVersion = "" Then
                            s_ModifiedVersion = s_ModifiedVersionCount
                        Else
                            s_ModifiedVersion = s_ModifiedVersion & ", " & s_ModifiedVersionCount
                        End If

                    End If

                End If

                ' Once set, the flag stays True for the rest of the walk.
                If oFeat.GetTypeName2 = "Reference" Then
                    bl_FeatMatch = True
                End If

                oFeat = oFeat.GetNextFeature

            Loop


        End If

        ' Columns hold the counter, the path and the six lists in the order name, created by,
        ' created date, created version, modified date, modified version.
        dt_FeatureHistory.Rows.Add(i_GlobalCounter, Model.GetPathName, s_ComponentName, s_CreatedBy, s_CreatedDate, s_CreatedVersion, s_ModifiedDate, s_ModifiedVersion)

    End Sub

    ''' <summary>
    ''' Recursively walks a tree control item and its children, adding history for feature items
    ''' below a level-1 item named Part1 to six comma-separated lists in the same layout as
    ''' WriteFeatureHistory. int_Counter is the nesting level, starting from the value the caller
    ''' passes. bl_Break is shared ByRef; once a later level-1 item follows a Part1 item it is set
    ''' and stops the walk at every level.
    ''' </summary>
    Private Sub CollectTreeItemHistory(ByVal swTreeItem As SolidWorks.Interop.sldworks.TreeControlItem, ByVal int_Counter As Integer, ByRef bl_Break As Boolean, ByRef bl_FirstPartBreak As Boolean, ByVal bl_FirstPart As Boolean, ByRef s_ComponentName As String, ByRef s_CreatedBy As String, ByRef s_CreatedDate As String, ByRef s_CreatedVersion As String, ByRef s_ModifiedDate As String, ByRef s_ModifiedVersion As String)

        Dim swChildItem As TreeControlItem
        Dim swFeature As Feature
        Dim type As Long
        Dim obj As Object = Nothing

        Dim s_ComponentNameCount As String = ""
        Dim s_CreatedByCount As String = ""
        Dim s_CreatedDateCount As String = ""
        Dim s_CreatedVersionCount As String = ""
        Dim s_ModifiedDateCount As String = ""
        Dim s_ModifiedVersionCount As String = ""

        Dim s_Seperator As String = ""

        Dim i As Integer

        Dim bl_HasInsertItem As Boolean = False

        type = swTreeItem.ObjectType
        obj = swTreeItem.Object

        ' Only items whose ObjectType is 1 are read as features; any other item adds nothing, but
        ' its children are still visited.
        If type = 1 Then

            bl_HasInsertItem = True

            If Not obj Is Nothing Then

                swFeature = obj

                ' At level 1 a feature named Part1 turns collection on for its subtree and records
                ' in bl_FirstPartBreak that it has been seen.
                If int_Counter = 1 And swFeature.Name = "Part1" Then
                    bl_FirstPartBreak = True

                    bl_FirstPart = True

                ElseIf int_Counter = 1 And swFeature.Name <> "Part1" Then

                    ' Any other level-1 feature turns collection off for its subtree; if Part1 was
                    ' already seen, bl_Break is set and the walk ends, so nothing after the first
                    ' Part1 subtree is visited.
                    bl_FirstPart = False
                    If bl_FirstPartBreak = True Then
                        bl_Break = True
                        Exit Sub
                    End If

                End If


                ' bl_FirstPart is ByVal, so the value set at level 1 reaches that item's
                ' descendants only through the recursive calls.
                If int_Counter >= 2 And bl_FirstPart = True Then

                    s_ComponentNameCount = swFeature.Name
                    s_CreatedByCount = swFeature.CreatedBy
                    s_CreatedDateCount = swFeature.DateCreated
                    s_CreatedVersionCount = DraveTraLibrary.DraveTra.GetVersionYear(swFeature.GetCreatedVersion) & " " & swFeature.GetCreatedVersion & ""
                    s_ModifiedDateCount = swFeature.DateModified
                    s_ModifiedVersionCount = DraveTraLibrary.DraveTra.GetVersionYear(swFeature.GetModifiedVersion) & " " & swFeature.GetModifiedVersion & ""

                Else
                    s_ComponentNameCount = ""
                End If

            Else
                s_ComponentNameCount = ""
            End If

        End If

        ' The separator gains six dashes per level beyond 2: levels 1 and 2 get none, level 4 gets
        ' twelve. It prefixes only component-name entries.
        For i = 3 To int_Counter
            s_Seperator = s_Seperator & "------"
        Next i


        ' Entries are added only when this item is a feature with collection on and a non-empty
        ' name, keeping the six lists aligned.
        If bl_HasInsertItem And s_ComponentNameCount <> "" Then

            If s_ComponentName = "" Then
                s_ComponentName = s_ComponentNameCount
            Else
                s_ComponentName = s_ComponentName & ", " & s_Seperator & s_ComponentNameCount
            End If

            If s_CreatedBy = "" Then
                s_CreatedBy = s_CreatedByCount
            Else
                s_CreatedBy = s_CreatedBy & ", " & s_CreatedByCount
            End If

            If s_CreatedDate = "" Then
                s_CreatedDate = s_CreatedDateCount
            Else
                s_CreatedDate = s_CreatedDate & ", " & s_CreatedDateCount
            End If

            If s_CreatedVersion = "" Then
                s_CreatedVersion = s_CreatedVersionCount
            Else
                s_CreatedVersion = s_CreatedVersion & ", " & s_CreatedVersionCount
            End If

            If s_ModifiedDate = "" Then
                s_ModifiedDate = s_ModifiedDateCount
            Else
                s_ModifiedDate = s_ModifiedDate & ", " & s_ModifiedDateCount

            End If

            If s_ModifiedVersion = "" Then
                s_ModifiedVersion = s_ModifiedVersionCount
            Else
                s_ModifiedVersion = s_ModifiedVersion & ", " & s_ModifiedVersionCount
            End If


        End If

        ' Children are visited one level deeper, in sibling order.
        int_Counter = int_Counter + 1

        swChildItem = swTreeItem.GetFirstChild

        Do While Not swChildItem Is Nothing
            CollectTreeItemHistory(swChildItem, int_Counter, bl_Break, bl_FirstPartBreak, bl_FirstPart, s_ComponentName, s_CreatedBy, s_CreatedDate, s_CreatedVersion, s_ModifiedDate, s_ModifiedVersion)

            ' A break raised anywhere below stops the remaining siblings here, and each enclosing
            ' call stops the same way as the recursion returns.
            If bl_Break = True Then
                Exit Do
            End If

            swChildItem = swChildItem.GetNext
        Loop
        int_Counter = int_Counter - 1

    End Sub

End Class

End Namespace
