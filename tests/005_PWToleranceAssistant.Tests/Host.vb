Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports PWToleranceAssistant
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, on parts the tests write.
''' </summary>
Public Class Host
    Implements IDisposable

    ''' <summary>
    ''' Path of the add-in's options key under HKEY_CURRENT_USER. The constructor and Dispose delete
    ''' the whole tree, so each test starts with only the values that Host and the test write.
    ''' </summary>
    Public Const Options As String = "Software\DraveTra\PWTools\PWToleranceAssistant"
    ''' <summary>
    ''' Full path with the hive name, because Registry.GetValue and Registry.SetValue need it.
    ''' Dispose opens the same key without the hive name, through Registry.CurrentUser.
    ''' </summary>
    Private Const DataPath As String = "HKEY_CURRENT_USER\Software\DraveTra\DataPath"
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    ''' <summary>
    ''' A new GUID folder for each Host, so repeated runs never share part files, logs or tables.
    ''' Dispose deletes it recursively.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PWToleranceAssistant.Tests", Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A Windows Forms timer ticks through the message loop, and a modal dialog runs its own loop.
    ''' Ticks therefore keep firing every 100 ms while ShowDialog blocks, and AnswerDialogs can end
    ''' the dialog. Without the timer, a test would hang on its first modal form.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Nothing selects the default handling in AnswerDialogs.
    ''' </summary>
    Private dialogAction As Action(Of Form)
    ''' <summary>
    ''' Read as a field initializer, before the constructor overwrites the value, so Dispose can put
    ''' back what was there. Nothing means the value did not exist.
    ''' </summary>
    Private ReadOnly savedDataPath As Object = Registry.GetValue(DataPath, "TOLERANCES", Nothing)

    ''' <summary>Options as given (group, value name, value) over the general tolerance tables of
    ''' the test; the licence server at 127.0.0.1 (it refuses).</summary>
    Public Sub New(ParamArray options As String()())
        ' Open writes its part files here.
        Directory.CreateDirectory(Folder)
        ' False: a missing key is not an error.
        Registry.CurrentUser.DeleteSubKeyTree(Host.Options, False)
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        ' The data path value points at the tables folder that WriteTables returns.
        Registry.SetValue(DataPath, "TOLERANCES", WriteTables())
        For Each table In {"LIN", "RADCHAMFER", "ANG"}
            ' The file name uses the first three letters of the table name, so "RADCHAMFER" gives
            ' "PWGeneralTolISO2768-RAD-1.xml", which matches the file WriteTables writes.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.Options & "\GENERAL TOL", "GEN TOL " & table, "PWGeneralTolISO2768-" & table.Substring(0, 3) & "-1.xml")
            ' Class value names: "GEN TOL LIN CLASS" (with a space), "GEN TOL RADCLASS" and "GEN
            ' TOL ANGCLASS". Class "1" selects the second column (f;m;c;v → m), which the tests
            ' rely on.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.Options & "\GENERAL TOL", "GEN TOL " & If(table = "LIN", "LIN ", table.Substring(0, 3)) & "CLASS", "1")
        Next
        ' Applied after the defaults above, so a test can override them, for example by setting
        ' "GEN TOL LIN" to an empty string. Each entry is {group, value name, value}.
        For Each opt In options
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.Options & "\" & opt(0), opt(1), opt(2))
        Next
        AddHandler timer.Tick, AddressOf AnswerDialogs
        ' Started before ConnectToSW, so modal forms shown while connecting are also answered.
        timer.Start()
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    ''' <summary>Modal dialogs are handed to the given action (default: OK, as SwHost --ok).</summary>
    Public Sub OnDialog(action As Action(Of Form))
        ' Replaces the handler for every modal form found from now on. Passing Nothing restores
        ' the default handling.
        dialogAction = action
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' ToList takes a snapshot, because closing a form removes it from Application.OpenForms
        ' while the loop runs. Only modal forms are touched.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            If dialogAction IsNot Nothing Then
                dialogAction(form)
            ElseIf form.AcceptButton IsNot Nothing Then
                ' Default handling works like pressing OK.
                form.AcceptButton.PerformClick()
            Else
                ' Closing a modal form without an AcceptButton ends its ShowDialog with Cancel.
                form.Close()
            End If
        Next
    End Sub

    Public Function Open(document As DocumentData) As SwDocument
        ' The count is taken before opening, so the first part is "Part0.sldprt", the name the log
        ' tests expect.
        Dim file As String = Path.Combine(Folder, "Part" & App.Documents.Count & ".sldprt")
        ' The file holds the XmlSerializer form of DocumentData rather than a real part, and its
        ' path is what OpenDoc6 receives.
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        ' Cast to SwDocument so that tests can inspect Data and switch configurations.
        Return CType(App.OpenDoc6(file, 1, 0, "", 0, 0), SwDocument)
    End Function

    ''' <summary>
    ''' A part with one configuration "Default" and a feature holding 50 mm -0.1/+0.3 (bilateral),
    ''' 20 mm ±0.2 (symmetric) and 10 mm without tolerance.
    ''' </summary>
    Public Shared Function Part() As DocumentData
        Dim feature As New FeatureData With {.Name = "Sketch1", .Type = "ProfileFeature"}
        ' Values are in metres. The middle of D1 is 0.05 + (−0.0001 + 0.0003)/2 = 0.0501, its
        ' minimum is 0.0499, and its maximum is 0.0503.
        feature.Dimensions.Add(New DimensionData With {.Name = "D1", .Value = 0.05, .ToleranceType = 2, .ToleranceMin = -0.0001, .ToleranceMax = 0.0003})
        feature.Dimensions.Add(New DimensionData With {.Name = "D2", .Value = 0.02, .ToleranceType = 4, .ToleranceMin = -0.0002, .ToleranceMax = 0.0002})
        ' D3 carries no tolerance, so only the general tolerance tables can give it limits.
        feature.Dimensions.Add(New DimensionData With {.Name = "D3", .Value = 0.01})
        Dim document As New DocumentData With {.Type = 1, .ActiveConfiguration = "Default"}
        document.Configurations.Add(New ConfigurationData With {.Name = "Default"})
        document.Features.Add(feature)
        Return document
    End Function

    ''' <summary>The general tolerance tables (classes f, m, c, v) in the data folder.</summary>
    Private Function WriteTables() As String
        ' Placed under Folder, so Dispose removes the tables together with the parts.
        Dim tables As String = Path.Combine(Folder, "Tolerances")
        Directory.CreateDirectory(tables)
        ' The lines are plain text, not XML. Lines beginning with a quote are headings, "f;m;c;v"
        ' names the columns, and each row is "range: f;m;c;v". For example, 10 mm falls in ">6
        ' <=30", whose m column is 0.2.
        File.WriteAllLines(Path.Combine(tables, "PWGeneralTolISO2768-LIN-1.xml"), {"' linear sizes", """Description ISO 2768 linear", "f;m;c;v", "0.5 3: 0.05;0.1;0.2;0", ">3 6: 0.05;0.1;0.3;0.5", ">6 <=30: 0.1;0.2;0.5;1", ">30 120: 0.15;0.3;0.8;1.5"})
        File.WriteAllLines(Path.Combine(tables, "PWGeneralTolISO2768-RAD-1.xml"), {"""Description ISO 2768 radii and chamfers", "f;m;c;v", "0.5 3: 0.2;0.2;0.4;0.4", ">3 6: 0.5;0.5;1;1", ">6 1000: 1;1;2;2"})
        ' Angles use degrees and minutes. For example, 30° falls in ">10 50", whose m column is
        ' 0.5°.
        File.WriteAllLines(Path.Combine(tables, "PWGeneralTolISO2768-ANG-1.xml"), {"""Description ISO 2768 angles", "f;m;c;v", "0 10: 1°;1°;1°30';3°", ">10 50: 0.5°;0.5°;1°;2°", ">50 1000: 0°20';0°20';0°30';1°"})
        Return tables
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first, so no tick runs against forms during teardown.
        timer.Stop()
        Addin.DisconnectFromSW()
        Registry.CurrentUser.DeleteSubKeyTree(Options, False)
        If savedDataPath Is Nothing Then
            ' The value did not exist before, so it is removed rather than written back. False
            ' ignores a missing value.
            Registry.CurrentUser.OpenSubKey("Software\DraveTra\DataPath", True).DeleteValue("TOLERANCES", False)
        Else
            Registry.SetValue(DataPath, "TOLERANCES", savedDataPath)
        End If
        ' Recursive: parts, logs and tables go with the folder.
        Directory.Delete(Folder, True)
    End Sub
End Class
