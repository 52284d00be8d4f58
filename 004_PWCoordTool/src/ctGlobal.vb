''' <summary>
''' Names and tokens the coordinate tool shares: the registry value names of the options (the same
''' hidden names GetRegValues reads), the entity type names, the label tokens of the format text,
''' the pieces of the output file names and the messages.
''' </summary>
Public Module ctGlobal
    ' registry value names, as GetRegValues reads them
    Public ReadOnly msMoveExcel As String = StringResources.StringLookup.GetString(942)
    Public ReadOnly msCoSnyc As String = StringResources.StringLookup.GetString(974)
    Public ReadOnly msPointsOnly As String = StringResources.StringLookup.GetString(1010)
    Public ReadOnly msSameSelect As String = StringResources.StringLookup.GetString(1044)
    Public ReadOnly msNumbering As String = StringResources.StringLookup.GetString(1132)
    Public ReadOnly msDrawTable As String = StringResources.StringLookup.GetString(1160)
    Public ReadOnly msAnchorCorner As String = StringResources.StringLookup.GetString(1226)
    Public ReadOnly msCoordSys As String = StringResources.StringLookup.GetString(1272)
    Public ReadOnly msColWiseTable As String = StringResources.StringLookup.GetString(1304)
    Public ReadOnly msSelectionMode As String = StringResources.StringLookup.GetString(1334)
    Public ReadOnly msFormat As String = StringResources.StringLookup.GetString(1996)
    Public ReadOnly msExcelPfad As String = StringResources.StringLookup.GetString(2104)
    Public ReadOnly msOutputFileFormat As String = StringResources.StringLookup.GetString(2186)
    Public ReadOnly msNumberFormat As String = StringResources.StringLookup.GetString(2298)
    Public ReadOnly msSelectionFilter As String = StringResources.StringLookup.GetString(2332)
    Public ReadOnly msMpSnyc As String = StringResources.StringLookup.GetString(2404)
    Public ReadOnly msLink As String = StringResources.StringLookup.GetString(2440)
    Public ReadOnly msDisplayCoordSystems As String = StringResources.StringLookup.GetString(2552)
    Public ReadOnly msDisplayRefPoints As String = StringResources.StringLookup.GetString(2594)
    Public ReadOnly msStepSize As String = StringResources.StringLookup.GetString(2630)
    ''' <summary>Marks the helper features (origin axes) the tool inserts.</summary>
    Public Const msX As String = "PWCoordTool_"

    ' entity type names shown by the %type token
    Public Const sVxt As String = "Vertex"
    Public Const sSKP As String = "Sketch point"
    Public Const sSCP As String = "Sketch centre point"
    Public Const sSEP As String = "Sketch end point"
    Public Const sRPT As String = "Reference point"
    Public Const sCirc As String = "Circle"
    Public Const sElps As String = "Ellipse"

    ' tokens of the format text (as BuildCoordinateText replaces them)
    Public Const cX_COORDINATE As String = "%xx"
    Public Const cY_COORDINATE As String = "%yy"
    Public Const cZ_COORDINATE As String = "%zz"
    Public Const cMAIN_NUMBER As String = "%nsystem"
    Public Const cMAIN_NUMBER_NUMERIC As String = "%indeustein"
    Public Const cMAIN_NUMBER_ROME As String = "%römischuhaha"
    Public Const cMAIN_NUMBER_LETTER As String = "%alphabeeeet"
    Public Const cENTITY_TYPE As String = "%type"
    Public Const cCOORDSYS_NAME As String = "%cycsys"
    Public Const cDIM As String = "%longpeter"

    ' the stored coordinate file: header marker of its devices section
    Public Const sHEADER_DEVICES As String = "**DEVICES**"
    Public Const cLocalUserPathTemp As String = "Temp_SW_PW_Coordtool"

    ' output file names: "Filename" and "Document" in the format are replaced
    Public Const cFILENAME_TOKEN As String = "Filename"
    Public Const cDOCUMENT_TOKEN As String = "Document"
    Public ReadOnly swSeparator As String = IO.Path.DirectorySeparatorChar
    Public Const cEXTENSION_DOT As String = "."
    Public Const swTemp As String = "Temp_*"
    Public Const swTmpEx As String = ".raw"

    ' messages
    Public Const DraveTra_FreeUserCoords As String = "Without a licence at most 10 coordinates are taken."
    Public Const DraveTra_AddedAnnotations As String = "Insert "
    Public Const DraveTra_Annotations As String = " coordinate notes?"
End Module
