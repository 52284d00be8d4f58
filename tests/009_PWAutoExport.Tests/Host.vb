Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports PWAutoExport.DraveTra.PWAutoExport
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, on documents the tests write;
''' unlicensed, so the demo dialog is answered after its countdown (run at 1 ms a tick).
''' </summary>
Public Class Host
    Implements IDisposable

    Public Const OptionsKey As String = "SOFTWARE\DraveTra\PWTools\PWAutoExport"
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PWAutoExport.Tests", Guid.NewGuid().ToString("N"))
    Public ReadOnly Dialogs As New List(Of String)
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly hadOptions As Boolean
    Private ReadOnly culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>A user's locale (the dialogs read its language from the culture's name).</summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Directory.CreateDirectory(Folder)
        Using key = Registry.CurrentUser.OpenSubKey(OptionsKey)
            hadOptions = key IsNot Nothing
        End Using
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Dim demo = TryCast(form, DemoForm)
            If demo Is Nothing Then
                Dialogs.Add(form.GetType().Name)
                form.Close()
            ElseIf demo.Button1.Enabled Then
                Dialogs.Add("DemoForm")
                demo.Button1.PerformClick()
            Else
                demo.time.Interval = 1
            End If
        Next
    End Sub

    ''' <summary>Writes a document (type 1 part, 2 assembly, 3 drawing) and opens it.</summary>
    Public Function Open(name As String, document As DocumentData) As SwDocument
        Dim file As String = Write(name, document)
        Return CType(App.OpenDoc6(file, document.Type, 0, "", 0, 0), SwDocument)
    End Function

    Public Function Write(name As String, document As DocumentData) As String
        Dim file As String = Path.Combine(Folder, name)
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        Return file
    End Function

    ''' <summary>A part with the configurations named.</summary>
    Public Shared Function Part(ParamArray configurations As String()) As DocumentData
        Dim document As New DocumentData With {.Type = 1, .ActiveConfiguration = configurations(0)}
        document.Configurations.AddRange(configurations.Select(Function(c) New ConfigurationData With {.Name = c}))
        Return document
    End Function

    ''' <summary>A drawing with the sheets named, the first one active.</summary>
    Public Shared Function Drawing(ParamArray sheets As String()) As DocumentData
        Dim document As New DocumentData With {.Type = 3, .ActiveSheet = sheets(0)}
        document.Sheets.AddRange(sheets.Select(Function(s) New SheetData With {.Name = s}))
        Return document
    End Function

    ''' <summary>The files the export wrote into the folder, by name, with their text.</summary>
    Public Function Exports(folder As String) As Dictionary(Of String, String)
        Return Directory.GetFiles(folder).ToDictionary(Function(f) Path.GetFileName(f), Function(f) IO.File.ReadAllText(f))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        Addin.DisconnectFromSW()
        If Not hadOptions Then Registry.CurrentUser.DeleteSubKeyTree(OptionsKey, False)
        Directory.Delete(Folder, True)
        Threading.Thread.CurrentThread.CurrentCulture = culture
    End Sub
End Class
