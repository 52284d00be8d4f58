Imports System.Xml.Serialization
Imports BelleTro.BelleTro
Imports SolidWorks.Interop.Impl.Data

' The forms share the registry settings and the open-form list: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's main form as My.MyApplication does (its Load runs OnFormLoad), behind
''' the licence check: the licence server is asked at 127.0.0.1 and refuses. The installed release
''' is registered as SwHost --register does. Modal message boxes are answered with their first
''' button and their texts kept; the progress dialog closes by itself.
''' </summary>
Public Class Program
    Implements IDisposable

    Public Const SettingsKey As String = "Software\DraveTra\BelleTro"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "BelleTro.Tests", Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    Public Form As formMain
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Public DialogAction As Func(Of Form, Boolean)

    Public Sub New(Optional settings As Dictionary(Of String, Object) = Nothing)
        Directory.CreateDirectory(Folder)
        ' Left as it is where it already points at this machine (another test's licence server).
        If Not CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "")).StartsWith("127.0.0.1") Then
            Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        End If
        Using key = Registry.ClassesRoot.CreateSubKey("SldWorks.Application.31\CLSID")
            key.SetValue("", GetType(SolidWorks.Interop.Impl.SwApplication).GUID.ToString("B"))
        End Using
        Using key = Registry.CurrentUser.CreateSubKey(SettingsKey)
            For Each name In key.GetValueNames()
                key.DeleteValue(name)
            Next
            For Each setting In If(settings, New Dictionary(Of String, Object))
                key.SetValue(setting.Key, setting.Value)
            Next
        End Using
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        Form = New formMain()
        Form.Show()
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not TypeOf f Is DraveTraLibrary.FormProgress).ToList()
            If DialogAction IsNot Nothing AndAlso DialogAction(dialog) Then Continue For
            Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Messages.Add(dialog.Text & ": " & If(text IsNot Nothing, CStr(text.GetValue(dialog)), ""))
            Dim first = dialog.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left).FirstOrDefault()
            If first IsNot Nothing Then first.PerformClick() Else dialog.Close()
        Next
    End Sub

    ''' <summary>Calls a handler or routine of the form by name.</summary>
    Public Function Invoke(name As String, ParamArray args() As Object) As Object
        Return GetType(formMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Form, args)
    End Function

    Public Function Field(Of T)(name As String) As T
        Return CType(GetType(formMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), T)
    End Function

    ''' <summary>A control and all controls inside it, e.g. of a file dialog.</summary>
    Public Shared Function Walk(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Walk(x)))
    End Function

    ''' <summary>Writes a document of the stand-in under the folder.</summary>
    Public Function Write(name As String, document As DocumentData) As String
        Dim file As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        Return file
    End Function

    ''' <summary>A part with two configurations (the first with a rebuild error 19 on its
    ''' extrusion), a history of two releases, one solid body and its mass properties.</summary>
    Public Shared Function Part() As DocumentData
        Dim document As New DocumentData With {.Type = 1, .ActiveConfiguration = "Default", .TessellationQuality = 3}
        Dim main As New ConfigurationData With {.Name = "Default"}
        main.WhatsWrong.Add(New WhatsWrongData With {.Feature = "Boss-Extrude1", .Code = 19})
        document.Configurations.Add(main)
        document.Configurations.Add(New ConfigurationData With {.Name = "Long"})
        document.Features.Add(New FeatureData With {.Name = "Origin", .Type = "OriginProfileFeature"})
        document.Features.Add(New FeatureData With {.Name = "Front Plane", .Type = "Reference"})
        document.Features.Add(New FeatureData With {.Name = "Boss-Extrude1", .Type = "Extrusion", .CreatedBy = "designer", .Created = "2022-03-01", .CreatedVersion = 30, .Modified = "2023-05-02", .ModifiedVersion = 31})
        document.Bodies.Add(New BodyData With {.Faces = 6})
        document.MassProperties = New MassPropertiesData With {.Mass = 0.785, .Volume = 0.0001, .Area = 0.014}
        document.SummaryInfo.AddRange({"Bracket", "", "A. Author", "", "", "S. Saver", "", "", "2022-03-01", "2023-05-02"})
        document.VersionHistory.AddRange({"15000&1Build", "16000&2,3Build"})
        Return document
    End Function

    ''' <summary>Gives a result grid the rows in a table under the grid's own column names.</summary>
    Public Sub Feed(grid As DataGridView, ParamArray rows As Object()())
        Dim table As New DataTable
        For Each column As DataGridViewColumn In grid.Columns
            table.Columns.Add(column.DataPropertyName)
        Next
        For Each row In rows
            table.Rows.Add(row)
        Next
        grid.DataSource = table
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        Form.Dispose()
        Directory.Delete(Folder, True)
    End Sub
End Class
