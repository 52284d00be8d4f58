Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, on documents the tests write.
''' </summary>
Public Class Host
    Implements IDisposable

    ''' <summary>
    ''' SettingsKey is relative to HKEY_CURRENT_USER for Registry.CurrentUser calls. Settings is the
    ''' full hive path that Registry.SetValue and Registry.GetValue need.
    ''' </summary>
    Public Const SettingsKey As String = "Software\DraveTra\PWCoordTool\General"
    Public Const Settings As String = "HKEY_CURRENT_USER\" & SettingsKey
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    ''' <summary>
    ''' Each Host gets its own folder under the temp path, named by a GUID in N format (32 hex
    ''' digits, no hyphens). Dispose deletes the folder with all its contents.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PWCoordTool.Tests", Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread through the message loop. It therefore also
    ''' fires while a modal dialog runs its own loop, and it can answer that dialog every 100 ms.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private dialogAction As Action(Of Form)
    ''' <summary>The texts of the message boxes answered by default.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    ''' <summary>
    ''' Field initialisers run before the constructor body, so the user's settings are captured
    ''' before the constructor deletes the key.
    ''' </summary>
    Private ReadOnly savedSettings As Dictionary(Of String, Object) = ReadSettings()

    ''' <summary>Options as given (value name = hidden-string placeholder); the licence server at 127.0.0.1 (it refuses).</summary>
    Public Sub New(ParamArray options As Object())
        Directory.CreateDirectory(Folder)
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        ' With False, a missing key raises no error. Each test therefore starts with only the
        ' options it passes.
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        ' Options must come as name/value pairs, so the count must be even, because options(i + 1)
        ' is read for every name.
        For i As Integer = 0 To options.Length - 1 Step 2
            Registry.SetValue(Settings, CStr(options(i)), options(i + 1))
        Next
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        ' Every test fails at once if the add-in does not connect.
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    ''' <summary>Modal dialogs are handed to the given action (default: OK, as SwHost --ok).</summary>
    Public Sub OnDialog(action As Action(Of Form))
        dialogAction = action
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' ToList takes a snapshot, because closing a form changes Application.OpenForms during the
        ' loop. Only modal forms are handled.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            ' Once an action is set, it receives every modal form, message boxes included.
            ' OnDialog(Nothing) brings back the default answers.
            If dialogAction IsNot Nothing Then
                dialogAction(form)
            ElseIf form.GetType().Name = "MessageBoxForm" Then
                ' The text of a message box is recorded by joining all its private instance string
                ' fields with a vertical bar. The box is then closed.
                Dialogs.Add(String.Join("|", form.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(form)))))
                form.Close()
            ElseIf form.AcceptButton IsNot Nothing Then
                form.AcceptButton.PerformClick()
            Else
                form.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The document is serialised as XML into Folder, overwriting any file of that name. It is then
    ''' opened with its own Type as the document type.
    ''' </summary>
    Public Function Open(document As DocumentData, Optional name As String = "Part.sldprt") As SwDocument
        Dim file As String = Path.Combine(Folder, name)
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        Return CType(App.OpenDoc6(file, document.Type, 0, "", 0, 0), SwDocument)
    End Function

    ''' <summary>The user's options, put back after the test.</summary>
    Private Shared Function ReadSettings() As Dictionary(Of String, Object)
        Using key = Registry.CurrentUser.OpenSubKey(SettingsKey)
            If key Is Nothing Then Return New Dictionary(Of String, Object)
            Return key.GetValueNames().ToDictionary(Function(name) name, Function(name) key.GetValue(name))
        End Using
    End Function

    ''' <summary>
    ''' The timer is stopped first so that no dialog is answered during teardown. The settings key
    ''' is then emptied and refilled with the values saved at construction, and the folder is
    ''' removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        Addin.DisconnectFromSW()
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        For Each pair In savedSettings
            Registry.SetValue(Settings, pair.Key, pair.Value)
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class
