Imports SolidWorks.Interop.Impl.Data

''' <summary>The add-in's jobs, through its own command callbacks and page handlers.</summary>
Public Class Jobs
    <Fact>
    Public Sub MainCommandOnAPartMakesItsDrawing()
        Using host As New Host()
            host.Open("Bracket.sldprt", Host.Part("Default"))
            host.Addin.ShowPMP()
            Dim drawing = Host.Read(Path.Combine(host.Folder, "out", "Bracket.slddrw"))
            Dim sheet = drawing.Sheets.Single()
            Assert.Equal("EDrawing1", sheet.Name)
            Assert.Equal(Path.Combine(host.Folder, "formats", "3.slddrt"), sheet.Template)
            Assert.Equal(3, sheet.Views.Count)
            Assert.All(sheet.Views, Sub(v) Assert.EndsWith("Bracket.sldprt", v.ReferencedDocument))
            Assert.Contains(host.App.Messages, Function(m) m.StartsWith("Doc created successfully"))
        End Using
    End Sub
End Class
