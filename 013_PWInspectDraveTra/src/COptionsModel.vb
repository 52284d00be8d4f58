' Holds the inspection tool's option values, each in a private field behind a public property, and
' moves them between those fields, the Windows registry under HKEY_CURRENT_USER and an optional
' INI file read through the injected IDraveTraLibrary. readsettings first runs
' SetRegistryInitialValues, which reads the registry and writes back defaults for missing values.
' It then runs GetININitialValues, whose INI entries overwrite the same fields. writesettings
' writes the fields back to the registry only; nothing here writes the INI file. Both read paths
' call the library passed to the constructor, and both settle OptDataFolder before reading any
' entry whose default is built from it.
Imports DraveTraLibrary.Interface

Namespace PWInspect
Public Class COptionsModel
    ''' <summary>
    ''' Returns the library instance given to the constructor, so callers reach the same INI and
    ''' data-path services this model uses. It is Nothing only if the constructor received Nothing.
    ''' </summary>
    Public ReadOnly Property GetDraveTraLibrary() As IDraveTraLibrary
        Get
            Return MyDraveTraLibrary
        End Get
    End Property
    '-Model data with corresponding View data
    '-Reflects state
    '-Initialize based on INI file/Registry
    '-Upon Command Complete, output registry or INI file from model data.

    'Backend data (general tol)
    Private MyUseGenTol As Boolean
    ''' <summary>
    ''' Raw tolerance class values. The OptGenTol...Class getters hide them behind STRING_NOTSET
    ''' while MyUseGenTol is False. writesettings reads these fields directly, so a class chosen
    ''' earlier is still saved, and it reappears when the flag is turned back on.
    ''' </summary>
    Private MyGenTolLinClass As String
    Private MyGenTolRadChamferClass As String
    Private MyGenTolAngClass As String

    'User dim properties data
    Private MyOptGenTolLinear As String
    ''' <summary>
    ''' Together with MyOptGenTolLinear these hold free tolerance text. Both load paths fill them
    ''' from CON_TOLC, CON_TOLA and CON_TOLR when the stored value is empty, and writesettings turns
    ''' Nothing into an empty string before saving.
    ''' </summary>
    Private MyOptGenTolAngular As String
    Private MyOptGenTolRadChamfer As String

    ''' <summary>
    ''' Flags that choose which annotation kinds are collected. The initializers matter only before
    ''' a load runs, because each load path assigns all of these once its key or file opens. With
    ''' nothing stored, Dim, GTOL and IgnoreDrivenNotes default to True and the rest to False.
    ''' </summary>
    Private MyOptDim As Boolean
    Private MyOptGTOL As Boolean
    Private MyOptText As Boolean
    Private MyOptIgnoreDrivenNotes As Boolean = True
    Private MyOptSurfaceFinish As Boolean
    Private MyOptDatum As Boolean
    Private MyOptDatumTarget As Boolean
    Private MyOptWeld As Boolean
    Private MyOptInspectionOnly As Boolean

    ''' <summary>
    ''' Format labels, paired one to one with the flags above. In the registry they live in the
    ''' Formatting key under the same value names as the flags (REG_ActiveDim and so on). The names
    ''' do not clash because the flags are DWords in one key and the labels are strings in another.
    ''' </summary>
    Private MyOptDatumFormat As String
    Private MyOptDatumTargetFormat As String
    Private MyOptDimFormat As String
    Private MyOptSFFormat As String
    Private MyOptTextFormat As String
    Private MyOptGTOLFormat As String
    Private MyOptWeldFormat As String

    'option folder data
    Private MyOptDataFolder As String
    ''' <summary>
    ''' Output choices for the two report kinds. When nothing is stored, both load paths set
    ''' MyOptUseXLS to True and MyOptUseWord to False.
    ''' </summary>
    Private MyOptUseXLS As Boolean
    Private MyOptUseWord As Boolean

    ''' <summary>
    ''' Full template paths. When none is stored, the default is OptDataFolder joined with a fixed
    ''' file name, so the data folder must be settled before these are read.
    ''' </summary>
    Private MyOptXLSTemplate As String
    Private MyOptWordTemplate As String


    'options misc data (spreadsheet and document)
    Private MyOptMaxExcelWordWindow As Boolean
    ''' <summary>
    ''' Row ordering for the spreadsheet output; True both in the initializer and in the load
    ''' defaults.
    ''' </summary>
    Private MyOptRowSortAscending As Boolean = True
    Private MyOptRowSortByPOSCol As Boolean = True

    'balloon options
    Private MyOptBalloonType As BALLOONTYPE

    'output folder option
    Private MyOptUseDocumentOutputFolder As Boolean = True
    ''' <summary>
    ''' Kept without a trailing backslash by the OptOutputFolder setter. Empty means no fixed folder
    ''' is chosen, and no load path replaces empty with a default.
    ''' </summary>
    Private MyOptOutputFolder As String = ""

    ''' <summary>
    ''' QDAS export settings and filename templates. The templates are stored as plain text, and
    ''' nothing in this class expands their brace placeholders.
    ''' </summary>
    Private MyOptQDASExport As Boolean = False
    Private MyOptQDASMappingFile As String = ""
    Private MyOptQDASExportFilenameTemplate As String = ""
    Private MyOptExcelExportFilenameTemplate As String = ""
    Private MyOptWordExportFilenameTemplate As String = ""

    ''' <summary>
    ''' Symbol-only and table-only modes exist only in memory. No load path reads them and
    ''' writesettings does not save them, so each new instance starts them at False.
    ''' </summary>
    Private MyOptSymbolonly As Boolean = False
    Private MyOptTableonly As Boolean = False

    'part annotations options
    Private MyOptPartUseAllModelAnnotations As Boolean = True
    ''' <summary>
    ''' Part annotation source choices. Every load path defaults UseAllModelAnnotations to True and
    ''' the other two to False.
    ''' </summary>
    Private MyOptPartUseAllFeatureDimensions As Boolean = False
    Private MyOptPartUseAnnotationViews As Boolean = False
    ''' <summary>
    ''' Annotation view names for parts, starting empty. The load paths clear and refill this same
    ''' instance, while the property setter replaces it. A caller holding the old list therefore
    ''' stops seeing updates once a new list is set.
    ''' </summary>
    Private MyPartAnnotViews As New List(Of String)

    'assembly annotations options
    Private MyOptAssemUseAllAssemAnnotations As Boolean = True
    ''' <summary>
    ''' Assembly choices are read and written in the same registry subkey and INI section as the
    ''' part choices, not in the assembly key.
    ''' </summary>
    Private MyOptAssemUseAnnotationViews As Boolean = False
    Private MyAssemAnnotViews As New List(Of String)

    'Interface is passed to strategy to resolve
    Dim MyDraveTraLibrary As IDraveTraLibrary = Nothing

    ''' <summary>
    ''' Stores the library that does INI reading and data-path lookup, without checking it.
    ''' readsettings dereferences the library in its first step, so passing Nothing fails there
    ''' rather than at construction.
    ''' </summary>
    Public Sub New(ByVal DraveTraLibrary As IDraveTraLibrary)
        'Strategy for executing event
        MyDraveTraLibrary = DraveTraLibrary
    End Sub


    '(View data with defaults)
    Public Property OptGenTolLinear() As String
        Get
            Return MyOptGenTolLinear
        End Get
        Set(ByVal value As String)
            MyOptGenTolLinear = value
        End Set
    End Property

    Public Property OptGenTolAngular() As String
        Get
            Return MyOptGenTolAngular
        End Get
        Set(ByVal value As String)
            MyOptGenTolAngular = value
        End Set
    End Property

    Public Property OptGenTolRadChamfer() As String
        Get
            Return MyOptGenTolRadChamfer
        End Get
        Set(ByVal value As String)
            MyOptGenTolRadChamfer = value
        End Set
    End Property

    ''' <summary>
    ''' The format properties pass values straight through, with no trimming or checking. An empty
    ''' label set here is saved as empty, and on the next load it becomes the fixed default again,
    ''' because both load paths treat empty as missing.
    ''' </summary>
    Public Property OptDatumFormat() As String
        Get
            Return MyOptDatumFormat
        End Get
        Set(ByVal value As String)
            MyOptDatumFormat = value
        End Set
    End Property

    Public Property OptDatumTargetFormat() As String
        Get
            Return MyOptDatumTargetFormat
        End Get
        Set(ByVal value As String)
            MyOptDatumTargetFormat = value
        End Set
    End Property

    Public Property OptWeldFormat() As String
        Get
            Return MyOptWeldFormat
        End Get
        Set(ByVal value As String)
            MyOptWeldFormat = value
        End Set
    End Property

    Public Property OptSFFormat() As String
        Get
            Return MyOptSFFormat
        End Get
        Set(ByVal value As String)
            MyOptSFFormat = value
        End Set
    End Property

    Public Property OptTextFormat() As String
        Get
            Return MyOptTextFormat
        End Get
        Set(ByVal value As String)
            MyOptTextFormat = value
        End Set
    End Property

    Public Property OptGTOLFormat() As String
        Get
            Return MyOptGTOLFormat
        End Get
        Set(ByVal value As String)
            MyOptGTOLFormat = value
        End Set
    End Property

    Public Property OptDimFormat() As String
        Get
            Return MyOptDimFormat
        End Get
        Set(ByVal value As String)
            MyOptDimFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Tableonly and Symbolonly are independent flags; nothing here stops both from being True at
    ''' once.
    ''' </summary>
    Public Property OptTableonly() As Boolean
        Get
            Return MyOptTableonly
        End Get
        Set(ByVal value As Boolean)
            MyOptTableonly = value
        End Set
    End Property

    Public Property OptSymbolonly() As Boolean
        Get
            Return MyOptSymbolonly
        End Get
        Set(ByVal value As Boolean)
            MyOptSymbolonly = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored value as is. It is Nothing until a load path runs, because the
    ''' field has no initializer.
    ''' </summary>
    Public Property OptDataFolder() As String
        Get
            Return MyOptDataFolder
        End Get
        Set(ByVal value As String)
            ' Drops one trailing backslash so later code can append "\name" without doubling the
            ' separator. For "C:\Data\" the stored value is "C:\Data", while "C:\Data\\" keeps one
            ' backslash because only a single character is removed. The IsNullOrEmpty guard is
            ' needed because Substring(-1, 1) would throw on an empty string; Nothing and "" are
            ' stored unchanged.
            If Not String.IsNullOrEmpty(value) Then
                If value.Substring(value.Length - 1, 1) = "\" Then
                    value = value.Substring(0, value.Length - 1)
                End If
            End If
            MyOptDataFolder = value
        End Set
    End Property

    Public Property OptXLSTemplate() As String
        Get
            Return MyOptXLSTemplate
        End Get
        Set(ByVal value As String)
            MyOptXLSTemplate = value
        End Set
    End Property

    Public Property OptWordTemplate() As String
        Get
            Return MyOptWordTemplate
        End Get
        Set(ByVal value As String)
            MyOptWordTemplate = value
        End Set
    End Property

    Public Property OptDim() As Boolean
        Get
            Return MyOptDim
        End Get
        Set(ByVal value As Boolean)
            MyOptDim = value
        End Set
    End Property

    Public Property OptGTOL() As Boolean
        Get
            Return MyOptGTOL
        End Get
        Set(ByVal value As Boolean)
            MyOptGTOL = value
        End Set
    End Property

    Public Property OptText() As Boolean
        Get
            Return MyOptText
        End Get
        Set(ByVal value As Boolean)
            MyOptText = value
        End Set
    End Property

    ''' <summary>
    ''' Initialized to True on the field, so it reads True before any load. Both load paths also
    ''' default it to True when nothing is stored.
    ''' </summary>
    Public Property OptIgnoreDrivenNotes() As Boolean
        Get
            Return MyOptIgnoreDrivenNotes
        End Get
        Set(ByVal value As Boolean)
            MyOptIgnoreDrivenNotes = value
        End Set
    End Property

    Public Property OptSurfaceFinish() As Boolean
        Get
            Return MyOptSurfaceFinish
        End Get
        Set(ByVal value As Boolean)
            MyOptSurfaceFinish = value
        End Set
    End Property

    Public Property OptDatum() As Boolean
        Get
            Return MyOptDatum
        End Get
        Set(ByVal value As Boolean)
            MyOptDatum = value
        End Set
    End Property

    Public Property OptDatumTarget() As Boolean
        Get
            Return MyOptDatumTarget
        End Get
        Set(ByVal value As Boolean)
            MyOptDatumTarget = value
        End Set
    End Property

    Public Property OptWeld() As Boolean
        Get
            Return MyOptWeld
        End Get
        Set(ByVal value As Boolean)
            MyOptWeld = value
        End Set
    End Property

    ''' <summary>
    ''' Set from UseInspectionDimensionsOnly in the INI file or REG_InspectionOnly in the registry;
    ''' it defaults to False in both.
    ''' </summary>
    Public Property OptInspectionOnly() As Boolean
        Get
            Return MyOptInspectionOnly
        End Get
        Set(ByVal value As Boolean)
            MyOptInspectionOnly = value
        End Set
    End Property

    Public Property OptUseXLS() As Boolean
        Get
            Return MyOptUseXLS
        End Get
        Set(ByVal value As Boolean)
            MyOptUseXLS = value
        End Set
    End Property

    Public Property OptQDASExport() As Boolean
        Get
            Return MyOptQDASExport
        End Get
        Set(ByVal value As Boolean)
            MyOptQDASExport = value
        End Set
    End Property

    ''' <summary>
    ''' The mapping file path defaults to "PWInspect.xml" inside OptDataFolder when nothing is
    ''' stored. It is saved through the Nothing guard in writesettings.
    ''' </summary>
    Public Property OptQDASMappingFile() As String
        Get
            Return MyOptQDASMappingFile
        End Get
        Set(ByVal value As String)
            MyOptQDASMappingFile = value
        End Set
    End Property

    Public Property OptQDASExportFilenameTemplate() As String
        Get
            Return MyOptQDASExportFilenameTemplate
        End Get
        Set(ByVal value As String)
            MyOptQDASExportFilenameTemplate = value
        End Set
    End Property

    Public Property OptExcelExportFilenameTemplate() As String
        Get
            Return MyOptExcelExportFilenameTemplate
        End Get
        Set(ByVal value As String)
            MyOptExcelExportFilenameTemplate = value
        End Set
    End Property

    Public Property OptWordExportFilenameTemplate() As String
        Get
            Return MyOptWordExportFilenameTemplate
        End Get
        Set(ByVal value As String)
            MyOptWordExportFilenameTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' Turning this off does not clear the three class fields. It only changes what their getters
    ''' report.
    ''' </summary>
    Public Property OptUseGenTol() As Boolean
        Get
            Return MyUseGenTol
        End Get
        Set(ByVal value As Boolean)
            MyUseGenTol = value
        End Set
    End Property

    Public Property OptGenTolLinClass() As String
        Get
            ' Reports STRING_NOTSET instead of the stored class while general tolerances are off.
            ' The setter below always stores, whatever the flag, so a load path may assign the
            ' classes before or after the flag without losing them.
            If OptUseGenTol Then
                Return MyGenTolLinClass
            Else
                Return STRING_NOTSET
            End If
        End Get
        Set(ByVal value As String)
            MyGenTolLinClass = value
        End Set
    End Property

    Public Property OptGenTolRadChamferClass() As String
        Get
            If OptUseGenTol Then
                Return MyGenTolRadChamferClass
            Else
                Return STRING_NOTSET
            End If
        End Get
        Set(ByVal value As String)
            MyGenTolRadChamferClass = value
        End Set
    End Property

    Public Property OptGenTolAngClass() As String
        Get
            If OptUseGenTol Then
                Return MyGenTolAngClass
            Else
                Return STRING_NOTSET
            End If
        End Get
        Set(ByVal value As String)
            MyGenTolAngClass = value
        End Set
    End Property

    Public Property OptUseWord() As Boolean
        Get
            Return MyOptUseWord
        End Get
        Set(ByVal value As Boolean)
            MyOptUseWord = value
        End Set
    End Property

    Public Property OptMaxExcelWordWindow() As Boolean
        Get
            Return MyOptMaxExcelWordWindow
        End Get
        Set(ByVal value As Boolean)
            MyOptMaxExcelWordWindow = value
        End Set
    End Property

    Public Property OptRowSortAscending() As Boolean
        Get
            Return MyOptRowSortAscending
        End Get
        Set(ByVal value As Boolean)
            MyOptRowSortAscending = value
        End Set
    End Property

    Public Property OptRowSortByPOSCol() As Boolean
        Get
            Return MyOptRowSortByPOSCol
        End Get
        Set(ByVal value As Boolean)
            MyOptRowSortByPOSCol = value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made here. Only the load paths force the number into 0 to 5, so
    ''' writesettings saves whatever integer the enum value holds when it was set through this
    ''' property.
    ''' </summary>
    Public Property OptBalloonType() As BALLOONTYPE
        Get
            Return MyOptBalloonType
        End Get
        Set(ByVal value As BALLOONTYPE)
            MyOptBalloonType = value
        End Set
    End Property

    Public Property OptUseDocumentOutputFolder() As Boolean
        Get
            Return MyOptUseDocumentOutputFolder
        End Get
        Set(ByVal value As Boolean)
            MyOptUseDocumentOutputFolder = value
        End Set
    End Property

    Public Property OptOutputFolder() As String
        Get
            Return MyOptOutputFolder
        End Get
        Set(ByVal value As String)
            ' Uses the same single trailing-backslash trim as OptDataFolder: "D:\Out\" becomes
            ' "D:\Out". The empty default passes through untouched.
            If Not String.IsNullOrEmpty(value) Then
                If value.Substring(value.Length - 1, 1) = "\" Then
                    value = value.Substring(0, value.Length - 1)
                End If
            End If
            MyOptOutputFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Read from UseAllPartModelAnnotations in the INI file, where only "0" turns it off, or from
    ''' REG_ALLMODELANNOT in the registry, where only 0 turns it off.
    ''' </summary>
    Public Property OptPartUseAllModelAnnotations() As Boolean
        Get
            Return MyOptPartUseAllModelAnnotations
        End Get
        Set(ByVal value As Boolean)
            MyOptPartUseAllModelAnnotations = value
        End Set
    End Property

    Public Property OptPartUseAllFeatureDimensions() As Boolean
        Get
            Return MyOptPartUseAllFeatureDimensions
        End Get
        Set(ByVal value As Boolean)
            MyOptPartUseAllFeatureDimensions = value
        End Set
    End Property

    Public Property OptPartUseAnnotationViews() As Boolean
        Get
            Return MyOptPartUseAnnotationViews
        End Get
        Set(ByVal value As Boolean)
            MyOptPartUseAnnotationViews = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, not a copy. Callers that add or remove names change the model
    ''' directly, and writesettings saves those changes.
    ''' </summary>
    Public Property OptListPartAnnotationViews() As List(Of String)
        Get
            Return MyPartAnnotViews
        End Get
        Set(ByVal value As List(Of String))
            MyPartAnnotViews = value
        End Set
    End Property

    Public Property OptAssemUseAllAssemAnnotations() As Boolean
        Get
            Return MyOptAssemUseAllAssemAnnotations
        End Get
        Set(ByVal value As Boolean)
            MyOptAssemUseAllAssemAnnotations = value
        End Set
    End Property

    Public Property OptAssemUseAnnotationViews() As Boolean
        Get
            Return MyOptAssemUseAnnotationViews
        End Get
        Set(ByVal value As Boolean)
            MyOptAssemUseAnnotationViews = value
        End Set
    End Property

    ''' <summary>
    ''' Same live-list behaviour as the part list. Its registry value sits in the part annotations
    ''' subkey next to the part list.
    ''' </summary>
    Public Property OptListAssemAnnotationViews() As List(Of String)
        Get
            Return MyAssemAnnotViews
        End Get
        Set(ByVal value As List(Of String))
            MyAssemAnnotViews = value
        End Set
    End Property

    ''' <summary>
    ''' Appends a backslash only when the string has none anywhere. "data" gives "data\", while
    ''' "C:\data" comes back unchanged even though it does not end in one. Nothing gives an empty
    ''' string.
    ''' </summary>
    Private Function FormatDirectoryString(ByRef directory As String) As String
        If directory Is Nothing Then
            Return ""
        Else
            If directory.LastIndexOf("\") < 0 Then
                Return directory & "\"
            Else
                Return directory
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string and returns any other value unchanged; no backslash is
    ''' removed. writesettings passes most string fields through it so that RegistryKey.SetValue
    ''' does not receive Nothing for them.
    ''' </summary>
    Private Function FormatDirectoryStringNoBackslash(ByRef filename As String) As String
        If filename Is Nothing Then
            Return ""
        Else
            Return filename
        End If
    End Function

    ''' <summary>
    ''' Empty input and any text other than "0" give True: "" gives True, "0" gives False, and "2"
    ''' or "no" give True. VB treats Nothing as equal to "" in this comparison, so Nothing also
    ''' gives True.
    ''' </summary>
    Private Function OptionCharAsBoolean(ByVal value As String) As Boolean
        Dim myval As Boolean = True
        If value <> "" Then
            If value = "0" Then
                myval = False
            End If
        End If
        Return myval
    End Function

    ''' <summary>
    ''' True gives "1" and False gives "0", which is the text the INI reader treats as on and off.
    ''' </summary>
    Private Function MappedBoolToStr(ByVal val As Boolean) As String
        If val Then
            Return "1"
        End If
        Return "0"
    End Function


    ''' <summary>
    ''' Registry values load first and INI values second, so an INI entry overrides the registry for
    ''' the same option. When no file name is given or the file does not exist, only the registry
    ''' values apply. INI values are not written to the registry here; they reach it only if
    ''' writesettings runs later.
    ''' </summary>
    Public Sub readsettings(Optional ByVal INIFilename As String = "")

        SetRegistryInitialValues()
        If (Not (String.IsNullOrEmpty(INIFilename))) Then
            If (System.IO.File.Exists(INIFilename)) Then
                GetININitialValues(INIFilename) ' INI file settings get loaded second and and take precedence
            End If
        End If

    End Sub


    ''' <summary>
    ''' Reads each option from a fixed INI section through the library and assigns it through the
    ''' public properties, so the setters' trailing-backslash trim applies. If LoadINIFile returns
    ''' False, nothing changes and the registry values stay. An empty entry counts as absent and
    ''' gets the same default as the registry path, but defaults chosen here are not written
    ''' anywhere.
    ''' </summary>
    Private Sub GetININitialValues(ByVal Inif As String)
        Dim section, entry, str As String

        If MyDraveTraLibrary.LoadINIFile(Inif) Then

            ' In this section a flag is True only for the exact text "1". For example, "1" gives
            ' True, while "true", "yes" or "2" give False. The registry path is looser and treats
            ' any nonzero number as True.
            section = "DimensionOptions"

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDimensions")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptDim = True
            Else
                OptDim = False
            End If


            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseTolGTOL")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptGTOL = True
            Else
                OptGTOL = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDimensionText")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptText = True
            Else
                OptText = False
            End If


            ' Missing or empty means True, matching the field initializer and the registry
            ' default.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "IgnoreDrivenDimensionNotes")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptIgnoreDrivenNotes = True
            Else
                OptIgnoreDrivenNotes = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseSurfaceFinishes")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptSurfaceFinish = True
            Else
                OptSurfaceFinish = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDatums")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptDatum = True
            Else
                OptDatum = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDatumTargets")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptDatumTarget = True
            Else
                OptDatumTarget = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseWelds")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptWeld = True
            Else
                OptWeld = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseInspectionDimensionsOnly")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptInspectionOnly = True
            Else
                OptInspectionOnly = False
            End If

            ' OptUseGenTol is assigned before the classes, but the class setters store their value
            ' regardless of it, so this order does not affect what is kept.
            section = "DimensionOptionsAdvanced"

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseToleranceClasses")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptUseGenTol = True
            Else
                OptUseGenTol = False
            End If

            ' A missing class defaults to the text "1". The value is stored even when tolerance
            ' classes are off; only the getter hides it.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ToleranceClassLinear")
            If str = "" Then
                str = "1"
            End If
            Me.OptGenTolLinClass = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ToleranceClassRadialChamfer")
            If str = "" Then
                str = "1"
            End If
            Me.OptGenTolRadChamferClass = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ToleranceClassAngular")
            If str = "" Then
                str = "1"
            End If
            Me.OptGenTolAngClass = str

            ' Free tolerance text defaults to CON_TOLC, CON_TOLA and CON_TOLR, the same constants
            ' the registry path writes back when its values are empty.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseGenTolLinear")
            If str = "" Then
                str = CON_TOLC
            End If
            Me.OptGenTolLinear = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseGenTolAngular")
            If str = "" Then
                str = CON_TOLA
            End If
            Me.OptGenTolAngular = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseGenTolRadChamfer")
            If str = "" Then
                str = CON_TOLR
            End If
            Me.OptGenTolRadChamfer = str

            ' The data folder comes from the library's GetDataPath, not from this INI section.
            ' Whatever str holds after that call becomes the folder, replacing the value str had
            ' before.
            section = "Folder_and_Files"
            entry = "ActiveCallout_Datafile"
            Dim doAssignDefaultDataFolder As Boolean = False
            Call MyDraveTraLibrary.GetDataPath("data", str)
            Me.OptDataFolder = str
            If String.IsNullOrEmpty(Me.OptDataFolder) Then
                doAssignDefaultDataFolder = True
            End If
            ' Directory.Exists returns False for an empty path too, so this test also covers the
            ' empty case. A path naming a folder that does not exist falls back exactly like an
            ' empty one.
            If Not (System.IO.Directory.Exists(Me.OptDataFolder)) Then
                doAssignDefaultDataFolder = True
            End If
            ' The fallback folder is only recorded, not created on disk, so defaults built from it
            ' below may name files that do not exist yet.
            If doAssignDefaultDataFolder Then
                Dim cAppName As String = My.Application.Info.ProductName.ToString
                Dim myPwrWrksDataFolder = [String].Concat([Environment].GetFolderPath([Environment].SpecialFolder.CommonApplicationData), "\DraveTra Free\", cAppName)
                Me.OptDataFolder = myPwrWrksDataFolder
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseXLS")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptUseXLS = True
            Else
                OptUseXLS = False
            End If

            ' Word output defaults to off and spreadsheet output to on; both flags may be True
            ' together.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseWord")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptUseWord = True
            Else
                OptUseWord = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "GenerateQDAS")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptQDASExport = True
            Else
                OptQDASExport = False
            End If

            ' Defaults are built from the folder settled just above. With OptDataFolder "D:\Data"
            ' the mapping file becomes "D:\Data\PWInspect.xml". Because the setter trims the
            ' folder, "D:\Data\" gives the same result instead of a doubled backslash.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "QDASMappingFile")
            If str = "" Then
                str = OptDataFolder & "\PWInspect.xml"
            End If
            Me.OptQDASMappingFile = str

            ' Filename templates are plain text with their placeholders left as written. Empty
            ' entries take the same defaults as the registry path.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "QDASFilenameTemplate")
            If str = "" Then
                str = "S{FILENAME:PartNo}_0{CAVITY}.a2p"
            End If
            Me.OptQDASExportFilenameTemplate = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ExcelExportFilenameTemplate")
            If str = "" Then
                str = "{FILENAME:PartNo}.xls"
            End If
            Me.OptExcelExportFilenameTemplate = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "WordExportFilenameTemplate")
            If str = "" Then
                str = "{FILENAME:PartNo}.docx"
            End If
            Me.OptWordExportFilenameTemplate = str

            ' The INI names differ from the property names here: UseXLSAscRowSort feeds
            ' OptRowSortAscending and UseXLSPosColSort feeds OptRowSortByPOSCol.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseXLSAscRowSort")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptRowSortAscending = True
            Else
                OptRowSortAscending = False
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseXLSPosColSort")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptRowSortByPOSCol = True
            Else
                OptRowSortByPOSCol = False
            End If

            ' Template paths, like the mapping file, default to fixed names inside OptDataFolder.
            ' A stored full path is used as it is, even if it points outside that folder.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "WordTemplate")
            If str = "" Then
                str = OptDataFolder & "\callout_template_rows_word.docm"
            End If
            Me.OptWordTemplate = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "XLSTemplate")
            If str = "" Then
                str = OptDataFolder & "\callout_template_v2_updated.xlsm"
            End If
            Me.OptXLSTemplate = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseMaxExcelWordWindow")
            If str = "" Then
                str = "0"
            End If
            If str = "1" Then
                OptMaxExcelWordWindow = True
            Else
                OptMaxExcelWordWindow = False
            End If

            ' The Formatting section reuses the entry names of DimensionOptions, but here each
            ' entry is the label text for that annotation kind, not an on/off flag. An empty entry
            ' takes the fixed label shown.
            section = "Formatting"

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDimensions")
            If str = "" Then
                str = "DP2"
            End If
            Me.OptDimFormat = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseTolGTOL")
            If str = "" Then
                str = "GTOL"
            End If
            Me.OptGTOLFormat = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDimensionText")
            If str = "" Then
                str = "TEXTNOTE"
            End If
            Me.OptTextFormat = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseSurfaceFinishes")
            If str = "" Then
                str = "SURFACE"
            End If
            Me.OptSFFormat = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDatums")
            If str = "" Then
                str = "DATUM"
            End If
            Me.OptDatumFormat = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "ActiveDatumTargets")
            If str = "" Then
                str = "DATUM TARGET"
            End If
            Me.OptDatumTargetFormat = str

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseWelds")
            If str = "" Then
                str = "WELD"
            End If
            Me.OptWeldFormat = str

            section = "BalloonsOptions"

            ' The balloon style is parsed as a number. Empty keeps 1, and a number outside 0 to 5,
            ' such as 7 or -2, becomes 1. Text CInt cannot convert, such as "abc", throws an error
            ' that the empty Catch swallows, which also leaves 1. CInt rounds fractions, so "2.6"
            ' gives 3. Unlike the registry path, the corrected value is not written back.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "BalloonStyle")
            Dim myVal As Integer = 1
            If Not String.IsNullOrEmpty(str) Then
                Try
                    myVal = CInt(str)
                    If (myVal < 0) Or (myVal > 5) Then
                        myVal = 1
                    End If
                Catch
                End Try
            End If
            ' CType does not check that the integer names a defined BALLOONTYPE member. The 0 to 5
            ' range above is the only limit applied.
            Me.OptBalloonType = CType(myVal, BALLOONTYPE)

            section = "OutputFolderOptions"

            ' Only the exact text "1" keeps the document's own folder in use. Any other non-empty
            ' text switches to the fixed folder below.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseDocumentOutputFolder")
            If str = "" Then
                str = "1"
            End If
            If str = "1" Then
                OptUseDocumentOutputFolder = True
            Else
                OptUseDocumentOutputFolder = False
            End If

            ' No default applies here. Whatever the entry holds, empty included, replaces the
            ' folder loaded from the registry, and the setter trims a trailing backslash.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "OutputFolderFullPath")
            Me.OptOutputFolder = str

            ' The section name contains a backslash, and the assembly entries below are read from
            ' this same section. In this section a flag is False only for the exact text "0": "0"
            ' gives False, while "1", "yes" or "2" give True.
            section = "AnnotationsOptions\Part_Annotations_Options"

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseAllPartModelAnnotations")
            If String.IsNullOrEmpty(str) Then
                str = "1"
            End If
            If str = "0" Then
                OptPartUseAllModelAnnotations = False
            Else
                OptPartUseAllModelAnnotations = True
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "PartUseAllFeatureDimensions")
            If String.IsNullOrEmpty(str) Then
                str = "0"
            End If
            If str = "0" Then
                OptPartUseAllFeatureDimensions = False
            Else
                OptPartUseAllFeatureDimensions = True
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "PartUseAnnotationViews")
            If String.IsNullOrEmpty(str) Then
                str = "0"
            End If
            If str = "0" Then
                OptPartUseAnnotationViews = False
            Else
                OptPartUseAnnotationViews = True
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "PartAnnotationViews")
            ' The list is cleared before reading, so views from the registry are dropped even when
            ' the INI entry is empty. Names are split on semicolons, and Trim applies only to the
            ' whole string: " A; B ;" gives "A" and " B ", with the empty piece after the last
            ' semicolon dropped.
            OptListPartAnnotationViews.Clear()
            If Not String.IsNullOrEmpty(str) Then
                Dim data() As String
                Dim separator() As String = {";"}
                data = str.Trim.Split(separator, StringSplitOptions.RemoveEmptyEntries)
                OptListPartAnnotationViews.AddRange(data)
            End If

            ' Assembly flags default the same way as the part flags: use-all on, view selection
            ' off.
            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "UseAllAssemblyModelAnnotations")
            If String.IsNullOrEmpty(str) Then
                str = "1"
            End If
            If str = "0" Then
                OptAssemUseAllAssemAnnotations = False
            Else
                OptAssemUseAllAssemAnnotations = True
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "AssemUseAnnotationViews")
            If String.IsNullOrEmpty(str) Then
                str = "0"
            End If
            If str = "0" Then
                OptAssemUseAnnotationViews = False
            Else
                OptAssemUseAnnotationViews = True
            End If

            str = MyDraveTraLibrary.GetINIFileEntryValue(section, "AssemAnnotationViews")
            ' Uses the same clearing and semicolon splitting as the part list. Names keep any
            ' inner spaces around the separators.
            OptListAssemAnnotationViews.Clear()
            If Not String.IsNullOrEmpty(str) Then
                Dim data() As String
                Dim separator() As String = {";"}
                data = str.Trim.Split(separator, StringSplitOptions.RemoveEmptyEntries)
                OptListAssemAnnotationViews.AddRange(data)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Opens or creates each options subkey under HKEY_CURRENT_USER and reads its values into the
    ''' properties. A missing value gets its default, which is written back so the registry holds a
    ''' full set after the first run, and is used at once. Failures while writing a default are
    ''' swallowed, so the default still applies for this session. Flags are DWords, and any nonzero
    ''' number means True.
    ''' </summary>
    Private Sub SetRegistryInitialValues()

        Dim myRegKey As Microsoft.Win32.RegistryKey
        ' -1 marks a missing DWord value. str holds string values and first receives the data
        ' path.
        Dim val As Integer = -1
        Dim str As String = ""

        ' The data folder is resolved before any key is read, because the default QDAS mapping
        ' file and the Excel and Word template paths are built from it. When the library gives an
        ' empty path or a folder that does not exist, the path becomes CommonApplicationData, then
        ' "\DraveTra Free\", then the product name.
        Call MyDraveTraLibrary.GetDataPath("data", str)
        Me.OptDataFolder = str
        Dim doAssignDefaultDataFolder As Boolean = False
        If String.IsNullOrEmpty(Me.OptDataFolder) Then
            doAssignDefaultDataFolder = True
        End If
        If Not (System.IO.Directory.Exists(Me.OptDataFolder)) Then
            doAssignDefaultDataFolder = True
        End If
        If doAssignDefaultDataFolder Then
            Dim cAppName As String = My.Application.Info.ProductName.ToString
            Dim myPwrWrksDataFolder = [String].Concat([Environment].GetFolderPath([Environment].SpecialFolder.CommonApplicationData), "\DraveTra Free\", cAppName)
            Me.OptDataFolder = myPwrWrksDataFolder
        End If

        ' CreateSubKey opens the key when it exists and creates it otherwise, so first and later
        ' runs follow the same path. A Nothing result skips the whole group and leaves those
        ' fields as they were.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT)
        If Not (myRegKey Is Nothing) Then

            'DimensionOptions
            val = myRegKey.GetValue(REG_ActiveDim, -1)
            ' GetValue returns -1 when the value is missing, which selects the default. A DWord
            ' stored as 0xFFFFFFFF also reads back as -1 and is reset the same way. The Object
            ' result is converted to Integer on assignment, so the stored value has to be numeric.
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_ActiveDim, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            ' Any nonzero value means on, so a stored 2 gives True. The INI path is stricter and
            ' accepts only "1".
            If val <> 0 Then
                Me.OptDim = True
            Else
                Me.OptDim = False
            End If


            val = myRegKey.GetValue(REG_ActiveTolGTOL, -1)
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_ActiveTolGTOL, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                OptGTOL = True
            Else
                OptGTOL = False
            End If

            ' Text notes default to off (0), unlike dimensions and GTOL, which default to on.
            val = myRegKey.GetValue(REG_ActiveText, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ActiveText, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                OptText = True
            Else
                OptText = False
            End If


            val = myRegKey.GetValue(REG_ActiveIgnoreDrivenNotes, -1)
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_ActiveIgnoreDrivenNotes, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                OptIgnoreDrivenNotes = True
            Else
                OptIgnoreDrivenNotes = False
            End If


            val = myRegKey.GetValue(REG_ActiveSF, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ActiveSF, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                OptSurfaceFinish = True
            Else
                OptSurfaceFinish = False
            End If

            val = myRegKey.GetValue(REG_ActiveDatum, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ActiveDatum, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptDatum = True
            Else
                Me.OptDatum = False
            End If


            val = myRegKey.GetValue(REG_ActiveDatumTarget, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ActiveDatumTarget, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptDatumTarget = True
            Else
                Me.OptDatumTarget = False
            End If


            val = myRegKey.GetValue(REG_ActiveWeld, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ActiveWeld, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptWeld = True
            Else
                Me.OptWeld = False
            End If

            ' Inspection-only filtering defaults to off, so every dimension is considered until
            ' the user turns it on.
            val = myRegKey.GetValue(REG_InspectionOnly, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_InspectionOnly, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptInspectionOnly = True
            Else
                Me.OptInspectionOnly = False
            End If

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ADVANCED)
        If Not (myRegKey Is Nothing) Then

            'DimensionOptionsAdvanced
            val = myRegKey.GetValue(REG_UseGenTol, -1)
            ' Tolerance classes default to on. The class values below are stored whatever this
            ' flag says.
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_UseGenTol, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptUseGenTol = True
            Else
                Me.OptUseGenTol = False
            End If

            ' Class and table entries are text. An empty stored string counts as absent and is
            ' replaced by its default, "1" for classes and the ISO 2768 tables' full names for
            ' tables, which is then written back.
            str = myRegKey.GetValue(REG_GenTolLinClass, "")
            If str = "" Then
                Try
                    str = "1"
                    myRegKey.SetValue(REG_GenTolLinClass, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGenTolLinClass = str

            str = myRegKey.GetValue(REG_GenTolRadChamferClass, "")
            If str = "" Then
                Try
                    str = "1"
                    myRegKey.SetValue(REG_GenTolRadChamferClass, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGenTolRadChamferClass = str

            str = myRegKey.GetValue(REG_GenTolAngClass, "")
            If str = "" Then
                Try
                    str = "1"
                    myRegKey.SetValue(REG_GenTolAngClass, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGenTolAngClass = str

            ' When the stored string is empty, CON_TOLC, CON_TOLA and CON_TOLR supply the free
            ' tolerance text. An empty string saved by writesettings therefore comes back as the
            ' constant on the next load.
            str = myRegKey.GetValue(REG_GenTolLinear, "")
            If str = "" Then
                Try
                    str = CON_TOLC
                    myRegKey.SetValue(REG_GenTolLinear, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGenTolLinear = str

            str = myRegKey.GetValue(REG_GenTolAngular, "")
            If str = "" Then
                Try
                    str = CON_TOLA
                    myRegKey.SetValue(REG_GenTolAngular, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGenTolAngular = str


            str = myRegKey.GetValue(REG_GenTolRadChamfer, "")
            If str = "" Then
                Try
                    str = CON_TOLR
                    myRegKey.SetValue(REG_GenTolRadChamfer, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGenTolRadChamfer = str

            myRegKey.Close()
        End If

        ' The assembly key is only opened and closed, which creates it when absent. No values are
        ' read from it; the assembly options live in the part annotations subkey.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ASSEMBLY)
        If Not (myRegKey Is Nothing) Then

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_FOLDER_N_FILES)
        If Not (myRegKey Is Nothing) Then

            ' The data-folder settlement at the top of this method must stay before this group,
            ' because the mapping and template defaults below concatenate OptDataFolder.
            val = myRegKey.GetValue(REG_UseXLS, -1)
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_UseXLS, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptUseXLS = True
            Else
                Me.OptUseXLS = False
            End If

            val = myRegKey.GetValue(REG_UseWord, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_UseWord, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptUseWord = True
            Else
                Me.OptUseWord = False
            End If

            ' QDAS generation defaults to off. Its mapping file and filename template are still
            ' loaded and defaulted, so they are ready if it is turned on.
            val = myRegKey.GetValue(REG_GenerateQDAS, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_GenerateQDAS, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptQDASExport = True
            Else
                Me.OptQDASExport = False
            End If

            ' Mapping and template defaults are built from OptDataFolder and written back as full
            ' paths. A later change of data folder therefore does not move them; only an empty
            ' stored string brings the default back.
            str = myRegKey.GetValue(REG_QDASMappingFile, "")
            If str = "" Then
                Try
                    str = OptDataFolder & "\PWInspect.xml"
                    myRegKey.SetValue(REG_QDASMappingFile, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptQDASMappingFile = str

            ' An empty stored template is replaced by the default and written back, so an empty
            ' template cannot persist through the registry.
            str = myRegKey.GetValue(REG_QDASExportFilenameTemplate, "")
            If str = "" Then
                Try
                    str = "S{FILENAME:PartNo}_0{CAVITY}.a2p"
                    myRegKey.SetValue(REG_QDASExportFilenameTemplate, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptQDASExportFilenameTemplate = str

            str = myRegKey.GetValue(REG_ExcelExportFilenameTemplate, "")
            If str = "" Then
                Try
                    str = "{FILENAME:PartNo}.xls"
                    myRegKey.SetValue(REG_ExcelExportFilenameTemplate, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptExcelExportFilenameTemplate = str

            str = myRegKey.GetValue(REG_WordExportFilenameTemplate, "")
            If str = "" Then
                Try
                    str = "{FILENAME:PartNo}.docx"
                    myRegKey.SetValue(REG_WordExportFilenameTemplate, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptWordExportFilenameTemplate = str

            val = myRegKey.GetValue(REG_XLSRowSortAscending, -1)
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_XLSRowSortAscending, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptRowSortAscending = True
            Else
                Me.OptRowSortAscending = False
            End If

            ' Sorting by the position column defaults to on, like ascending order.
            val = myRegKey.GetValue(REG_XLSRowSortByPOSCol, -1)
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_XLSRowSortByPOSCol, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptRowSortByPOSCol = True
            Else
                Me.OptRowSortByPOSCol = False
            End If

            str = myRegKey.GetValue(REG_WordTemplate, "")
            If str = "" Then
                Try
                    str = OptDataFolder & "\callout_template_rows_word.docm"
                    myRegKey.SetValue(REG_WordTemplate, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptWordTemplate = str

            str = myRegKey.GetValue(REG_XLSTemplate, "")
            If str = "" Then
                Try
                    str = OptDataFolder & "\callout_template_v2_updated.xlsm"
                    myRegKey.SetValue(REG_XLSTemplate, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptXLSTemplate = str

            ' Maximizing the output window defaults to off.
            val = myRegKey.GetValue(REG_UseMaxExcelWordWindow, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_UseMaxExcelWordWindow, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptMaxExcelWordWindow = True
            Else
                Me.OptMaxExcelWordWindow = False
            End If

            myRegKey.Close()
        End If

        ' The Formatting key uses the same value names as the flags in the main options key, but
        ' here they hold label strings. Empty counts as missing, so each falls back to its fixed
        ' label.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_FORMATTING)
        If Not (myRegKey Is Nothing) Then

            str = myRegKey.GetValue(REG_ActiveDim, "")
            If str = "" Then
                Try
                    str = "DP2"
                    myRegKey.SetValue(REG_ActiveDim, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptDimFormat = str

            str = myRegKey.GetValue(REG_ActiveTolGTOL, "")
            If str = "" Then
                Try
                    str = "GTOL"
                    myRegKey.SetValue(REG_ActiveTolGTOL, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptGTOLFormat = str

            str = myRegKey.GetValue(REG_ActiveText, "")
            If str = "" Then
                Try
                    str = "TEXTNOTE"
                    myRegKey.SetValue(REG_ActiveText, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptTextFormat = str

            str = myRegKey.GetValue(REG_ActiveSF, "")
            If str = "" Then
                Try
                    str = "SURFACE"
                    myRegKey.SetValue(REG_ActiveSF, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptSFFormat = str

            str = myRegKey.GetValue(REG_ActiveDatum, "")
            If str = "" Then
                Try
                    str = "DATUM"
                    myRegKey.SetValue(REG_ActiveDatum, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptDatumFormat = str


            str = myRegKey.GetValue(REG_ActiveDatumTarget, "")
            If str = "" Then
                Try
                    str = "DATUM TARGET"
                    myRegKey.SetValue(REG_ActiveDatumTarget, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptDatumTargetFormat = str


            str = myRegKey.GetValue(REG_ActiveWeld, "")
            If str = "" Then
                Try
                    str = "WELD"
                    myRegKey.SetValue(REG_ActiveWeld, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptWeldFormat = str

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_BALLOONS)
        If Not (myRegKey Is Nothing) Then

            'BalloonsOptions
            val = myRegKey.GetValue(BALLOONSTYLE, -1)
            ' -1, any other negative number and anything above 5 are replaced by 1, and the 1 is
            ' written back. A stored 9 therefore becomes 1 in the registry as well as in memory.
            If (val = -1) Or (val < 0) Or (val > 5) Then
                Try
                    val = 1
                    myRegKey.SetValue(BALLOONSTYLE, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            ' The checked integer is cast straight to BALLOONTYPE. Values 0 to 5 pass through
            ' unchanged.
            Me.OptBalloonType = CType(val, BALLOONTYPE)

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_OUTPUTFOLDER)
        If Not (myRegKey Is Nothing) Then

            'OutputFolderOptions
            val = myRegKey.GetValue(REG_UseDOF, -1)
            ' Using the document's own folder defaults to on, so the fixed folder below is ignored
            ' until this is turned off.
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_UseDOF, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptUseDocumentOutputFolder = True
            Else
                Me.OptUseDocumentOutputFolder = False
            End If

            str = myRegKey.GetValue(REG_OutputFolderFullPath, "")
            ' An empty path is written back as empty, which only creates the value.
            ' OptOutputFolder stays empty, meaning no fixed folder.
            If str = "" Then
                Try
                    str = ""
                    myRegKey.SetValue(REG_OutputFolderFullPath, str, Microsoft.Win32.RegistryValueKind.String)
                Catch

                End Try
            End If
            Me.OptOutputFolder = str

            myRegKey.Close()
        End If

        ' The annotations parent key is created but holds no values. Part and assembly settings
        ' are in the subkey formed by appending CSTRING_KEY_PART_ANNOTATIONS.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ANNOTATIONS)
        If Not (myRegKey Is Nothing) Then

            myRegKey.Close()
        End If

        'Part annotations
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ANNOTATIONS + CSTRING_KEY_PART_ANNOTATIONS)
        If Not (myRegKey Is Nothing) Then

            val = myRegKey.GetValue(REG_ALLMODELANNOT, -1)
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_ALLMODELANNOT, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptPartUseAllModelAnnotations = True
            Else
                Me.OptPartUseAllModelAnnotations = False
            End If

            ' Using all feature dimensions and selecting annotation views both default to off.
            val = myRegKey.GetValue(REG_ALLFEATUREDIMENSIONS, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ALLFEATUREDIMENSIONS, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptPartUseAllFeatureDimensions = True
            Else
                Me.OptPartUseAllFeatureDimensions = False
            End If

            val = myRegKey.GetValue(REG_ANNOTATIONVIEWS, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ANNOTATIONVIEWS, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptPartUseAnnotationViews = True
            Else
                Me.OptPartUseAnnotationViews = False
            End If

            ' The list is cleared and refilled from a multi-string value. When that value is
            ' missing, the fallback is an array holding one empty string, so the list ends with
            ' Count 1 and a single "" entry rather than empty. Unlike the flags, this fallback is
            ' not written back.
            Me.OptListPartAnnotationViews.Clear()
            Me.OptListPartAnnotationViews.AddRange(CType(myRegKey.GetValue(REG_LISTANNOTVIEWS, New String() {""}), String()))

            'Assembly annotations
            val = myRegKey.GetValue(REG_ASSEM_ALLMODELANNOT, -1)
            ' Assembly flags are read from the same part annotations subkey, not from the assembly
            ' key opened earlier.
            If val = -1 Then
                Try
                    val = 1
                    myRegKey.SetValue(REG_ASSEM_ALLMODELANNOT, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptAssemUseAllAssemAnnotations = True
            Else
                Me.OptAssemUseAllAssemAnnotations = False
            End If

            val = myRegKey.GetValue(REG_ASSEM_ANNOTVIEWS, -1)
            If val = -1 Then
                Try
                    val = 0
                    myRegKey.SetValue(REG_ASSEM_ANNOTVIEWS, val, Microsoft.Win32.RegistryValueKind.DWord)
                Catch

                End Try
            End If
            If val <> 0 Then
                Me.OptAssemUseAnnotationViews = True
            Else
                Me.OptAssemUseAnnotationViews = False
            End If

            ' Uses the same multi-string read as the part list, including the single empty entry
            ' when the value is missing.
            Me.OptListAssemAnnotationViews.Clear()
            Me.OptListAssemAnnotationViews.AddRange(CType(myRegKey.GetValue(REG_ASSEM_LISTANNOTVIEWS, New String() {""}), String()))

            myRegKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes the current fields to the same registry subkeys the loader reads. Each value has its
    ''' own Try with an empty Catch, so a failed write skips only that value and the rest still go
    ''' out. Flags become DWord 1 or 0. OptDataFolder, OptTableonly and OptSymbolonly are not
    ''' written, and nothing goes to the INI file.
    ''' </summary>
    Sub writesettings()
        Dim myRegKey As Microsoft.Win32.RegistryKey
        Dim val As Integer = -1
        Dim str As String = ""

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT)
        If Not (myRegKey Is Nothing) Then
            'DimensionOptions
            Try
                ' Reads the fields directly rather than the properties. For flags the result is
                ' the same, but for the tolerance classes below it matters.
                If MyOptDim = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveDim, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptGTOL = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveTolGTOL, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptText = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveText, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptIgnoreDrivenNotes = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveIgnoreDrivenNotes, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptSurfaceFinish = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveSF, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptDatum = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveDatum, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptDatumTarget = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveDatumTarget, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptWeld = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ActiveWeld, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptInspectionOnly = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_InspectionOnly, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            myRegKey.Close()
        End If


        ' The advanced key is reopened here, so a key deleted while the program runs is recreated
        ' before writing.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ADVANCED)
        If Not (myRegKey Is Nothing) Then
            'DimensionOptionsAdvanced
            Try
                If MyUseGenTol = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_UseGenTol, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' Class fields are saved raw, bypassing the getters that return STRING_NOTSET when
                ' tolerance classes are off, so the chosen classes persist.
                ' FormatDirectoryStringNoBackslash only turns Nothing into "", which the loader
                ' later treats as missing and replaces with "1".
                str = FormatDirectoryStringNoBackslash(MyGenTolLinClass)
                myRegKey.SetValue(REG_GenTolLinClass, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyGenTolRadChamferClass)
                myRegKey.SetValue(REG_GenTolRadChamferClass, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyGenTolAngClass)
                myRegKey.SetValue(REG_GenTolAngClass, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                str = FormatDirectoryStringNoBackslash(MyOptGenTolLinear)
                myRegKey.SetValue(REG_GenTolLinear, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptGenTolAngular)
                myRegKey.SetValue(REG_GenTolAngular, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptGenTolRadChamfer)
                myRegKey.SetValue(REG_GenTolRadChamfer, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            myRegKey.Close()
        End If

        ' The assembly key is only created, never given values, matching the loader.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ASSEMBLY)
        If Not (myRegKey Is Nothing) Then

            myRegKey.Close()
        End If


        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_FOLDER_N_FILES)
        If Not (myRegKey Is Nothing) Then
            Try
                If MyOptUseXLS = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_UseXLS, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptUseWord = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_UseWord, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            ' QDAS, spreadsheet and Word flags are written as separate DWords, so any combination
            ' of them can be saved.
            Try
                If MyOptQDASExport = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_GenerateQDAS, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The mapping file and the two templates go through the Nothing guard. The
                ' filename templates below are written as they are.
                str = FormatDirectoryStringNoBackslash(MyOptQDASMappingFile)
                myRegKey.SetValue(REG_QDASMappingFile, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                ' The filename templates have no Nothing guard. If one is Nothing, SetValue
                ' throws, and the empty Catch skips that value, leaving the previous registry
                ' value in place.
                str = MyOptQDASExportFilenameTemplate
                myRegKey.SetValue(REG_QDASExportFilenameTemplate, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                ' Reads through the property, which for these plain properties returns the field
                ' value unchanged.
                str = OptExcelExportFilenameTemplate
                myRegKey.SetValue(REG_ExcelExportFilenameTemplate, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = OptWordExportFilenameTemplate
                myRegKey.SetValue(REG_WordExportFilenameTemplate, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                ' Template paths are saved in full. The loader uses them as they are unless they
                ' come back empty.
                str = FormatDirectoryStringNoBackslash(MyOptXLSTemplate)
                myRegKey.SetValue(REG_XLSTemplate, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptWordTemplate)
                myRegKey.SetValue(REG_WordTemplate, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            Try
                If MyOptMaxExcelWordWindow = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_UseMaxExcelWordWindow, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptRowSortAscending = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_XLSRowSortAscending, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If MyOptRowSortByPOSCol = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_XLSRowSortByPOSCol, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_FORMATTING)
        If Not (myRegKey Is Nothing) Then
            Try
                ' Labels are saved as text. An empty label saved here becomes the fixed default
                ' again on the next load.
                str = FormatDirectoryStringNoBackslash(MyOptDimFormat)
                myRegKey.SetValue(REG_ActiveDim, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptGTOLFormat)
                myRegKey.SetValue(REG_ActiveTolGTOL, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptTextFormat)
                myRegKey.SetValue(REG_ActiveText, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptSFFormat)
                myRegKey.SetValue(REG_ActiveSF, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptDatumFormat)
                myRegKey.SetValue(REG_ActiveDatum, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptDatumTargetFormat)
                myRegKey.SetValue(REG_ActiveDatumTarget, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                str = FormatDirectoryStringNoBackslash(MyOptWeldFormat)
                myRegKey.SetValue(REG_ActiveWeld, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_BALLOONS)
        If Not (myRegKey Is Nothing) Then
            Try
                ' The enum's integer value is stored as a DWord without a range check. A value
                ' outside 0 to 5 is saved as it is and is corrected only when the loader next
                ' reads it.
                val = CInt(OptBalloonType)
                myRegKey.SetValue(BALLOONSTYLE, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            myRegKey.Close()
        End If

        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_OUTPUTFOLDER)
        If Not (myRegKey Is Nothing) Then

            Try
                If OptUseDocumentOutputFolder = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_UseDOF, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                ' OptOutputFolder is already free of a trailing backslash thanks to its setter. It
                ' does not pass through the Nothing guard, so a Nothing value would make SetValue
                ' throw and be skipped by the Catch.
                str = OptOutputFolder
                myRegKey.SetValue(REG_OutputFolderFullPath, str, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try

            myRegKey.Close()
        End If

        ' The annotations parent key is only created, matching the loader.
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ANNOTATIONS)
        If Not (myRegKey Is Nothing) Then

            myRegKey.Close()
        End If

        'Part annotations
        myRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(P_PW_KEY + P_REGKEY_APPLICATION + P_REGKEY_SOLIDWORKS + P_REGKEY_INSPECT_ANNOTATIONS + CSTRING_KEY_PART_ANNOTATIONS)
        ' Part and assembly annotation settings are written to this one subkey, which is where
        ' SetRegistryInitialValues reads them.
        If Not (myRegKey Is Nothing) Then

            Try
                If OptPartUseAllModelAnnotations = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ALLMODELANNOT, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If OptPartUseAllFeatureDimensions = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ALLFEATUREDIMENSIONS, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptPartUseAnnotationViews = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ANNOTATIONVIEWS, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The whole list is stored as one multi-string value, with one entry per list item
                ' in list order.
                myRegKey.SetValue(REG_LISTANNOTVIEWS, OptListPartAnnotationViews.ToArray, Microsoft.Win32.RegistryValueKind.MultiString) 'REG_MULTI_SZ)
            Catch
            End Try

            'Assembly annotations
            Try
                If OptAssemUseAllAssemAnnotations = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ASSEM_ALLMODELANNOT, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                If OptAssemUseAnnotationViews = True Then
                    val = 1
                Else
                    val = 0
                End If
                myRegKey.SetValue(REG_ASSEM_ANNOTVIEWS, val, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            Try
                ' The assembly view list is stored the same way, in the same subkey as the part
                ' list but under its own value name.
                myRegKey.SetValue(REG_ASSEM_LISTANNOTVIEWS, OptListAssemAnnotationViews.ToArray, Microsoft.Win32.RegistryValueKind.MultiString) 'REG_MULTI_SZ)
            Catch
            End Try

            myRegKey.Close()
        End If
    End Sub


End Class
End Namespace
