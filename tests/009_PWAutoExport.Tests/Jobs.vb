Imports PWAutoExport.DraveTra.PWAutoExport
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Each job of the add-in through its command callbacks and handlers, on the stand-in
''' application, unlicensed (the licence server at 127.0.0.1 refuses; the demo dialog is answered).
''' </summary>
<Collection("registry")>
Public Class Jobs
    Private Const Pdf As String = "Adobe PDF .pdf"
    Private Const NameAndConfiguration As String = "$PRP:""SW-File Name""_$PRP:""SW-Configuration Name"""

    ''' <summary>Part profile: one format into one folder, named by the definition.</summary>
    Private Shared Sub ExportPartsAs(host As Host, format As String, folder As String, allConfigurations As Boolean)
        Dim options = host.Addin.GetOptions
        options.PartActive = True
        options.part_extarr = New List(Of String) From {format}
        options.part_pathes_arr = New List(Of String) From {format, folder}
        options.PartExportFileDefArr = New List(Of String) From {format, NameAndConfiguration}
        options.part_allconfigs_arr = New List(Of String) From {format, allConfigurations.ToString()}
    End Sub

    <Fact>
    Public Sub ExportNowWritesEachConfigurationOfThePart()
        Using host As New Host()
            Dim out = Directory.CreateDirectory(Path.Combine(host.Folder, "out")).FullName
            ExportPartsAs(host, Pdf, out, True)
            host.Open("Bracket.sldprt", Host.Part("Default", "Welded"))
            host.Addin.ExportNow()
            Dim files = host.Exports(out)
            Assert.Equal(2, files.Count)
            Assert.Contains("configuration: Default", files.Single(Function(f) f.Key.StartsWith("Bracket_Default")).Value)
            Assert.Contains("configuration: Welded", files.Single(Function(f) f.Key.StartsWith("Bracket_Welded")).Value)
            Assert.Contains("DemoForm", host.Dialogs)
        End Using
    End Sub
End Class
