Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports PWInspect.DraveTra.PWInspect
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Connects the add-in to the stand-in application as SwHost does, with its data folder (the
''' general tolerance tables) and options in a folder of the test.
''' </summary>
Public Class Host
    Implements IDisposable

    Public Const OptionsKey As String = "Software\DraveTra\SolidWorks\PWInspect"
    Public Const ModelOptionsKey As String = "Software\DraveTra\SolidWorks\PWInspectModel"
    Public Const DataPathKey As String = "HKEY_CURRENT_USER\Software\DraveTra\DataPath"
    Public ReadOnly App As New SwApplication()
    Public ReadOnly Addin As New SwAddin()
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PWInspect.Tests", Guid.NewGuid().ToString("N"))
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private dialogAction As Action(Of Form)
    Private ReadOnly savedDataPath As Object = Registry.GetValue(DataPathKey, "data", Nothing)

    ''' <summary>Options as GetReg writes them by default; the licence server at 127.0.0.1 (it refuses).</summary>
    ''' <param name="ownTable">the file name of an own table in the data folder, beside the ISO tables</param>
    ''' <param name="ownLines">its lines</param>
    Public Sub New(Optional ownTable As String = Nothing, Optional ownLines As String() = Nothing)
        Directory.CreateDirectory(Folder)
        Registry.SetValue("HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1")
        Registry.CurrentUser.DeleteSubKeyTree(OptionsKey, False)
        Registry.CurrentUser.DeleteSubKeyTree(ModelOptionsKey, False)
        Registry.SetValue(DataPathKey, "data", Folder)
        For Each table In {"DIM", "RAD", "ANG"}
            File.WriteAllLines(Path.Combine(Folder, "ISO2768" & table & "(f,m,c,v).txt"),
                               {"#Desc ISO 2768-1 " & table, "f" & ChrW(&H2002) & "m", "0.5 30: 0.1" & ChrW(&H2002) & "0.2", ">30 400: 0.2" & ChrW(&H2002) & "0.5"})
        Next
        If ownTable IsNot Nothing Then File.WriteAllLines(Path.Combine(Folder, ownTable), ownLines)
        AddHandler timer.Tick, AddressOf AnswerDialogs
        timer.Start()
        Assert.True(Addin.ConnectToSW(App, 1))
    End Sub

    ''' <summary>Modal dialogs are handed to the given action (default: OK, as SwHost --ok); the progress window is left to its work, as SwHost leaves it.</summary>
    Public Sub OnDialog(action As Action(Of Form))
        dialogAction = action
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not TypeOf f Is DraveTraLibrary.FormProgress).ToList()
            If dialogAction IsNot Nothing Then
                dialogAction(form)
            ElseIf form.AcceptButton IsNot Nothing Then
                form.AcceptButton.PerformClick()
            Else
                form.Close()
            End If
        Next
    End Sub

    ''' <summary>Writes the document and opens it as the active document.</summary>
    Public Function Open(document As DocumentData, Optional extension As String = ".slddrw") As SwDocument
        Dim file As String = Path.Combine(Folder, "Document" & App.Documents.Count & extension)
        Using stream = IO.File.Create(file)
            Dim serializer As New XmlSerializer(GetType(DocumentData))
            serializer.Serialize(stream, document)
        End Using
        Return CType(App.OpenDoc6(file, document.Type, 0, "", 0, 0), SwDocument)
    End Function

    ''' <summary>A drawing with one view holding a toleranced dimension.</summary>
    Public Shared Function Drawing() As DocumentData
        Dim sheet As New SheetData With {.Name = "Sheet1"}
        Dim view As New ViewData With {.Name = "Drawing View1"}
        view.Dimensions.Add(New DimensionData With {.Name = "D1@Sketch1", .Value = 0.025, .ToleranceType = 2, .ToleranceMin = -0.1, .ToleranceMax = 0.1})
        sheet.Views.Add(view)
        Dim document As New DocumentData With {.Type = 3, .ActiveSheet = "Sheet1"}
        document.Sheets.Add(sheet)
        Return document
    End Function

    ''' <summary>A part without annotations.</summary>
    Public Shared Function Part() As DocumentData
        Return New DocumentData With {.Type = 1}
    End Function

    ''' <summary>The option's value as stored under the drawing options.</summary>
    Public Shared Function Stored(subKey As String, name As String) As Object
        Return Registry.GetValue("HKEY_CURRENT_USER\" & OptionsKey & "\" & subKey, name, Nothing)
    End Function

    ''' <summary>The controls of a form, also those inside panels.</summary>
    Public Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        Addin.DisconnectFromSW()
        Registry.CurrentUser.DeleteSubKeyTree(OptionsKey, False)
        Registry.CurrentUser.DeleteSubKeyTree(ModelOptionsKey, False)
        If savedDataPath Is Nothing Then
            Using key = Registry.CurrentUser.OpenSubKey("Software\DraveTra\DataPath", True)
                key?.DeleteValue("data", False)
            End Using
        Else
            Registry.SetValue(DataPathKey, "data", savedDataPath)
        End If
        Directory.Delete(Folder, True)
    End Sub
End Class
