Imports System.Windows.Forms
Imports AlsaFen.PlusPaketV2
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' The PlusPaketV2 tools, which nothing in the add-in opens, tried through their main.
''' </summary>
<Collection("registry")>
Public Class PlusPaket

    Private Shared ReadOnly NoFiles As String(,) = New String(-1, 1) {}

    <Fact>
    Public Sub SaveAndOpenCopySavesTheModelUnderANewNameAndOpensTheCopy()
        Using host As New Host(NoFiles)
            Dim part = host.Open("Bracket.sldprt", 1)
            Assert.Equal(0, New Class_SaveAndOpenCopy().main(host.App, host.Pane))
            host.OnDialog(Sub(form) Host.Invoke(form, "button1_Click", form, EventArgs.Empty))
            host.Pane.RunningMacro.ShowDialog()
            Dim copy As String = Path.Combine(host.Folder, "Bracket_copy.sldprt")
            Assert.True(File.Exists(copy))
            Assert.Equal({copy}, host.App.Documents.Select(Function(d) d.GetPathName()))
        End Using
    End Sub

    <Fact>
    Public Sub Configs2SingleFileWritesOneFilePerConfiguration()
        Using host As New Host(NoFiles)
            Dim part = host.Open("Box.sldprt", 1)
            part.Data.Configurations.AddRange({New ConfigurationData With {.Name = "Short"}, New ConfigurationData With {.Name = "Long"}})
            part.Data.ActiveConfiguration = "Short"
            host.OnDialog(Sub(form) Host.Invoke(form, "Button1_Click", form, EventArgs.Empty))
            Assert.Equal(0, New Class_Configs2SingleFile().main(host.App, host.Pane))
            Assert.Equal({"Short", "Long"}, {"Short", "Long"}.Where(Function(c) File.Exists(Path.Combine(host.Folder, "Box_" & c & ".sldprt"))))
            Assert.Contains("2 part files for configurations have been created.", host.App.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CompSichtbarUnsichtbarTogglesTheVisibilityOfTheComponents()
        Using host As New Host(NoFiles)
            Dim data As New DocumentData With {.Type = 2, .ActiveConfiguration = "Default"}
            data.Configurations.Add(New ConfigurationData With {.Name = "Default"})
            data.Components.Add(New ComponentData With {.Name = "Plate-1"})
            data.Components.Add(New ComponentData With {.Name = "Bolt-1", .Hidden = True})
            Dim assembly = host.Open("Frame.sldasm", data)
            Assert.Equal(0, New Class_CompSichtbarUnsichtbar().main(host.App, host.Pane))
            host.OnDialog(Sub(form) Host.Invoke(form, "button1_Click", form, EventArgs.Empty))
            host.Pane.RunningMacro.ShowDialog()
            Assert.Equal({True, False}, assembly.Data.Components.Select(Function(c) c.Hidden))
        End Using
    End Sub
End Class
