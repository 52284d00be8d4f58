Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports PWToleranceTable.DraveTra.PWToleranceTable
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, on drawings the tests write.
''' </summary>
Public Class Host
    Implements IDisposable

    ''' <summary>
    ''' The full key path is used with Registry.SetValue. Dispose deletes this key and writes back
    ''' what was saved.
    ''' </summary>
    Public Const Settings As String = "HKEY_CURRENT_USER\Software\DraveTra\PWToleranceTable\Settings\"
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    ''' <summary>
    ''' A fresh GUID per host keeps concurrent or leftover runs from sharing files. Dispose deletes
    ''' the folder recursively.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PWToleranceTable.Tests", Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A WinForms Timer ticks through the message loop, including the loop a modal dialog runs.
    ''' That lets AnswerDialogs close dialogs while the add-in's call is still blocked in
    ''' ShowDialog.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private dialogAction As Action(Of Form)
    Private ReadOnly dataFiles As New List(Of String)
    ''' <summary>
    ''' Field initialisers run before the constructor body, so the user's values are captured before
    ''' the constructor overwrites them.
    ''' </summary>
    Private ReadOnly savedSettings As Dictionary(Of String, Object) = ReadSettings()

    ''' <summary>Options as the user left them; the licence server at 127.0.0.1 (it refuses).</summary>
    Public Sub New(Optional autoOpen As Boolean = False)
        ' The folder must exist before WriteTemplate writes into it.
        Directory.CreateDirectory(Folder)
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        ' The template path points at the file just written into this host's folder.
        Registry.SetValue(Settings, "TemplatePath", WriteTemplate())
        Registry.SetValue(Settings, "Autoopen", If(autoOpen, "1", "0"))
        Registry.SetValue(Settings, "useAnchor", "0")
        Registry.SetValue(Settings, "useMicrometer", "0")
        Registry.SetValue(Settings, "ShowTableErrors", "1")
        Registry.SetValue(Settings, "AnalyseSheet", "0")
        ' The timer starts before ConnectToSW, so a dialog shown while connecting is answered too.
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        ' Connecting with cookie 1 must succeed, or the constructor fails and no test body runs.
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    ''' <summary>Modal dialogs are handed to the given action (default: OK, as SwHost --ok).</summary>
    Public Sub OnDialog(action As Action(Of Form))
        ' The action stays in force for every later dialog of this host; nothing resets it to the
        ' default.
        dialogAction = action
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' Only modal forms are handled. ToList takes a snapshot because closing forms changes
        ' OpenForms during the loop.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            ' Order: the test's action if set, else the accept button (OK), else Close, which
            ' gives the dialog a Cancel result.
            If dialogAction IsNot Nothing Then
                dialogAction(form)
            ElseIf form.AcceptButton IsNot Nothing Then
                form.AcceptButton.PerformClick()
            Else
                form.Close()
            End If
        Next
    End Sub

    Public Function Open(document As DocumentData) As SwDocument
        ' Names come from the count of open documents: the first is Drawing0.slddrw, the second
        ' Drawing1.slddrw.
        Dim file As String = Path.Combine(Folder, "Drawing" & App.Documents.Count & ".slddrw")
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        ' The serialised XML is opened back as a document of type 3, the type Drawing sets.
        Return CType(App.OpenDoc6(file, 3, 0, "", 0, 0), SwDocument)
    End Function

    ''' <summary>A drawing with one view holding a 25 mm diameter H7/g6 and a 60 mm H8/f7.</summary>
    Public Shared Function Drawing(ParamArray tables As TableData()) As DocumentData
        Dim sheet As New SheetData With {.Name = "Sheet1"}
        Dim view As New ViewData With {.Name = "Drawing View1"}
        ' Values are in metres. D1 is 25 mm diametric H7/g6 and D2 is 60 mm H8/f7; tests index and
        ' reorder this list, so the order matters.
        view.Dimensions.Add(New DimensionData With {.Name = "D1", .Value = 0.025, .DimensionType = 6, .Diametric = True, .ToleranceType = 8, .HoleFit = "H7", .ShaftFit = "g6"})
        view.Dimensions.Add(New DimensionData With {.Name = "D2", .Value = 0.06, .Precision = 1, .ToleranceType = 9, .HoleFit = "H8", .ShaftFit = "f7"})
        sheet.Views.Add(view)
        ' Drawing() gives a sheet with no table; each TableData passed adds one.
        sheet.Tables.AddRange(tables)
        Dim document As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
        document.Sheets.Add(sheet)
        Return document
    End Function

    ''' <summary>A tolerance table as the add-in names it (its hidden-string name placeholder).</summary>
    Public Shared Function Table(ParamArray cells As String()) As TableData
        Dim result As New TableData With {.Name = "#6378 old"}
        ' The cells make a single row, so Table("99", "H7") yields one row of two cells.
        result.Rows.Add(New TableRowData With {.Cells = cells.ToList()})
        Return result
    End Function

    Private Function WriteTemplate() As String
        Dim template As New TableData()
        ' Title row, caption row, then one row of placeholders. The tests skip the first two rows
        ' to reach the fit rows.
        template.Rows.Add(New TableRowData With {.Cells = {"Tolerances", "", ""}.ToList()})
        template.Rows.Add(New TableRowData With {.Cells = {"Size", "Fit", "Upper"}.ToList()})
        template.Rows.Add(New TableRowData With {.Cells = {"#6412", "#6432", "#6440"}.ToList()})
        Dim file As String = Path.Combine(Folder, "Template.sldtbt")
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(TableData))
            serializer.Serialize(stream, template)
        End Using
        Return file
    End Function

    ''' <summary>A file in the add-in's data folder, removed after the test.</summary>
    Public Sub WriteData(file As String, ParamArray lines As String())
        ' WriteAllLines overwrites any existing file. Recording the path makes Dispose delete it.
        IO.File.WriteAllLines(file, lines)
        dataFiles.Add(file)
    End Sub

    ''' <summary>The fit lists the add-in ships (Data/), in its data folder, removed after the test.</summary>
    Public Sub CopyFitLists()
        ' The fit lists are copied from the test output's Data folder into the folder the add-in's
        ' options name.
        For Each list In {"UpperIT.txt", "LowerIT.txt"}
            WriteData(Path.Combine(Addin.gettoltab.getoptions.OptDataFolder, list), IO.File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", list)))
        Next
    End Sub

    ''' <summary>The user's options, put back after the test.</summary>
    Private Shared Function ReadSettings() As Dictionary(Of String, Object)
        Using key = Registry.CurrentUser.OpenSubKey("Software\DraveTra\PWToleranceTable\Settings")
            ' With no settings key, nothing is saved, and Dispose only deletes what the test
            ' wrote.
            If key Is Nothing Then Return New Dictionary(Of String, Object)
            ' Values keep their .NET types, so SetValue in Dispose writes strings back as strings
            ' and numbers as numbers.
            Return key.GetValueNames().ToDictionary(Function(name) name, Function(name) key.GetValue(name))
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer first keeps a tick from acting on forms during teardown.
        timer.Stop()
        Addin.DisconnectFromSW()
        ' False means no exception if the key is already gone. The tree is deleted so test-written
        ' values do not survive, then the saved ones are restored.
        Registry.CurrentUser.DeleteSubKeyTree("Software\DraveTra\PWToleranceTable\Settings", False)
        For Each pair In savedSettings
            Registry.SetValue(Settings, pair.Key, pair.Value)
        Next
        dataFiles.ForEach(AddressOf IO.File.Delete)
        ' This also removes the template and every drawing Open wrote.
        Directory.Delete(Folder, True)
    End Sub
End Class
