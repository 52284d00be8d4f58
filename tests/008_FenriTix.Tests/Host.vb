Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports FenriTix
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, with its settings pointing at
''' a folder the test writes (drawing template, sheet formats, export folder); unlicensed.
''' </summary>
Public Class Host
    Implements IDisposable

    Public Const SettingsKey As String = "Software\DraveTra\PWTools\FenriTix"
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "FenriTix.Tests", Guid.NewGuid().ToString("N"))
    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>What the user does in a dialog (default: closes it).</summary>
    Public DialogAction As Action(Of Form) = Sub(form) form.Close()
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly savedSettings As Dictionary(Of String, Object) = ReadSettings()

    ''' <summary>Drawings of A3 with its sheet format, as .slddrw, into the export folder; other
    ''' settings as "name=value" ("name=" leaves the setting unset).</summary>
    Public Sub New(ParamArray settings As String())
        Directory.CreateDirectory(Path.Combine(Folder, "formats"))
        Directory.CreateDirectory(Path.Combine(Folder, "out"))
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        Dim template As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
        template.Sheets.Add(New SheetData With {.Name = "Sheet1"})
        Setting("PathDefaultDrawingTemplate", Write("Drawing.drwdot", template))
        IO.File.WriteAllText(Path.Combine(Folder, "formats", "3.slddrt"), "A3 sheet format")
        Setting("PathTemplateFolder", Path.Combine(Folder, "formats"))
        Setting("A3", "3.slddrt")
        Setting("PaperSize", "A3")
        Setting("PathExport", Path.Combine(Folder, "out"))
        Setting("SaveToFormat", "2")
        Setting("FileExtension", ".slddrw")
        Setting("Overwrite", "True")
        For Each pair In settings
            Dim name = pair.Split("="c)(0), value = pair.Split("="c)(1)
            If value = "" Then
                Registry.CurrentUser.OpenSubKey(SettingsKey, True).DeleteValue(name)
            Else
                Setting(name, value)
            End If
        Next
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    Public Sub Setting(name As String, value As String)
        Registry.SetValue("HKEY_CURRENT_USER\" & SettingsKey, name, value)
    End Sub

    ''' <summary>Dialogs other than the progress dialog (which closes itself) are closed.</summary>
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not TypeOf f Is DraveTraLibrary.FormProgress).ToList()
            Dialogs.Add(form.GetType().Name)
            DialogAction(form)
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

    ''' <summary>An assembly of the files named (full paths) in configuration Default, named and
    ''' listed in its design tree as SolidWorks does (Bolt-1, Bolt-2).</summary>
    Public Shared Function Assembly(ParamArray components As String()) As DocumentData
        Dim document = Part("Default")
        document.Type = 2
        For Each component In components
            Dim stem = Path.GetFileNameWithoutExtension(component)
            Dim name = stem & "-" & (document.Components.Where(Function(c) Path.GetFileNameWithoutExtension(c.Path) = stem).Count() + 1)
            document.Components.Add(New ComponentData With {.Path = component, .Configuration = "Default", .Name = name})
            document.Features.Add(New FeatureData With {.Name = name, .Type = "Reference"})
        Next
        Return document
    End Function

    ''' <summary>A document the add-in wrote.</summary>
    Public Shared Function Read(file As String) As DocumentData
        Using stream = IO.File.OpenRead(file)
            Return CType(New XmlSerializer(GetType(DocumentData)).Deserialize(stream), DocumentData)
        End Using
    End Function

    Private Shared Function ReadSettings() As Dictionary(Of String, Object)
        Using key = Registry.CurrentUser.OpenSubKey(SettingsKey)
            If key Is Nothing Then Return Nothing
            Return key.GetValueNames().ToDictionary(Function(name) name, Function(name) key.GetValue(name))
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        Addin.DisconnectFromSW()
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        If savedSettings IsNot Nothing Then
            For Each pair In savedSettings
                Registry.SetValue("HKEY_CURRENT_USER\" & SettingsKey, pair.Key, pair.Value)
            Next
        End If
        Directory.Delete(Folder, True)
    End Sub
End Class
