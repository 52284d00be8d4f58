' Holds the tolerance-table settings in memory and moves them between the current user's registry
' key and an optional INI file. readOptions fills the fields from the registry first, writing a
' default string for each missing value. Then, when an INI file is given and exists, it overwrites
' them from that file's Settings\BorderLines section. writeOptions saves every setting except the
' data folder back to the same registry key, so INI-derived values become the stored registry
' values on the next save. Flags are kept as "0"/"1" strings in both stores, and numeric settings
' that fail to convert fall back to fixed defaults.
Namespace PWToleranceTable.DraveTra.PWToleranceTable
    Public Class cOptions
        Private var_OptBorderLines As Int32
        Private var_OptGridlines As Int32
        Private var_OptTemplatePath As String
        Private var_OptDataFolder As String

        ''' <summary>
        ''' These initializers only hold until readOptions runs, since the registry pass assigns
        ''' every field. var_OptUseAnchor and var_OptSortOrder have no initializer and start as
        ''' False.
        ''' </summary>
        Private var_OptAutosave As Boolean = False
        Private var_OptAutoopen As Boolean = False
        Private var_OptUseAnchor As Boolean
        Private var_OptUseMicrometer As Boolean = False
        Private var_OptDeleteDecimalZeroes As Boolean = True
        Private var_OptUseDiameterRadiusBeforeDim As Boolean = True
        Private var_OptSortOrder As Boolean
        ''' <summary>
        ''' Held as Int64 to match the Long property. The text read for it is converted implicitly,
        ''' with 4 as the fallback in both readers.
        ''' </summary>
        Private var_OptInsertPoint As Int64
        Private var_OptAnalyseHoleCallouts As Boolean = True

        Private var_OptShowTableErrors As Boolean = True
        Private var_OptAnalyseSheet As Boolean = False
        ''' <summary>
        ''' Only the INI loading, INI lookups and the data-folder lookup go through this library.
        ''' All registry access uses My.Computer.Registry directly.
        ''' </summary>
        Private _DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary = Nothing

        ''' <summary>
        ''' The library reference is stored as given and first used inside readOptions, so it must
        ''' be usable before that call.
        ''' </summary>
        Public Sub New(DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary)
            _DraveTraLibrary = DraveTraLibrary
        End Sub

        ''' <summary>
        ''' Not persisted by writeOptions. Both readers rebuild it from the library's data path each
        ''' time.
        ''' </summary>
        Public Property OptDataFolder As String
            Get
                Return var_OptDataFolder
            End Get
            Set(value As String)
                var_OptDataFolder = value
            End Set
        End Property

        Public Property OptBorderLines As Integer
            Get
                Return var_OptBorderLines
            End Get
            Set(value As Integer)
                var_OptBorderLines = value
            End Set
        End Property

        Public Property OptGridlines As Integer
            Get
                Return var_OptGridlines
            End Get
            Set(value As Integer)
                var_OptGridlines = value
            End Set
        End Property

        Public Property OptTemplatePath As String
            Get
                Return var_OptTemplatePath
            End Get
            Set(value As String)
                var_OptTemplatePath = value
            End Set
        End Property

        Public Property OptAutosave As Boolean
            Get
                Return var_OptAutosave
            End Get
            Set(value As Boolean)
                var_OptAutosave = value
            End Set
        End Property

        Public Property OptAutoopen As Boolean
            Get
                Return var_OptAutoopen
            End Get
            Set(value As Boolean)
                var_OptAutoopen = value
            End Set
        End Property

        Public Property OptUseAnchor As Boolean
            Get
                Return var_OptUseAnchor
            End Get
            Set(value As Boolean)
                var_OptUseAnchor = value
            End Set
        End Property

        Public Property OptUseMicrometer As Boolean
            Get
                Return var_OptUseMicrometer
            End Get
            Set(value As Boolean)
                var_OptUseMicrometer = value
            End Set
        End Property

        Public Property OptDeleteDecimalZeroes As Boolean
            Get
                Return var_OptDeleteDecimalZeroes
            End Get
            Set(value As Boolean)
                var_OptDeleteDecimalZeroes = value
            End Set
        End Property

        Public Property OptUseDiameterRadiusBeforeDim As Boolean
            Get
                Return var_OptUseDiameterRadiusBeforeDim
            End Get
            Set(value As Boolean)
                var_OptUseDiameterRadiusBeforeDim = value
            End Set
        End Property

        Public Property OptShowTableErrors As Boolean
            Get
                Return var_OptShowTableErrors
            End Get
            Set(value As Boolean)
                var_OptShowTableErrors = value
            End Set
        End Property

        Public Property OptSortOrder As Boolean
            Get
                Return var_OptSortOrder
            End Get
            Set(value As Boolean)
                var_OptSortOrder = value
            End Set
        End Property

        ''' <summary>
        ''' Long here, while the other numeric settings are Integer. Assigning it a String relies on
        ''' implicit conversion in the readers.
        ''' </summary>
        Public Property OptInsertPoint As Long
            Get
                Return var_OptInsertPoint
            End Get
            Set(value As Long)
                var_OptInsertPoint = value
            End Set
        End Property

        Public Property OptAnalyseHoleCallouts As Boolean
            Get
                Return var_OptAnalyseHoleCallouts
            End Get
            Set(value As Boolean)
                var_OptAnalyseHoleCallouts = value
            End Set
        End Property

        Public Property OptAnalyseSheet As Boolean
            Get
                Return var_OptAnalyseSheet
            End Get
            Set(value As Boolean)
                var_OptAnalyseSheet = value
            End Set
        End Property


        ''' <summary>
        ''' Order matters: the registry pass always runs first and creates any missing registry
        ''' values. The INI pass then overrides in memory only. With an empty name or a path that
        ''' does not exist, the result is purely the registry values.
        ''' </summary>
        Public Sub readOptions(Optional INIFilename As String = "")

            readOptionsFromCommonApplicationData()

            If Not String.IsNullOrEmpty(INIFilename) Then
                If IO.File.Exists(INIFilename) Then
                    readOptionsFromFile(INIFilename)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Every key is read from the single section "Settings\BorderLines", not from a section per
        ''' setting. If LoadINIFile returns False, no property is touched and the registry values
        ''' from the earlier pass stay in effect.
        ''' </summary>
        Private Sub readOptionsFromFile(INIFilename As String)
            Dim Base As String
            Dim Section As String
            Dim Value As String


            Base = "Settings\"
            If _DraveTraLibrary.LoadINIFile(INIFilename) Then
                Section = Base & "BorderLines"

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "Anzahl")
                ' An absent or empty entry is replaced by a default string before conversion, so
                ' the Catch below only handles non-numeric text.
                If Value = "" Then Value = "1"
                ' The String-to-Integer assignment is an implicit conversion. For example, "3"
                ' gives 3, while "abc" throws and is caught, leaving 1.
                Try
                    OptBorderLines = Value
                Catch ex As Exception
                    OptBorderLines = 1
                End Try

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "Gitter")
                If Value = "" Then Value = "0"
                Try
                    OptGridlines = Value
                Catch ex As Exception
                    OptGridlines = 0
                End Try

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "useAnchor")
                If Value = "" Then Value = "0"
                ' convBooleanString treats only "0" as False. An entry such as "no" or "false"
                ' therefore becomes True here.
                OptUseAnchor = convBooleanString(Value)
                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "useMicrometer")
                If Value = "" Then Value = "0"
                OptUseMicrometer = convBooleanString(Value)
                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "DeleteDecimalZeroes")
                If Value = "" Then Value = "1"
                OptDeleteDecimalZeroes = convBooleanString(Value)
                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "UseDiameterRadiusBeforeDim")
                If Value = "" Then Value = "1"
                OptUseDiameterRadiusBeforeDim = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "ShowTableErrors")
                If Value = "" Then Value = "1"
                OptShowTableErrors = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "Autosave")
                ' The INI defaults for Autosave and Autoopen are "1". The registry pass uses "0"
                ' for both, so a missing INI entry turns these flags on.
                If Value = "" Then Value = "1"
                OptAutosave = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "Autoopen")
                If Value = "" Then Value = "1"
                OptAutoopen = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "SortOrder")
                If Value = "" Then Value = "1"
                OptSortOrder = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "AnalyseHoleCallouts")
                If Value = "" Then Value = "1"
                OptAnalyseHoleCallouts = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "AnalyseSheet")
                If Value = "" Then Value = "0"
                OptAnalyseSheet = convBooleanString(Value)

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "InsertPoint")
                If Value = "" Then Value = "4"
                Try
                    OptInsertPoint = Value
                Catch ex As Exception
                    OptInsertPoint = 4
                End Try

                Value = _DraveTraLibrary.GetINIFileEntryValue(Section, "TemplatePath")
                ' This INI default is the common application data folder plus "\PWToleranceTable".
                ' The registry pass instead defaults to Empty.slddrw inside the data folder.
                If Value = "" Then Value = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\PWToleranceTable"
                OptTemplatePath = Value

                ' Value still holds the template path when passed here. OptDataFolder takes
                ' whatever Value holds after GetDataPath returns.
                _DraveTraLibrary.GetDataPath("PWToleranceTable\Profiles", Value)
                OptDataFolder = Value

                Return
            End If
        End Sub

        ''' <summary>
        ''' Despite the name, this reads HKEY_CURRENT_USER. For each setting it follows the same
        ''' pattern: read with Nothing as default, and if that yields Nothing, write the default
        ''' string and read again. After the first run every value therefore exists in the registry.
        ''' </summary>
        Private Sub readOptionsFromCommonApplicationData()
            Dim Section As String
            Dim Value As String

            ' The trailing backslash is part of the key name passed to GetValue and SetValue.
            ' writeOptions uses the identical string, so reads and writes hit the same key.
            Section = "HKEY_CURRENT_USER\Software\DraveTra\PWToleranceTable\Settings\"

            ' Registry.GetValue returns Object and is assigned to a String through implicit
            ' conversion. A DWORD value stored by another tool would arrive as its decimal text.
            Value = My.Computer.Registry.GetValue(Section, "Anzahl", Nothing)

            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "Anzahl", "1")
                ' The re-read passes the default as the fallback, so Value is the default string
                ' even if the just-written value cannot be read back.
                Value = My.Computer.Registry.GetValue(Section, "Anzahl", "1")
            End If
            ' A non-numeric registry string such as "x" makes the conversion throw. The Catch sets
            ' 1 in memory but leaves the bad text in the registry.
            Try
                OptBorderLines = Value
            Catch ex As Exception
                OptBorderLines = 1
            End Try

            Value = My.Computer.Registry.GetValue(Section, "Gitter", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "Gitter", "0")
                Value = My.Computer.Registry.GetValue(Section, "Gitter", "0")
            End If
            Try
                OptGridlines = Value
            Catch ex As Exception
                OptGridlines = 0
            End Try

            Value = My.Computer.Registry.GetValue(Section, "useAnchor", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "useAnchor", "0")
                Value = My.Computer.Registry.GetValue(Section, "useAnchor", "0")
            End If

            ' Registry flags go through the same conversion as INI flags. Only the exact text "0"
            ' yields False.
            OptUseAnchor = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "useMicrometer", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "useMicrometer", "0")
                Value = My.Computer.Registry.GetValue(Section, "useMicrometer", "0")
            End If

            OptUseMicrometer = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "DeleteDecimalZeroes", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "DeleteDecimalZeroes", "1")
                Value = My.Computer.Registry.GetValue(Section, "DeleteDecimalZeroes", "1")
            End If

            OptDeleteDecimalZeroes = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "UseDiameterRadiusBeforeDim", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "UseDiameterRadiusBeforeDim", "1")
                Value = My.Computer.Registry.GetValue(Section, "UseDiameterRadiusBeforeDim", "1")
            End If

            OptUseDiameterRadiusBeforeDim = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "ShowTableErrors", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "ShowTableErrors", "1")
                Value = My.Computer.Registry.GetValue(Section, "ShowTableErrors", "1")
            End If

            OptShowTableErrors = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "Autosave", Nothing)
            If Value Is Nothing Then
                ' The registry default here is "0", matching the False field initializer. The INI
                ' reader's default is "1".
                My.Computer.Registry.SetValue(Section, "Autosave", "0")
                Value = My.Computer.Registry.GetValue(Section, "Autosave", "0")
            End If
            OptAutosave = convBooleanString(Value)
            Value = My.Computer.Registry.GetValue(Section, "Autoopen", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "Autoopen", "0")
                Value = My.Computer.Registry.GetValue(Section, "Autoopen", "0")
            End If
            OptAutoopen = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "SortOrder", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "SortOrder", "1")
                Value = My.Computer.Registry.GetValue(Section, "SortOrder", "1")
            End If
            OptSortOrder = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "AnalyseHoleCallouts", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "AnalyseHoleCallouts", "1")
                Value = My.Computer.Registry.GetValue(Section, "AnalyseHoleCallouts", "1")
            End If
            OptAnalyseHoleCallouts = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "AnalyseSheet", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "AnalyseSheet", "0")
                Value = My.Computer.Registry.GetValue(Section, "AnalyseSheet", "0")
            End If
            OptAnalyseSheet = convBooleanString(Value)

            Value = My.Computer.Registry.GetValue(Section, "InsertPoint", Nothing)
            If Value Is Nothing Then
                My.Computer.Registry.SetValue(Section, "InsertPoint", "4")
                Value = My.Computer.Registry.GetValue(Section, "InsertPoint", "4")
            End If
            Try
                OptInsertPoint = Value
            Catch ex As Exception
                OptInsertPoint = 4
            End Try

            ' The data folder must be set before TemplatePath is read, because the template
            ' default is built from OptDataFolder. Moving this after the TemplatePath lookup would
            ' combine Empty.slddrw with an unset folder.
            _DraveTraLibrary.GetDataPath("PWToleranceTable\Profiles", Value)
            OptDataFolder = Value
            Value = My.Computer.Registry.GetValue(Section, "TemplatePath", Nothing)
            If Value Is Nothing Then
                ' The combined path, for example "<data folder>\Empty.slddrw", is written to the
                ' registry once. Later runs read that stored string even if the data folder
                ' changes.
                Value = IO.Path.Combine(OptDataFolder, "Empty.slddrw")
                My.Computer.Registry.SetValue(Section, "TemplatePath", Value)
            End If
            OptTemplatePath = Value

            Return


        End Sub

        ''' <summary>
        ''' Writes to the registry only, never to the INI file, and never stores OptDataFolder.
        ''' Every value is written as a string, including the numeric settings. The readers then
        ''' parse these back, so "2" round-trips to 2 and "4" to 4.
        ''' </summary>
        Public Sub writeOptions()
            Dim Base As String
            Dim Section As String
            Dim Value As String

            Base = "HKEY_CURRENT_USER\Software\DraveTra\PWToleranceTable\Settings\"
            Section = Base

            ' Assigning the Integer to the String Value converts it to its decimal text, for
            ' example 2 becomes "2". The same applies to OptInsertPoint below.
            Value = OptBorderLines
            My.Computer.Registry.SetValue(Section, "Anzahl", Value)

            Value = OptGridlines
            My.Computer.Registry.SetValue(Section, "Gitter", Value)

            Value = convBooleanToString(OptUseAnchor)
            My.Computer.Registry.SetValue(Section, "useAnchor", Value)

            Value = convBooleanToString(OptUseMicrometer)
            My.Computer.Registry.SetValue(Section, "useMicrometer", Value)

            Value = convBooleanToString(OptDeleteDecimalZeroes)
            My.Computer.Registry.SetValue(Section, "DeleteDecimalZeroes", Value)

            Value = convBooleanToString(OptUseDiameterRadiusBeforeDim)
            My.Computer.Registry.SetValue(Section, "UseDiameterRadiusBeforeDim", Value)

            Value = convBooleanToString(OptShowTableErrors)
            My.Computer.Registry.SetValue(Section, "ShowTableErrors", Value)

            Value = convBooleanToString(OptAutosave)
            My.Computer.Registry.SetValue(Section, "Autosave", Value)

            Value = convBooleanToString(OptAutoopen)
            My.Computer.Registry.SetValue(Section, "Autoopen", Value)

            Value = convBooleanToString(OptSortOrder)
            My.Computer.Registry.SetValue(Section, "SortOrder", Value)

            Value = convBooleanToString(OptAnalyseHoleCallouts)
            My.Computer.Registry.SetValue(Section, "AnalyseHoleCallouts", Value)

            Value = convBooleanToString(OptAnalyseSheet)
            My.Computer.Registry.SetValue(Section, "AnalyseSheet", Value)

            Value = OptInsertPoint
            My.Computer.Registry.SetValue(Section, "InsertPoint", Value)

            Value = OptTemplatePath
            ' If OptTemplatePath is Nothing, this SetValue call receives Nothing. The readers
            ' normally set this property first, so calling readOptions before writeOptions ensures
            ' a string is present.
            My.Computer.Registry.SetValue(Section, "TemplatePath", Value)
        End Sub

        ''' <summary>
        ''' Starts as True and switches to False only for the exact text "0". For example, "1" is
        ''' True, "" is True, "00" is True, and " 0" is True. Callers substitute a default before
        ''' calling, so the empty case is normally not reached.
        ''' </summary>
        Private Function convBooleanString(value As String) As Boolean
            convBooleanString = True
            If Not (value = "") Then
                If value = "0" Then
                    convBooleanString = False
                End If
            End If
        End Function

        ''' <summary>
        ''' The inverse of convBooleanString, emitting only "1" or "0". A value written here and
        ''' read back always yields the original Boolean.
        ''' </summary>
        Private Function convBooleanToString(value As Boolean) As String
            If value Then
                convBooleanToString = "1"
            Else
                convBooleanToString = "0"
            End If
        End Function
    End Class
End Namespace
