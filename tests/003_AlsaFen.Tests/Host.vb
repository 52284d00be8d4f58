Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, with a data folder and a work
''' folder the test writes; the licence server at 127.0.0.1 refuses, so the add-in runs unlicensed.
''' </summary>
Public Class Host
    Implements IDisposable

    Private Const DataPathKey As String = "Software\DraveTra\DataPath"
    Private Const SettingsKey As String = "Software\DraveTra\PTMacros"
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "AlsaFen.Tests", Guid.NewGuid().ToString("N"))
    Public ReadOnly DataFolder As String = Path.Combine(Folder, "data")
    Public ReadOnly WorkFolder As String = Path.Combine(Folder, "work")
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private dialogAction As Action(Of Form)
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly savedDataPath As Object = Registry.GetValue("HKEY_CURRENT_USER\" & DataPathKey, "PTMacros", Nothing)
    Private ReadOnly savedRunAtEvents As Object = Registry.GetValue("HKEY_CURRENT_USER\" & SettingsKey, "RunAtEvents", Nothing)

    ''' <summary>A work folder "Makros" holding the given files (name, content), with the entries
    ''' (CFile elements as the settings file keeps them) configured; events on.</summary>
    Public Sub New(files As String(,), Optional entries As String = "")
        Directory.CreateDirectory(DataFolder)
        Directory.CreateDirectory(WorkFolder)
        For i As Integer = 0 To files.GetLength(0) - 1
            Dim file As String = Path.Combine(WorkFolder, files(i, 0))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, files(i, 1))
        Next
        IO.File.WriteAllText(SettingsFile,
            "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf &
            "<AlsaFenSettings><Folder Name=""Makros"" Path=""" & WorkFolder & """ UseSubDirectory=""1"" Active=""1""><ChildNodes>" &
            entries.Replace("{work}", WorkFolder) &
            "</ChildNodes><HiddenDirectories><ArrayElement>alt;</ArrayElement></HiddenDirectories></Folder></AlsaFenSettings>")
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        Registry.SetValue("HKEY_CURRENT_USER\" & DataPathKey, "PTMacros", DataFolder)
        Registry.SetValue("HKEY_CURRENT_USER\" & SettingsKey, "RunAtEvents", True)
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    Public ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(DataFolder, "AlsaFenSettings.xml")
        End Get
    End Property

    Public ReadOnly Property Pane As Form1
        Get
            Return Addin.TaskPanWinformControl
        End Get
    End Property

    ''' <summary>Modal dialogs go to the action (default: closed, as with the window's close box),
    ''' once each, posted to the dialog so that a dialog it opens gets its turn too; a dialog the
    ''' action leaves open is closed.</summary>
    Public Sub OnDialog(action As Action(Of Form))
        dialogAction = action
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            If Not answered.Add(form) Then Continue For
            Dim action = If(dialogAction, Sub(f As Form) f.Close())
            form.BeginInvoke(Sub()
                                 action(form)
                                 If Not form.IsDisposed AndAlso form.Visible Then form.Close()
                             End Sub)
        Next
    End Sub

    ''' <summary>Clicks a cell of the pane's grid through the pane's own handler.</summary>
    Public Sub ClickCell(column As Integer, fileName As String)
        Invoke(Pane, "dgv_work_CellContentClick", Pane.dgv_work, New DataGridViewCellEventArgs(column, Row(fileName).Index))
    End Sub

    ''' <summary>The grid's row of a file of the work folder (by name without extension).</summary>
    Public Function Row(fileName As String) As DataGridViewRow
        Return Pane.dgv_work.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(Form1.ID_CELL_PATH).Value) = Path.Combine(WorkFolder, fileName))
    End Function

    ''' <summary>Calls a form's private event handler, as its control would.</summary>
    Public Shared Sub Invoke(target As Object, handler As String, ParamArray args As Object())
        target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Sub

    ''' <summary>Answers the demo form once its countdown has run (sped up to milliseconds).</summary>
    Public Shared Sub WaitOutDemo(form As Form)
        Dim demo = TryCast(form, DemoForm)
        If demo Is Nothing Then Return
        demo.time.Interval = 1
        While Not demo.Button1.Enabled
            Application.DoEvents()
        End While
        demo.Button1.PerformClick()
    End Sub

    Public Function Open(name As String, type As Integer) As SwDocument
        Return Open(name, New DocumentData With {.Type = type})
    End Function

    ''' <summary>Writes the document into the test's folder and opens it.</summary>
    Public Function Open(name As String, document As DocumentData) As SwDocument
        Dim file As String = Path.Combine(Folder, name)
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        Return CType(App.OpenDoc6(file, document.Type, 0, "", 0, 0), SwDocument)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        Addin.DisconnectFromSW()
        Restore(DataPathKey, "PTMacros", savedDataPath)
        Restore(SettingsKey, "RunAtEvents", savedRunAtEvents)
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Sub Restore(key As String, name As String, value As Object)
        If value IsNot Nothing Then
            Registry.SetValue("HKEY_CURRENT_USER\" & key, name, value)
        Else
            Using regKey = Registry.CurrentUser.OpenSubKey(key, True)
                If regKey IsNot Nothing Then regKey.DeleteValue(name, False)
            End Using
        End If
    End Sub
End Class
