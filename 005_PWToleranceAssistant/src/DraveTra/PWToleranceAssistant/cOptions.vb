' Holds the tolerance tool's user options in memory and moves them between the current user's
' registry, an optional INI file and the rest of the program through plain properties.
' readsettings fills the options in a fixed order: registry values first, then INI values that
' replace them when an existing INI file is named and loads. After either reader, the data folder
' is set from the library, with a fallback under the common application data folder. writesettings
' saves the in-memory state back to the registry only, so values taken from an INI file become the
' saved registry values once it runs. The readers and the writer share the backing fields, and the
' library object passed to the constructor must be set before any read.
Imports Microsoft.Win32
Imports DraveTraLibrary.[Interface]

Namespace DraveTra.PWToleranceAssistant
''' <summary>
''' One instance carries every option. The properties do no validation apart from the data folder
''' setter and the three class getters, so limits such as the 0 to 100 percent are kept only by the
''' readers.
''' </summary>
Public Class cOptions

    ''' <summary>
    ''' The filter flags start False. With no filter registry key and no INI file they stay False,
    ''' while both readers use True for UseFilter and ShowAll when a value is missing.
    ''' </summary>
    Private m_bUseFilter As Boolean
    Private m_bShowAll As Boolean
    Private m_bShowIsoTol As Boolean
    Private m_bShowNumTol As Boolean
    Private m_bShowNoneTol As Boolean
    ''' <summary>
    ''' Both readers clamp this to 0..100, so 150 becomes 100 and -5 becomes 0. The property setter
    ''' accepts any Integer, and writesettings saves it unchanged.
    ''' </summary>
    Private m_iToleranceDimPercent As Integer = 50
    ''' <summary>
    ''' Min, mid, max and custom are four independent flags that the readers set one by one, so
    ''' nothing here keeps exactly one of them True. Mid starts True and the others False.
    ''' </summary>
    Private m_bToleranceDimMin As Boolean = False
    Private m_bToleranceDimMid As Boolean = True
    Private m_bToleranceDimMax As Boolean = False
    Private m_bToleranceDimCustom As Boolean = False
    ''' <summary>
    ''' The auto-find flags start True and stay True when the filter registry key is absent and no
    ''' INI file is read.
    ''' </summary>
    Private m_bAutoFindHoles As Boolean = True
    Private m_bAutoFindAngleDimsRotationFeatures As Boolean = True
    Private m_bAutoFindAngleDimsCircularPattern As Boolean = True
    Private m_bAutoFindLinearDistanceDimsPattern As Boolean = True
    Private m_bAutoFindLinearDimFilletFeature As Boolean = True

    Private m_bShowOrgConf As Boolean
    Private m_bUseDocumentfolder As Boolean
    Private m_sLogFileFolder As String
    ''' <summary>
    ''' Starts at the shared default suffix; both readers put the default back when the stored
    ''' suffix is empty.
    ''' </summary>
    Private m_sConfigSuffix As String = Kernel.cTolTool.GlobalConstants.PW_DEFAULT_CONFIG_SUFFIX
    Private m_bCreateDerivedConfiguration As Boolean = True
    Private m_bDimSelectionAll As Boolean = True
    Private m_bRemoveTolerance As Boolean = False
    ''' <summary>
    ''' Defaults to ACTIVE. In the registry this is stored as DWORD 1 for ALL and 0 for anything
    ''' else.
    ''' </summary>
    Private m_iWhichConfiguration As Kernel.cTolTool.WHICH_CONFIGURATION = Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE
    ''' <summary>
    ''' Gates the three class getters: while False they return an empty string. The stored class
    ''' strings are kept, and writesettings still saves them.
    ''' </summary>
    Private m_bHasGenTol As Boolean = False
    Private m_sGenTolLinClass As String
    Private m_sGenTolRadChamferClass As String
    Private m_sGenTolAngClass As String
    Private m_sGenTolLinear As String
    Private m_sGenTolAngular As String
    Private m_sGenTolRadChamfer As String
    ''' <summary>
    ''' The OptDataFolder setter keeps this without one trailing backslash.
    ''' </summary>
    Private m_sDataFolder As String
    Private m_bWriteLog As Boolean
    Private m_sLogHeader As String
    Private m_sLogRowLabel As String
    ''' <summary>
    ''' Used for INI loading, INI lookups and the data path. ReadRegistrySettings calls it
    ''' unconditionally, so it must not be Nothing when readsettings runs.
    ''' </summary>
    Private m_oDraveTraLibrary As IDraveTraLibrary = Nothing

    ''' <summary>
    ''' Only stores the library; every option keeps its field initializer until readsettings runs.
    ''' </summary>
    Public Sub New(DraveTraLibrary As IDraveTraLibrary)
        m_oDraveTraLibrary = DraveTraLibrary
    End Sub
    Public Property OptWhichConfiguration As Kernel.cTolTool.WHICH_CONFIGURATION
        Get
            Return m_iWhichConfiguration
        End Get
        Set(value As Kernel.cTolTool.WHICH_CONFIGURATION)
            m_iWhichConfiguration = value
        End Set
    End Property
    Public Property OptGenTolLinear() As String
        Get
            Return m_sGenTolLinear
        End Get
        Set(value As String)
            m_sGenTolLinear = value
        End Set
    End Property
    Public Property OptGenTolAngular() As String
        Get
            Return m_sGenTolAngular
        End Get
        Set(value As String)
            m_sGenTolAngular = value
        End Set
    End Property
    Public Property OptGenTolRadChamfer() As String
        Get
            Return m_sGenTolRadChamfer
        End Get
        Set(value As String)
            m_sGenTolRadChamfer = value
        End Set
    End Property
    Public Property OptUseGenTol() As Boolean
        Get
            Return m_bHasGenTol
        End Get
        Set(value As Boolean)
            m_bHasGenTol = value
        End Set
    End Property
    ''' <summary>
    ''' With OptUseGenTol False and a stored class of yes, this getter returns an empty string,
    ''' while writesettings still saves yes from the field. The setter stores the value whatever the
    ''' flag is.
    ''' </summary>
    Public Property OptGenTolLinClass() As String
        Get
            If (OptUseGenTol = True) Then Return m_sGenTolLinClass Else Return ""
        End Get
        Set(value As String)
            m_sGenTolLinClass = value
        End Set
    End Property
    ''' <summary>
    ''' Same gating rule as the linear class getter.
    ''' </summary>
    Public Property OptGenTolRadChamferClass() As String
        Get
            If (OptUseGenTol = True) Then Return m_sGenTolRadChamferClass Else Return ""
        End Get
        Set(value As String)
            m_sGenTolRadChamferClass = value
        End Set
    End Property
    Public Property OptGenTolAngClass() As String
        Get
            If (OptUseGenTol = True) Then Return m_sGenTolAngClass Else Return ""
        End Get
        Set(value As String)
            m_sGenTolAngClass = value
        End Set
    End Property
    ''' <summary>
    ''' The setter strips exactly one trailing backslash.
    ''' </summary>
    Public Property OptDataFolder() As String
        Get
            Return m_sDataFolder
        End Get
        Set(value As String)
            ' For example C:\Data\ becomes C:\Data, and C:\Data\\ becomes C:\Data\. Nothing and
            ' empty strings are stored as given.
            If (String.IsNullOrEmpty(value) = False AndAlso value.Substring(value.Length - 1, 1) = "\") Then
                value = value.Substring(0, value.Length - 1)
            End If
            m_sDataFolder = value
        End Set
    End Property

    Public Property DimSelectionAll() As Boolean
        Get
            Return m_bDimSelectionAll
        End Get
        Set(value As Boolean)
            m_bDimSelectionAll = value
        End Set
    End Property
    Public Property RemoveTolerance() As Boolean
        Get
            Return m_bRemoveTolerance
        End Get
        Set(value As Boolean)
            m_bRemoveTolerance = value
        End Set
    End Property
    Public Property CreateDerivedConfiguration() As Boolean
        Get
            Return m_bCreateDerivedConfiguration
        End Get
        Set(value As Boolean)
            m_bCreateDerivedConfiguration = value
        End Set
    End Property
    Public Property ToleranceDimPercent() As Integer
        Get
            Return m_iToleranceDimPercent
        End Get
        Set(value As Integer)
            m_iToleranceDimPercent = value
        End Set
    End Property
    Public Property ToleranceDimTypeMin() As Boolean
        Get
            Return m_bToleranceDimMin
        End Get
        Set(value As Boolean)
            m_bToleranceDimMin = value
        End Set
    End Property
    Public Property ToleranceDimTypeMid() As Boolean
        Get
            Return m_bToleranceDimMid
        End Get
        Set(value As Boolean)
            m_bToleranceDimMid = value
        End Set
    End Property
    Public Property ToleranceDimTypeMax() As Boolean
        Get
            Return m_bToleranceDimMax
        End Get
        Set(value As Boolean)
            m_bToleranceDimMax = value
        End Set
    End Property
    Public Property ToleranceDimTypeCustom() As Boolean
        Get
            Return m_bToleranceDimCustom
        End Get
        Set(value As Boolean)
            m_bToleranceDimCustom = value
        End Set
    End Property
    Public Property UseFilter() As Boolean
        Get
            Return m_bUseFilter
        End Get
        Set(value As Boolean)
            m_bUseFilter = value
        End Set
    End Property

    Public Property ShowAll() As Boolean
        Get
            Return m_bShowAll
        End Get
        Set(value As Boolean)
            m_bShowAll = value
        End Set
    End Property
    Public Property ShowISOTol() As Boolean
        Get
            Return m_bShowIsoTol
        End Get
        Set(value As Boolean)
            m_bShowIsoTol = value
        End Set
    End Property
    Public Property ShowNumTol() As Boolean
        Get
            Return m_bShowNumTol
        End Get
        Set(value As Boolean)
            m_bShowNumTol = value
        End Set
    End Property
    Public Property ShowNoneTol() As Boolean
        Get
            Return m_bShowNoneTol
        End Get
        Set(value As Boolean)
            m_bShowNoneTol = value
        End Set
    End Property
    Public Property HeaderText() As String
        Get
            Return m_sLogHeader
        End Get
        Set(value As String)
            m_sLogHeader = value
        End Set
    End Property
    Public Property RowText() As String
        Get
            Return m_sLogRowLabel
        End Get
        Set(value As String)
            m_sLogRowLabel = value
        End Set
    End Property

    Public Property ShowOrgConf() As Boolean
        Get
            Return m_bShowOrgConf
        End Get
        Set(value As Boolean)
            m_bShowOrgConf = value
        End Set
    End Property

    Public Property UseDocumentfolder() As Boolean
        Get
            Return m_bUseDocumentfolder
        End Get
        Set(value As Boolean)
            m_bUseDocumentfolder = value
        End Set
    End Property

    Public Property LogFileFolder() As String
        Get
            Return m_sLogFileFolder
        End Get
        Set(value As String)
            m_sLogFileFolder = value
        End Set
    End Property

    Public Property ConfigSuffix() As String
        Get
            Return m_sConfigSuffix
        End Get
        Set(value As String)
            m_sConfigSuffix = value
        End Set
    End Property

    Public Property AutoFindHoles() As Boolean
        Get
            Return m_bAutoFindHoles
        End Get
        Set(value As Boolean)
            m_bAutoFindHoles = value
        End Set
    End Property

    Public Property AutoFindAngleDimsRotationFeatures As Boolean
        Get
            Return m_bAutoFindAngleDimsRotationFeatures
        End Get
        Set(value As Boolean)
            m_bAutoFindAngleDimsRotationFeatures = value
        End Set
    End Property

    Public Property AutoFindAngleDimsCircularPattern As Boolean
        Get
            Return m_bAutoFindAngleDimsCircularPattern
        End Get
        Set(value As Boolean)
            m_bAutoFindAngleDimsCircularPattern = value
        End Set
    End Property

    Public Property AutoFindLinearDistanceDimsPattern As Boolean
        Get
            Return m_bAutoFindLinearDistanceDimsPattern
        End Get
        Set(value As Boolean)
            m_bAutoFindLinearDistanceDimsPattern = value
        End Set
    End Property

    Public Property AutoFindLinearDimFilletFeature As Boolean
        Get
            Return m_bAutoFindLinearDimFilletFeature
        End Get
        Set(value As Boolean)
            m_bAutoFindLinearDimFilletFeature = value
        End Set
    End Property

    Public Property WriteLog() As Boolean
        Get
            Return m_bWriteLog
        End Get
        Set(value As Boolean)
            m_bWriteLog = value
        End Set
    End Property

    ''' <summary>
    ''' Every INI value that is read replaces the registry value, so the INI file takes precedence.
    ''' An empty name, or a path that does not exist, leaves the registry values in place.
    ''' </summary>
    Public Sub readsettings(Optional ByVal INIFilename As String = "")
        'Lese Einstellungen aus Registry
        Call ReadRegistrySettings()

        If (String.IsNullOrEmpty(INIFilename) = False) Then
            If (System.IO.File.Exists(INIFilename) = True) Then
                doReadINIFileSettings(INIFilename)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads each option from the INI file and uses a built-in default whenever an entry is empty.
    ''' Comparisons with yes and no are case sensitive, so Yes is treated like any text other than
    ''' yes.
    ''' </summary>
    Private Sub doReadINIFileSettings(ByVal INIFilename As String)

        Dim section As String
        Dim v As String

        ' If LoadINIFile returns False, no option changes and the values from the registry stay.
        If (Me.m_oDraveTraLibrary.LoadINIFile(INIFilename) = True) Then
            ' WHICH CONFIGURATION
            section = "CONFIGURATION OPTIONS"
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "Which Configuration")
            ' In VB an entry returned as Nothing also equals an empty string, so missing and empty
            ' entries both take the default, here and in every check below.
            If (v = "") Then v = "no"
            ' Only the text no gives ACTIVE. Any other text, including 0 or yes, selects ALL,
            ' whereas the registry reader selects ALL only for the number 1.
            Select Case v
                Case "no"
                    OptWhichConfiguration = Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE
                Case Else
                    OptWhichConfiguration = Kernel.cTolTool.WHICH_CONFIGURATION.ALL
            End Select

            ' Section names are used exactly as written.
            section = "FILTER OPTIONS"
            ' For the yes/no entries, an empty value takes the listed default, and then only the
            ' exact text yes turns the option on.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "USE TOLERANCE FILTER")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                UseFilter = True
            Else
                UseFilter = False
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "SHOW ALL")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                ShowAll = True
            Else
                ShowAll = False
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "SHOW ISO TOL")
            If (v = "") Then v = "no"
            If (v = "yes") Then
                ShowISOTol = True
            Else
                ShowISOTol = False
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "SHOW NUM TOL")
            If (v = "") Then v = "no"
            If (v = "yes") Then
                ShowNumTol = True
            Else
                ShowNumTol = False
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "SHOW NONE TOL")
            If (v = "") Then v = "no"
            If (v = "yes") Then
                ShowNoneTol = True
            Else
                ShowNoneTol = False
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "AUTOMATIC FIND HOLES")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                AutoFindHoles = True
            Else
                AutoFindHoles = False
            End If
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "AUTOMATIC FIND ANGLE ROTATION FEATURES")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                AutoFindAngleDimsRotationFeatures = True
            Else
                AutoFindAngleDimsRotationFeatures = False
            End If
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "AUTOMATIC FIND SMALL ANGLE DIMS CIRCULAR PATTERN")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                AutoFindAngleDimsCircularPattern = True
            Else
                AutoFindAngleDimsCircularPattern = False
            End If
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "AUTOMATIC FIND SMALL LINEAR DIST DIMS PATTERN")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                AutoFindLinearDistanceDimsPattern = True
            Else
                AutoFindLinearDistanceDimsPattern = False
            End If
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "AUTOMATIC FIND LINEAR DIMENSION FILLET FEATURE")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                AutoFindLinearDimFilletFeature = True
            Else
                AutoFindLinearDimFilletFeature = False
            End If

            ' This entry sets ShowOrgConf. The numeric CREATE DERIVED CONFIG entry further down
            ' sets CreateDerivedConfiguration.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "CREATE DERIVED CONFIGURATION")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                ShowOrgConf = True
            Else
                ShowOrgConf = False
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "CONFIGURATION SUFFIX")
            ' An empty suffix falls back to the default, the same as in the registry reader.
            If (v = "") Then v = Kernel.cTolTool.GlobalConstants.PW_DEFAULT_CONFIG_SUFFIX
            ConfigSuffix = v

            ' For the numeric flags, an empty entry or text that CInt cannot convert takes the
            ' default, and then any value above zero means True. For example, 2 gives True, 0 and
            ' -1 give False, 0.6 rounds to 1 and gives True, and abc falls back to 1 here.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "DIM SELECTION ALL")
            Dim i As Integer
            If (v = "") Then
                i = 1
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 1
                End Try
            End If
            ' IIf returns an Object, which the implicit conversion turns into the Boolean the
            ' property needs.
            DimSelectionAll = IIf((i > 0), True, False)

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "REMOVE TOLERANCE")
            If (v = "") Then
                i = 0
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 0
                End Try
            End If
            RemoveTolerance = IIf((i > 0), True, False)

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "CREATE DERIVED CONFIG")
            If (v = "") Then
                i = 1
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 1
                End Try
            End If
            CreateDerivedConfiguration = IIf((i > 0), True, False)

            'ToleranceDimLimit default is 50;allowed values are 0-100
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "TOLERANCE DIM PERCENT: PERCENT")
            ' Unconvertible text falls back to 50 before clamping; 250 becomes 100 and -20 becomes
            ' 0.
            If (v = "") Then
                i = 50
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 50
                End Try
            End If
            If (i < 0) Then i = 0
            If (i > 100) Then i = 100
            ToleranceDimPercent = i

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "TOLERANCE DIM MIN")
            If (v = "") Then
                i = 0
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 0
                End Try
            End If
            ToleranceDimTypeMin = IIf((i > 0), True, False)

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "TOLERANCE DIM MID")
            If (v = "") Then
                i = 1
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 1
                End Try
            End If
            ToleranceDimTypeMid = IIf((i > 0), True, False)

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "TOLERANCE DIM MAX")
            If (v = "") Then
                i = 0
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 0
                End Try
            End If
            ToleranceDimTypeMax = IIf((i > 0), True, False)

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "TOLERANCE DIM CUSTOM")
            If (v = "") Then
                i = 0
            Else
                Try
                    i = CInt(v)
                Catch
                    i = 0
                End Try
            End If
            ToleranceDimTypeCustom = IIf((i > 0), True, False)


            section = "LOG FILE OPTION"
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "LOG FILE HEADER")
            ' The trailing space is part of the default header text.
            If (v = "") Then v = "Log file "
            HeaderText = v

            ' Unlike the other yes/no entries, only the exact text no turns logging off, so any
            ' other text enables it. An empty entry also means yes here, while the registry reader
            ' defaults a missing value to no.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "WRITE LOG")
            If (v = "") Then v = "yes"
            If (v = "no") Then
                WriteLog = False
            Else
                WriteLog = True
            End If

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "ROW LABEL")
            ' The default row label is a single semicolon-separated string; it is stored whole and
            ' not split here.
            If (v = "") Then v = "Path; Name; Dimension; Old Value; old Tolerance Type; old Tolerance; New Value; New Tolerance Types; New Tolerance"
            RowText = v

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "USE DOCUMENT FOLDER")
            If (v = "") Then v = "yes"
            If (v = "yes") Then
                UseDocumentfolder = True
            Else
                UseDocumentfolder = False
            End If

            ' Stored as read, including empty; no fallback applies to the log folder.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "LOG FILE FOLDER")
            LogFileFolder = v

            ' v is reused as the argument, and whatever it holds after GetDataPath returns becomes
            ' the data folder through the setter, which drops one trailing backslash.
            Me.m_oDraveTraLibrary.GetDataPath("TOLERANCES", v)
            OptDataFolder = v
            Dim r As Boolean = False

            ' Directory.Exists returns False for an empty or Nothing path as well, so the second
            ' check alone already sends such a path to the fallback.
            If (String.IsNullOrEmpty(OptDataFolder) = True) Then r = True
            If (System.IO.Directory.Exists(OptDataFolder) = False) Then r = True
            If (r = True) Then
                Dim ProgramName As String = My.Application.Info.ProductName.ToString
                ' The fallback is the common application data folder, a backslash and the product
                ' name; it is neither checked for existence nor created here.
                Dim DataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & ProgramName
                OptDataFolder = DataFolder
            End If

            'Lese Einstellung der Tolerances
            section = "GENERAL TOL"
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "WORK WITH GEN TOL")
            If (v = "") Then v = "no"

            ' The class entries below are stored regardless of this flag; the getters apply it
            ' each time they are read.
            If (v = "yes") Then
                OptUseGenTol = True
            Else
                OptUseGenTol = False
            End If

            ' An empty class entry defaults to yes, but only in memory; nothing from the INI file
            ' is written back.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "GEN TOL LIN CLASS")
            If (v = "") Then v = "yes"
            OptGenTolLinClass = v

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "GEN TOL RADCHAMFERCLASS")
            If (v = "") Then v = "yes"
            OptGenTolRadChamferClass = v

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "GEN TOL ANGCLASS")
            If (v = "") Then v = "yes"
            OptGenTolAngClass = v

            ' Because Nothing compares equal to an empty string, this assignment turns a Nothing
            ' result into a real empty string before it is stored.
            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "GEN TOL LIN")
            If (v = "") Then v = ""
            OptGenTolLinear = v

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "GEN TOL ANG")
            If (v = "") Then v = ""
            OptGenTolAngular = v

            v = Me.m_oDraveTraLibrary.GetINIFileEntryValue(section, "GEN TOL RADCHAMFER")
            If (v = "") Then v = ""
            OptGenTolRadChamfer = v

        End If
    End Sub

    ''' <summary>
    ''' Reads four registry keys under the current user's Software branch in turn and writes back
    ''' some missing values, then sets the data folder. A key opened with OpenSubKey is skipped when
    ''' absent, leaving its options at their current values. The general tolerance key and the log
    ''' key are created when needed.
    ''' </summary>
    Private Sub ReadRegistrySettings()
        Dim sKey As String = ""

        'Configuration options
        Dim keyw As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_CONFIGURATION_OPTIONS, True)
        If keyw IsNot Nothing Then

            'Which Configuration
            Dim v As Integer = keyw.GetValue("Which Configuration", -1)
            If (v = -1) Then
                Try
                    v = 0
                    keyw.SetValue("Which Configuration", v, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Only 1 selects ALL; 0 or any other number gives ACTIVE.
            If (v = 1) Then
                OptWhichConfiguration = Kernel.cTolTool.WHICH_CONFIGURATION.ALL
            Else
                OptWhichConfiguration = Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE
            End If
            keyw.Close()
        End If

        'Verwende Allgemeinetoleranzen
        sKey = ""
        ' CreateSubKey opens the key or creates it, so this block also runs on first use and
        ' writes each missing value back.
        keyw = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_GENERAL_TOL)
        If keyw IsNot Nothing Then
            Dim v As Integer = keyw.GetValue("WORK WITH GEN TOL", -1)
            If (v = -1) Then
                Try
                    v = 0
                    keyw.SetValue("WORK WITH GEN TOL", v, Microsoft.Win32.RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Any nonzero number, not only 1, turns general tolerances on.
            If (v = 0) Then
                OptUseGenTol = False
            Else
                OptUseGenTol = True
            End If

            Dim s As String = keyw.GetValue("GEN TOL LIN CLASS", "")
            ' A missing class string is set to yes and written back. If that write fails the error
            ' is ignored, and the in-memory value is still yes.
            If (s = "") Then
                Try
                    s = "yes"
                    keyw.SetValue("GEN TOL LIN CLASS", s, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolLinClass = s

            s = keyw.GetValue("GEN TOL RADCHAMFERCLASS", "")
            If (s = "") Then
                Try
                    s = "yes"
                    keyw.SetValue("GEN TOL RADCHAMFERCLASS", s, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolRadChamferClass = s

            s = keyw.GetValue("GEN TOL ANGCLASS", "")
            If (s = "") Then
                Try
                    s = "yes"
                    keyw.SetValue("GEN TOL ANGCLASS", s, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolAngClass = s

            s = keyw.GetValue("GEN TOL LIN", "")
            ' Missing tolerance strings are written back as empty strings, so the value names
            ' exist after the first read.
            If (s = "") Then
                Try
                    s = ""
                    keyw.SetValue("GEN TOL LIN", s, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolLinear = s

            s = keyw.GetValue("GEN TOL ANG", "")
            If (s = "") Then
                Try
                    s = ""
                    keyw.SetValue("GEN TOL ANG", s, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolAngular = s

            s = keyw.GetValue("GEN TOL RADCHAMFER", "")
            If (s = "") Then
                Try
                    s = ""
                    keyw.SetValue("GEN TOL RADCHAMFER", s, Microsoft.Win32.RegistryValueKind.String)
                Catch
                End Try
            End If
            OptGenTolRadChamfer = s
            keyw.Close()
        End If


        'die Filteroption
        sKey = ""
        ' If this key does not exist, none of the filter, auto-find, suffix, derived-configuration
        ' or tolerance-dimension options below are read; the fields keep their values and nothing
        ' is written back.
        keyw = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_FILTER_OPTIONS, True)
        If keyw IsNot Nothing Then
            'USE TOLERANCE FILTER
            sKey = keyw.GetValue("USE TOLERANCE FILTER", "")
            If (sKey = "") Then sKey = "yes"
            ' Only the exact text yes turns the option on; a missing value takes the default set
            ' on the line before.
            If (sKey = "yes") Then
                UseFilter = True
            Else
                UseFilter = False
            End If

            'SHOW ALL 
            sKey = keyw.GetValue("SHOW ALL", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                ShowAll = True
            Else
                ShowAll = False
            End If

            'SHOW ISO
            sKey = ""
            sKey = keyw.GetValue("SHOW ISO TOL", "")
            If (sKey = "") Then sKey = "no"
            If (sKey = "yes") Then
                ShowISOTol = True
            Else
                ShowISOTol = False
            End If

            'SHOW NUM TOL
            sKey = ""
            sKey = keyw.GetValue("SHOW NUM TOL", "")
            If (sKey = "") Then sKey = "no"
            If (sKey = "yes") Then
                ShowNumTol = True
            Else
                ShowNumTol = False
            End If

            'SHOW NONE TOL
            sKey = ""
            sKey = keyw.GetValue("SHOW NONE TOL", "")
            If (sKey = "") Then sKey = "no"
            If (sKey = "yes") Then
                ShowNoneTol = True
            Else
                ShowNoneTol = False
            End If

            'AutoFind Holes
            sKey = ""
            sKey = keyw.GetValue("AUTOMATIC FIND HOLES", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                AutoFindHoles = True
            Else
                AutoFindHoles = False
            End If
            'AutoFind Angle Dimensions in Rotation Features
            sKey = ""
            sKey = keyw.GetValue("AUTOMATIC FIND ANGLE ROTATION FEATURES", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                AutoFindAngleDimsRotationFeatures = True
            Else
                AutoFindAngleDimsRotationFeatures = False
            End If
            'AutoFind small Angle Dimensions in circular Patterns
            sKey = ""
            sKey = keyw.GetValue("AUTOMATIC FIND SMALL ANGLE DIMS CIRCULAR PATTERN", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                AutoFindAngleDimsCircularPattern = True
            Else
                AutoFindAngleDimsCircularPattern = False
            End If

            'AutoFind small Linear dist Dimensions in  PATTERNS
            sKey = ""
            sKey = keyw.GetValue("AUTOMATIC FIND SMALL LINEAR DIST DIMS PATTERN", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                AutoFindLinearDistanceDimsPattern = True
            Else
                AutoFindLinearDistanceDimsPattern = False
            End If

            'AutoFind Linear Dimensions Fillet Feature
            sKey = ""
            sKey = keyw.GetValue("AUTOMATIC FIND LINEAR DIMENSION FILLET FEATURE", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                AutoFindLinearDimFilletFeature = True
            Else
                AutoFindLinearDimFilletFeature = False
            End If

            'CREATE DERIVED CONFIGURATION
            sKey = ""
            ' As in the INI reader, this value sets ShowOrgConf, while the numeric CREATE DERIVED
            ' CONFIG value below sets CreateDerivedConfiguration.
            sKey = keyw.GetValue("CREATE DERIVED CONFIGURATION", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                ShowOrgConf = True
            Else
                ShowOrgConf = False
            End If

            'CONFIGURATION SUFFIX
            sKey = ""
            sKey = keyw.GetValue("CONFIGURATION SUFFIX", "")
            ' An empty suffix falls back to the default, which is not written back to the registry.
            If (sKey = "") Then sKey = Kernel.cTolTool.GlobalConstants.PW_DEFAULT_CONFIG_SUFFIX

            ConfigSuffix = sKey
            Dim v As Integer
            'Select all Tolerance Dimensions
            v = 1
            ' The default argument applies only when the value name is missing. A stored number
            ' above zero means True, so 3 reads as True and 0 as False.
            v = CType(keyw.GetValue("DIM SELECTION ALL", 1), Integer)
            DimSelectionAll = IIf((v > 0), True, False)

            v = 0
            'Remove Tolerance
            v = CType(keyw.GetValue("REMOVE TOLERANCE", 0), Integer)
            RemoveTolerance = IIf((v > 0), True, False)

            v = 1
            'Create Derived Configuration
            v = CType(keyw.GetValue("CREATE DERIVED CONFIG", 1), Integer)
            CreateDerivedConfiguration = IIf((v > 0), True, False)


            'ToleranceDimLimit default is 50; allowed values are 0-100
            v = 50
            ' A stored 120 is clamped to 100, and a missing value gives 50.
            v = CType(keyw.GetValue("TOLERANCE DIM PERCENT: PERCENT", 50), Integer)
            If (v < 0) Then v = 0
            If (v > 100) Then v = 100
            ToleranceDimPercent = v

            v = 0
            v = CType(keyw.GetValue("TOLERANCE DIM MIN", 0), Integer)
            ToleranceDimTypeMin = IIf((v > 0), True, False)

            ' Mid is the only tolerance dimension flag whose missing value means True.
            v = 1
            v = CType(keyw.GetValue("TOLERANCE DIM MID", 1), Integer)
            ToleranceDimTypeMid = IIf((v > 0), True, False)

            v = 0
            v = CType(keyw.GetValue("TOLERANCE DIM MAX", 0), Integer)
            ToleranceDimTypeMax = IIf((v > 0), True, False)

            v = 0
            v = CType(keyw.GetValue("TOLERANCE DIM CUSTOM", 0), Integer)
            ToleranceDimTypeCustom = IIf((v > 0), True, False)
            keyw.Close()

        End If
        ' The log key is opened writable or else created, so the block below runs even on first
        ' use, although nothing is written back inside it.
        keyw = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_LOG_FILE_OPTION, True)
        If keyw Is Nothing Then
            keyw = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_LOG_FILE_OPTION)
        End If
        If (keyw IsNot Nothing) Then

            ' Write Log?
            sKey = keyw.GetValue("WRITE LOG", "")
            ' A missing WRITE LOG means no, so logging stays off until yes is saved.
            If (sKey = "") Then sKey = "no"
            If (sKey = "yes") Then
                WriteLog = True
            Else
                WriteLog = False
            End If

            ' Log File Header 
            sKey = keyw.GetValue("LOG FILE HEADER", "")
            If (sKey = "") Then sKey = "Log file "
            HeaderText = sKey

            'Row Label
            sKey = keyw.GetValue("ROW LABEL", "")
            If (sKey = "") Then sKey = "Path; Name; Dimension; Old Value; old Tolerance Type; old Tolerance; New Value; New Tolerance Types; New Tolerance"
            RowText = sKey

            'Use Document Folder
            sKey = keyw.GetValue("USE DOCUMENT FOLDER", "")
            If (sKey = "") Then sKey = "yes"
            If (sKey = "yes") Then
                UseDocumentfolder = True
            Else
                UseDocumentfolder = False
            End If

            ' A missing folder reads as an empty string.
            sKey = keyw.GetValue("LOG FILE FOLDER", "")
            LogFileFolder = sKey
            keyw.Close()
        End If

        ' sKey is reused as the argument, and whatever it holds after GetDataPath returns becomes
        ' the data folder through the setter.
        Me.m_oDraveTraLibrary.GetDataPath("TOLERANCES", sKey)
        OptDataFolder = sKey

        'Der sonstige Datapfad ist das Tolerancefolder
        Dim r As Boolean = False

        ' Same fallback as in the INI reader: an empty or non-existent folder is replaced by the
        ' common application data folder plus the product name.
        If (String.IsNullOrEmpty(OptDataFolder) = True) Then r = True
        If (System.IO.Directory.Exists(OptDataFolder) = False) Then r = True
        If (r = True) Then
            Dim ProgramName As String = My.Application.Info.ProductName.ToString
            Dim DataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & ProgramName
            OptDataFolder = DataFolder
        End If
    End Sub

    ''' <summary>
    ''' Saves every option to the registry under the current user. Each SetValue has its own Try, so
    ''' a failure on one value skips only that value. Nothing is written to the INI file.
    ''' </summary>
    Public Sub writesettings()

        Dim keyw As Microsoft.Win32.RegistryKey
        Dim sKey As String
        Dim ikey As Integer

        'WRITE USER OPTIONS - Kopfdaten

        keyw = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_CONFIGURATION_OPTIONS)

        ' This key is created when missing, so the value can always be written when the key opens.
        If (keyw IsNot Nothing) Then

            Try

                Dim v As Integer
                ' Stored as DWORD 1 for ALL and 0 otherwise, the form that ReadRegistrySettings
                ' expects.
                If OptWhichConfiguration = Kernel.cTolTool.WHICH_CONFIGURATION.ALL Then
                    v = 1
                Else
                    v = 0
                End If
                keyw.SetValue("Which Configuration", v, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try

            keyw.Close()
        End If

        'write allgemeine Toleranzen
        keyw = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_GENERAL_TOL)

        If keyw IsNot Nothing Then
            Dim s As String
            Try
                Dim v As Integer
                ' The fields are used directly rather than the class getters, so class strings are
                ' saved even while general tolerances are off.
                If m_bHasGenTol Then
                    v = 1
                Else
                    v = 0
                End If
                keyw.SetValue("WORK WITH GEN TOL", v, Microsoft.Win32.RegistryValueKind.DWord)
            Catch
            End Try
            Try
                ' CorrectString turns Nothing into an empty string, because SetValue does not
                ' accept a null value.
                s = CorrectString(m_sGenTolLinClass)
                keyw.SetValue("GEN TOL LIN CLASS", s, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                s = CorrectString(m_sGenTolRadChamferClass)
                keyw.SetValue("GEN TOL RADCHAMFERCLASS", s, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                s = CorrectString(m_sGenTolAngClass)
                keyw.SetValue("GEN TOL ANGCLASS", s, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                s = CorrectString(m_sGenTolLinear)
                keyw.SetValue("GEN TOL LIN", s, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                s = CorrectString(m_sGenTolAngular)
                keyw.SetValue("GEN TOL ANG", s, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            Try
                s = CorrectString(m_sGenTolRadChamfer)
                keyw.SetValue("GEN TOL RADCHAMFER", s, Microsoft.Win32.RegistryValueKind.String)
            Catch
            End Try
            keyw.Close()

        End If

        'Write Filter options
        keyw = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_FILTER_OPTIONS, True)

        ' The filter key is opened writable first and created only when absent.
        If (keyw Is Nothing) Then
            keyw = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_FILTER_OPTIONS)
        End If
        If keyw IsNot Nothing Then

            ' Yes/no flags are stored as the strings yes and no, which the registry reader
            ' compares exactly. SetValue without a kind stores a String as a string value and an
            ' Integer as a DWORD.
            If UseFilter Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("USE TOLERANCE FILTER", sKey)
            Catch
            End Try

            If ShowAll Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("SHOW ALL", sKey)
            Catch
            End Try

            If ShowISOTol Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("SHOW ISO TOL", sKey)
            Catch
            End Try

            If ShowNumTol Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("SHOW NUM TOL", sKey)
            Catch
            End Try

            If ShowNoneTol Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("SHOW NONE TOL", sKey)
            Catch
            End Try
            ' AutoFind Holes
            If AutoFindHoles Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("AUTOMATIC FIND HOLES", sKey)
            Catch
            End Try
            'AutoFind Angle Dimensions in Rotation Features
            If AutoFindAngleDimsRotationFeatures Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("AUTOMATIC FIND ANGLE ROTATION FEATURES", sKey)
            Catch
            End Try
            'AutoFind small Angle Dimensions in circular Patterns
            If AutoFindAngleDimsCircularPattern Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("AUTOMATIC FIND SMALL ANGLE DIMS CIRCULAR PATTERN", sKey)
            Catch
            End Try

            ' AutoFind small LinearDistance Dimensions in  PATTERNS
            If AutoFindLinearDistanceDimsPattern Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("AUTOMATIC FIND SMALL LINEAR DIST DIMS PATTERN", sKey)
            Catch
            End Try

            ' AutoFind Linear Dimension Fillet Feature
            If AutoFindLinearDimFilletFeature Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("AUTOMATIC FIND LINEAR DIMENSION FILLET FEATURE", sKey)
            Catch
            End Try

            'Show Derived Configuration
            If ShowOrgConf Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("CREATE DERIVED CONFIGURATION", sKey)
            Catch
            End Try

            'CONFIGURATION SUFFIX
            sKey = ConfigSuffix
            ' ConfigSuffix is stored as it is. A Nothing value would make SetValue throw, and the
            ' empty Catch would then skip only this value.
            Try
                keyw.SetValue("CONFIGURATION SUFFIX", sKey)
            Catch
            End Try

            'DIM SELECTION ALL
            If DimSelectionAll Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("DIM SELECTION ALL", ikey)
            Catch
            End Try

            'Remove Tolerance
            If RemoveTolerance Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("REMOVE TOLERANCE", ikey)
            Catch
            End Try

            'Create Derived Configuration 
            If CreateDerivedConfiguration Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("CREATE DERIVED CONFIG", ikey)
            Catch
            End Try

            ' The percent is saved without clamping; the next read clamps it, so a saved 120 reads
            ' back as 100.
            ikey = ToleranceDimPercent
            Try
                keyw.SetValue("TOLERANCE DIM PERCENT: PERCENT", ikey)
            Catch
            End Try

            If ToleranceDimTypeMin Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("TOLERANCE DIM MIN", ikey)
            Catch
            End Try

            If ToleranceDimTypeMid Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("TOLERANCE DIM MID", ikey)
            Catch
            End Try

            If ToleranceDimTypeMax Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("TOLERANCE DIM MAX", ikey)
            Catch
            End Try

            If ToleranceDimTypeCustom Then ikey = 1 Else ikey = 0
            Try
                keyw.SetValue("TOLERANCE DIM CUSTOM", ikey)
            Catch
            End Try

            keyw.Close()
        End If


        'WRITE USER OPTIONS - LOGFILE
        keyw = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_LOG_FILE_OPTION, True)
        ' Like the filter key, the log key is opened writable and created only when absent.
        If (keyw Is Nothing) Then
            keyw = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Kernel.cTolTool.GlobalConstants.PW_REG_LOG_FILE_OPTION)
        End If
        If keyw IsNot Nothing Then

            ' Write Log?
            If WriteLog Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("WRITE LOG", sKey)
            Catch
            End Try
            ' Log File Header 
            sKey = HeaderText
            Try
                keyw.SetValue("LOG FILE HEADER", sKey)
            Catch
            End Try

            ' Row Label 
            sKey = RowText
            Try
                keyw.SetValue("ROW LABEL", sKey)
            Catch
            End Try

            ' Use Document Folder? 
            If UseDocumentfolder Then sKey = "yes" Else sKey = "no"
            Try
                keyw.SetValue("USE DOCUMENT FOLDER", sKey)
            Catch
            End Try

            sKey = LogFileFolder
            Try
                keyw.SetValue("LOG FILE FOLDER", sKey)
            Catch
            End Try
            keyw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing and the same string otherwise; the ByRef argument itself
    ''' is not changed.
    ''' </summary>
    Private Function CorrectString(ByRef s As String) As String
        If (s Is Nothing) Then
            CorrectString = ""
        Else
            CorrectString = s
        End If
    End Function

End Class
End Namespace
