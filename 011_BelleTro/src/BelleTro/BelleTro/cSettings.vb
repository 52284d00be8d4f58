' Holds the program's user settings in memory and moves them to and from one registry key under
' the current user. The constructor takes a data folder and works out default Excel and HTML
' template paths inside it. ReadSettings opens the key, reads each value, writes a default back
' where one is missing, and sets the matching property. WriteSettings writes every property it
' covers back to the same key. Between these calls, other code reads and changes the properties,
' and Clone can take a copy first.
Imports System.Drawing.Printing
Imports System.IO
Imports Microsoft.Win32
Namespace BelleTro.BelleTro
Public Class cSettings
    ''' <summary>
    ''' File names joined to the data folder in the constructor. They become the template paths only
    ''' when the registry has no path stored.
    ''' </summary>
    Public Const EXCEL_TEMPLATE_FILENAME As String = "ExcelTemplate.xltx"
    Public Const HTML_TEMPLATE_FILENAME As String = "ReportTemplate.html"

    ''' <summary>
    ''' Has no initializer, so it stays 0 until ReadSettings sets it. ReadSettings uses 60 when no
    ''' value is stored.
    ''' </summary>
    Private timeOutValue_ As Integer
    Private onlyLoadingTimes_ As Boolean = True
    Private rebuild_ As Boolean = False
    Private saveDoc_ As Boolean = False
    Private advancedBodyChecking_ As Boolean = False
    Private checkAllConfigs_ As Boolean = False
    Private docHistory_ As Boolean = False
    Private featureHistory_ As Boolean = False
    ''' <summary>
    ''' -1 is the starting value and also the default ReadSettings stores when the registry value is
    ''' missing.
    ''' </summary>
    Private SWXVersionIndex_ As Integer = -1
    Private useParts_ As Boolean = True
    Private useLibFeatures_ As Boolean = False
    Private useAssemblies_ As Boolean = False
    Private useDrawing_ As Boolean = False
    Private recursiveSearch_ As Boolean = False
    ''' <summary>
    ''' Matches the default ReadSettings uses when the value is missing or outside 1 to 1000.
    ''' </summary>
    Private restartSWCounter_ As Integer = 20
    ''' <summary>
    ''' One list object that ReadSettings empties and refills in place, so anyone holding a
    ''' reference to it sees the reloaded names.
    ''' </summary>
    Private fileList_ As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Set only by the constructor. It is used only to build the two default template paths.
    ''' </summary>
    Private dataPath_ As String = ""

    ''' <summary>
    ''' The template paths in use, loaded from the registry. The fields below them hold only the
    ''' defaults built from the data folder.
    ''' </summary>
    Private exportExcelTemplateFile_ As String = ""
    Private exportHtmlTemplateFile_ As String = ""

    ''' <summary>
    ''' Five separate flags. Nothing in this class keeps them exclusive, so several can be true at
    ''' once. Tab starts true, and it is also the registry default in ReadSettings.
    ''' </summary>
    Private exportUseSeparatorTabstop As Boolean = True
    Private exportUseSeparatorSemicolon As Boolean = False
    Private exportUseSeparatorComma As Boolean = False
    Private exportUseSeparatorSpace As Boolean = False
    Private exportUseSeparatorOthers As Boolean = False
    ''' <summary>
    ''' Free text for the "others" separator, stored as a registry string. An empty string is
    ''' treated as not set.
    ''' </summary>
    Private exportTextOthers As String = ""

    ''' <summary>
    ''' Defaults worked out once in the constructor. ReadSettings falls back to them and also writes
    ''' them to the registry.
    ''' </summary>
    Private excelTemplatePath As String = ""
    Private htmlTemplatePath As String = ""

    ''' <summary>
    ''' Path.Combine joins the folder and the file name, so a data path "D" gives
    ''' "D\ExcelTemplate.xltx". No file is checked or opened here.
    ''' </summary>
    Public Sub New(ByVal sDataPath As String)
        dataPath_ = sDataPath
        excelTemplatePath = Path.Combine(dataPath_, EXCEL_TEMPLATE_FILENAME)
        htmlTemplatePath = Path.Combine(dataPath_, HTML_TEMPLATE_FILENAME)
    End Sub
    ''' <summary>
    ''' Starts empty and gets its value from ReadSettings, either the stored path or the default
    ''' built in the constructor.
    ''' </summary>
    Public Property Export_ExcelTemplateFile() As String
        Get
            Return exportExcelTemplateFile_
        End Get
        Set(ByVal value As String)
            exportExcelTemplateFile_ = value
        End Set
    End Property

    Public Property Export_HtmlTemplateFile() As String
        Get
            Return exportHtmlTemplateFile_
        End Get
        Set(ByVal value As String)
            exportHtmlTemplateFile_ = value
        End Set
    End Property
    Public Property Export_UseSeparatorTabstop() As Boolean
        Get
            Return exportUseSeparatorTabstop
        End Get
        Set(ByVal value As Boolean)
            exportUseSeparatorTabstop = value
        End Set
    End Property
    Public Property Export_UseSeparatorSemicolon() As Boolean
        Get
            Return exportUseSeparatorSemicolon
        End Get
        Set(ByVal value As Boolean)
            exportUseSeparatorSemicolon = value
        End Set
    End Property
    Public Property Export_UseSeparatorComma() As Boolean
        Get
            Return exportUseSeparatorComma
        End Get
        Set(ByVal value As Boolean)
            exportUseSeparatorComma = value
        End Set
    End Property
    Public Property Export_UseSeparatorSpace() As Boolean
        Get
            Return exportUseSeparatorSpace
        End Get
        Set(ByVal value As Boolean)
            exportUseSeparatorSpace = value
        End Set
    End Property
    Public Property Export_UseSeparatorOthers() As Boolean
        Get
            Return exportUseSeparatorOthers
        End Get
        Set(ByVal value As Boolean)
            exportUseSeparatorOthers = value
        End Set
    End Property

    Public Property Export_TextOthers() As String
        Get
            Return exportTextOthers
        End Get
        Set(ByVal value As String)
            exportTextOthers = value
        End Set
    End Property
    ''' <summary>
    ''' WriteSettings does not write this value, so a change made here lasts only for the life of
    ''' this object.
    ''' </summary>
    Public Property TimeOutVal() As Integer
        Get
            Return timeOutValue_
        End Get
        Set(ByVal value As Integer)
            timeOutValue_ = value
        End Set
    End Property
    Public Property OnlyLoadingTimes() As Boolean
        Get
            Return onlyLoadingTimes_
        End Get
        Set(ByVal value As Boolean)
            onlyLoadingTimes_ = value
        End Set
    End Property
    Public Property CheckAllConfigs() As Boolean
        Get
            Return checkAllConfigs_
        End Get
        Set(ByVal value As Boolean)
            checkAllConfigs_ = value
        End Set
    End Property
    Public Property Rebuild() As Boolean
        Get
            Return rebuild_
        End Get
        Set(ByVal value As Boolean)
            rebuild_ = value
        End Set
    End Property
    Public Property SaveDoc() As Boolean
        Get
            Return saveDoc_
        End Get
        Set(ByVal value As Boolean)
            saveDoc_ = value
        End Set
    End Property
    Public Property AdvancedBodyChecking() As Boolean
        Get
            Return advancedBodyChecking_
        End Get
        Set(ByVal value As Boolean)
            advancedBodyChecking_ = value
        End Set
    End Property
    Public Property DocHistory() As Boolean
        Get
            Return docHistory_
        End Get
        Set(ByVal value As Boolean)
            docHistory_ = value
        End Set
    End Property
    Public Property FeatureHistory() As Boolean
        Get
            Return featureHistory_
        End Get
        Set(ByVal value As Boolean)
            featureHistory_ = value
        End Set
    End Property
    ''' <summary>
    ''' Stored and reloaded without any range check. A value of -1 counts both as missing and as the
    ''' default.
    ''' </summary>
    Public Property SWXVersionIndex() As Integer
        Get
            Return SWXVersionIndex_
        End Get
        Set(ByVal value As Integer)
            SWXVersionIndex_ = value
        End Set
    End Property
    Public Property UseParts() As Boolean
        Get
            Return useParts_
        End Get
        Set(ByVal value As Boolean)
            useParts_ = value
        End Set
    End Property
    Public Property UseLibFeatures() As Boolean
        Get
            Return useLibFeatures_
        End Get
        Set(ByVal value As Boolean)
            useLibFeatures_ = value
        End Set
    End Property
    Public Property UseAssemblies() As Boolean
        Get
            Return useAssemblies_
        End Get
        Set(ByVal value As Boolean)
            useAssemblies_ = value
        End Set
    End Property
    Public Property UseDrawing() As Boolean
        Get
            Return useDrawing_
        End Get
        Set(ByVal value As Boolean)
            useDrawing_ = value
        End Set
    End Property
    Public Property RecursiveSearch() As Boolean
        Get
            Return recursiveSearch_
        End Get
        Set(ByVal value As Boolean)
            recursiveSearch_ = value
        End Set
    End Property
    ''' <summary>
    ''' Any integer is accepted here. Limits apply only when ReadSettings loads the value.
    ''' </summary>
    Public Property RestartSWCounter() As Integer
        Get
            Return restartSWCounter_
        End Get
        Set(ByVal value As Integer)
            restartSWCounter_ = value
        End Set
    End Property
    ''' <summary>
    ''' The setter swaps in another list object. The getter returns the live list, not a copy.
    ''' </summary>
    Public Property file_list() As List(Of String)
        Get
            Return fileList_
        End Get
        Set(ByVal value As List(Of String))
            fileList_ = value
        End Set
    End Property
    ''' <summary>
    ''' MemberwiseClone is a shallow copy, so the clone and the original share the same file list
    ''' object. Clearing or adding to file_list on one changes the other. The value-type and string
    ''' fields are independent.
    ''' </summary>
    Public Function Clone() As cSettings
        Return DirectCast(Me.MemberwiseClone(), cSettings)
    End Function
    ''' <summary>
    ''' Loads each setting in a fixed order. For each one, a missing value is replaced by a built-in
    ''' default, which is also written back to the key so the next run finds it.
    ''' </summary>
    Public Sub ReadSettings()
        Dim my_reg As Microsoft.Win32.RegistryKey = Nothing
        Dim val As Integer = -1
        Dim strVal As String = ""
        ' The outer Catch swallows any failure, such as a value that cannot be converted or cast.
        ' Settings after the failing one keep their previous in-memory values, and the method
        ' returns quietly.
        Try
            ' CreateSubKey opens the key, or creates it on first run, with write access. That
            ' access lets the default write-backs below work.
            my_reg = Registry.CurrentUser.CreateSubKey(My.usedStrings.Strings._STR_REG_KEY)
            If IsNothing(my_reg) Then
                Exit Sub
            End If
            ' The default "" stands for a missing value. A stored empty string is treated the same
            ' way and replaced by the constructor's default path.
            strVal = my_reg.GetValue(My.usedStrings.Strings.EXCELTEMPLATEPATH, "").ToString
            If strVal = "" Then
                Try
                    strVal = excelTemplatePath
                    ' Each write-back has its own empty Catch, so a failed write still leaves the
                    ' default in memory and reading goes on.
                    my_reg.SetValue(My.usedStrings.Strings.EXCELTEMPLATEPATH, strVal, RegistryValueKind.String)
                Catch
                End Try
            End If
            Export_ExcelTemplateFile = strVal
            strVal = my_reg.GetValue(My.usedStrings.Strings.HTMLTEMPLATEPATH, "").ToString
            If strVal = "" Then
                Try
                    strVal = htmlTemplatePath
                    my_reg.SetValue(My.usedStrings.Strings.HTMLTEMPLATEPATH, strVal, RegistryValueKind.String)
                Catch
                End Try
            End If
            Export_HtmlTemplateFile = strVal
            ' The value is read as an object, turned into text, then parsed. A non-numeric string
            ' value makes Convert.ToInt32 throw, and the outer Catch ends the whole load.
            strVal = my_reg.GetValue(My.usedStrings.Strings.EXPORT_USESEPARATORTABSTOP, CInt(-1)).ToString
            val = Convert.ToInt32(strVal)
            If val = -1 Then
                Try
                    val = 1
                    my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORTABSTOP, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Any stored number other than 0 or 1 falls back to the default. A stored 2 or -5
            ' gives 1 here, so the tab flag is true. The -1 case was already handled above.
            If val < 0 OrElse val > 1 Then
                val = 1
            End If
            Export_UseSeparatorTabstop = CBool(val)
            strVal = my_reg.GetValue(My.usedStrings.Strings.EXPORT_USESEPARATORSEMICOLON, CInt(-1)).ToString
            val = Convert.ToInt32(strVal)
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORSEMICOLON, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Same check as for tab, but the fallback is 0. A stored 2 for semicolon loads as
            ' false.
            If val < 0 OrElse val > 1 Then
                val = 0
            End If
            Export_UseSeparatorSemicolon = CBool(val)

            strVal = my_reg.GetValue(My.usedStrings.Strings.EXPORT_USESEPARATORCOMMA, CInt(-1)).ToString
            val = Convert.ToInt32(strVal)
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORCOMMA, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            If val < 0 OrElse val > 1 Then
                val = 0
            End If
            Export_UseSeparatorComma = CBool(val)

            strVal = my_reg.GetValue(My.usedStrings.Strings.EXPORT_USESEPARATORSPACE, CInt(-1)).ToString
            val = Convert.ToInt32(strVal)
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORSPACE, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            If val < 0 OrElse val > 1 Then
                val = 0
            End If
            Export_UseSeparatorSpace = CBool(val)


            strVal = my_reg.GetValue(My.usedStrings.Strings.EXPORT_USESEPARATOROTHERS, CInt(-1)).ToString
            val = Convert.ToInt32(strVal)
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATOROTHERS, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            If val < 0 OrElse val > 1 Then
                val = 0
            End If
            Export_UseSeparatorOthers = CBool(val)


            ' The "others" separator text defaults to empty. Writing it back only makes sure the
            ' value now exists in the key.
            strVal = my_reg.GetValue(My.usedStrings.Strings.EXPORT_SEPARATOROTHERS, "").ToString
            If strVal = "" Then
                Try
                    strVal = ""
                    my_reg.SetValue(My.usedStrings.Strings.EXPORT_SEPARATOROTHERS, strVal, RegistryValueKind.String)
                Catch
                End Try
            End If
            Export_TextOthers = strVal


            ' Unlike the separator flags, this is cast straight from the stored object with CInt.
            ' A missing value becomes 60. No range check follows, so 0 or a negative number is
            ' kept as stored.
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.TIME_OUT, CInt(-1)))
            If val = -1 Then
                Try
                    val = 60
                    ' This call passes no value kind, unlike the others. The registry API picks
                    ' the kind from the Integer value.
                    my_reg.SetValue(My.usedStrings.Strings.TIME_OUT, val)
                Catch
                End Try
            End If
            TimeOutVal = val
            ' The flags from here on are not clamped. CBool turns any non-zero number into true,
            ' so a stored 5 loads as true and WriteSettings saves it back as 1.
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.ONLY_LOADING_TIME, CInt(-1)))
            If val = -1 Then
                Try
                    val = 1
                    my_reg.SetValue(My.usedStrings.Strings.ONLY_LOADING_TIME, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            OnlyLoadingTimes = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.CHECK_ALLCONFIGS, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.CHECK_ALLCONFIGS, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            CheckAllConfigs = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.REBUILD, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.REBUILD, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            Rebuild = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.SAVE_DOC, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.SAVE_DOC, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            SaveDoc = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.ADVANCED_BODYCHECKING, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.ADVANCED_BODYCHECKING, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            AdvancedBodyChecking = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.DOC_HISTORY, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.DOC_HISTORY, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            DocHistory = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.FEATURE_HISTORY, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.FEATURE_HISTORY, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            FeatureHistory = CBool(val)
            ' The default write-back stores -1 again, which is the same as the missing marker. A
            ' stored -1 goes through this branch on every load, and the result does not change.
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.SWX_VERSIONINDEX, CInt(-1)))
            If val = -1 Then
                Try
                    val = -1
                    my_reg.SetValue(My.usedStrings.Strings.SWX_VERSIONINDEX, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            SWXVersionIndex = val
            ' Parts are the one file-type flag here that defaults to on. Library features,
            ' assemblies and drawings default to off.
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.USEBODYPARTS, CInt(-1)))
            If val = -1 Then
                Try
                    val = 1
                    my_reg.SetValue(My.usedStrings.Strings.USEBODYPARTS, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            UseParts = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.USELIBFEATURES, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.USELIBFEATURES, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            UseLibFeatures = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.USEASSEMBLIES, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.USEASSEMBLIES, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            UseAssemblies = CBool(val)
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.USEDRAWING, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.USEDRAWING, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            UseDrawing = CBool(val)

            val = CInt(my_reg.GetValue(My.usedStrings.Strings.RECURSIVESEARCH, CInt(-1)))
            If val = -1 Then
                Try
                    val = 0
                    my_reg.SetValue(My.usedStrings.Strings.RECURSIVESEARCH, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            RecursiveSearch = CBool(val)
            ' A missing value becomes 20 and is written back. The range check that follows also
            ' covers values that were stored explicitly.
            val = CInt(my_reg.GetValue(My.usedStrings.Strings.RESTARTSW, CInt(-1)))
            If val = -1 Then
                Try
                    val = 20
                    my_reg.SetValue(My.usedStrings.Strings.RESTARTSW, val, RegistryValueKind.DWord)
                Catch
                End Try
            End If
            ' Values below 1 or above 1000 (the settings dialog's range) become 20 in memory only.
            ' The stored value stays until WriteSettings saves the clamped one. Example: a stored 0
            ' or 1500 loads as 20.
            If val < 1 Or val > 1000 Then
                val = 20
            End If
            RestartSWCounter = val
            ' The list is emptied before loading, so entries left from an earlier load or added by
            ' the caller are dropped even if the registry read then fails.
            file_list.Clear()
            ' The value is expected to be a multi-string. A missing value yields the placeholder
            ' array holding one empty string, and a value of another type makes DirectCast throw
            ' into the outer Catch.
            file_list.AddRange(DirectCast(my_reg.GetValue(My.usedStrings.Strings.FILE_LIST, New String() {""}), String()))
            ' Removes the placeholder. A missing value, or a stored list holding one empty entry,
            ' ends up as an empty list, while any other stored list is kept as read.
            If file_list.Count = 1 AndAlso String.IsNullOrEmpty(file_list(0)) Then

                file_list.Clear()
            End If
        Catch
        Finally
            ' Closes the key whether loading succeeded or failed. It is skipped only when the key
            ' was never opened.
            If my_reg IsNot Nothing Then
                my_reg.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the in-memory settings to the same key that ReadSettings uses, turning each flag into
    ''' a DWord of 1 or 0. A key that cannot be opened makes the method do nothing.
    ''' </summary>
    Public Sub WriteSettings()
        ' CreateSubKey is outside any Try, so an exception here reaches the caller. A Nothing
        ' result skips every write.
        Dim my_reg As Microsoft.Win32.RegistryKey = Registry.CurrentUser.CreateSubKey(My.usedStrings.Strings._STR_REG_KEY)
        Dim val As Integer = -1
        If my_reg IsNot Nothing Then
            ' Each value is written in its own Try with an empty Catch. A failed write is ignored,
            ' and the values after it are still written.
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXCELTEMPLATEPATH, exportExcelTemplateFile_, RegistryValueKind.String)
            Catch
            End Try
            Try
                my_reg.SetValue(My.usedStrings.Strings.HTMLTEMPLATEPATH, exportHtmlTemplateFile_, RegistryValueKind.String)
            Catch
            End Try
            ' True becomes 1 and false becomes 0, which are the only values ReadSettings accepts
            ' for the separator flags without falling back.
            val = If(exportUseSeparatorTabstop, 1, 0)
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORTABSTOP, val, RegistryValueKind.DWord)
            Catch
            End Try
            val = If(exportUseSeparatorSemicolon, 1, 0)
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORSEMICOLON, val, RegistryValueKind.DWord)
            Catch
            End Try
            val = If(exportUseSeparatorComma, 1, 0)
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORCOMMA, val, RegistryValueKind.DWord)
            Catch
            End Try
            val = If(exportUseSeparatorSpace, 1, 0)
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATORSPACE, val, RegistryValueKind.DWord)
            Catch
            End Try
            val = If(exportUseSeparatorOthers, 1, 0)
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXPORT_USESEPARATOROTHERS, val, RegistryValueKind.DWord)
            Catch
            End Try
            ' An empty text is written as is. On the next load it is read back as empty and
            ' written again.
            Try
                my_reg.SetValue(My.usedStrings.Strings.EXPORT_SEPARATOROTHERS, exportTextOthers, RegistryValueKind.String)
            Catch
            End Try
            ' Same 1 or 0 encoding as the separator flags. ReadSettings reads these back with
            ' CBool.
            Try
                If OnlyLoadingTimes = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.ONLY_LOADING_TIME, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If CheckAllConfigs = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.CHECK_ALLCONFIGS, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If Rebuild = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.REBUILD, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If SaveDoc = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.SAVE_DOC, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If AdvancedBodyChecking = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.ADVANCED_BODYCHECKING, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If DocHistory = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.DOC_HISTORY, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If FeatureHistory = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.FEATURE_HISTORY, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                ' Written as the raw integer, including -1, with no conversion or check.
                my_reg.SetValue(My.usedStrings.Strings.SWX_VERSIONINDEX, SWXVersionIndex, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If UseParts = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.USEBODYPARTS, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If UseLibFeatures = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.USELIBFEATURES, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If UseAssemblies = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.USEASSEMBLIES, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If UseDrawing = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.USEDRAWING, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                If RecursiveSearch = True Then
                    val = 1
                Else
                    val = 0
                End If
                my_reg.SetValue(My.usedStrings.Strings.RECURSIVESEARCH, val, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                ' The counter is saved as it stands. ReadSettings replaces anything outside 1 to
                ' 1000 with 20 on the next load.
                my_reg.SetValue(My.usedStrings.Strings.RESTARTSW, RestartSWCounter, RegistryValueKind.DWord)
            Catch
            End Try
            Try
                ' An empty list is written as an empty multi-string array. ReadSettings then reads
                ' an empty array and leaves file_list empty.
                my_reg.SetValue(My.usedStrings.Strings.FILE_LIST, file_list.ToArray(), RegistryValueKind.MultiString)
            Catch
            End Try

            ' Close runs only when every step before it returned. The per-value Try blocks make
            ' sure a failed write does not skip it.
            my_reg.Close()
        End If
    End Sub
End Class
End Namespace
