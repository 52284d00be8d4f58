Imports BelleTro.BelleTro
Imports BelleTro.Language

Public Class Jobs

    <Fact>
    Public Sub StartUpRunsUnlicensedReadsSettingsAndTheInstalledRelease()
        Using program As New Program(New Dictionary(Of String, Object) From {{"UseAssemblies", 1}, {"FileList", New String() {"/tmp/a.sldprt"}}})
            Assert.False(program.Form.IsLicensed)
            Assert.EndsWith(Translation.GetTranslationFor(Translation.sDemoVersion), program.Form.Text)
            Assert.Contains(program.Messages, Function(m) m.Contains("BelleTro"))
            Assert.Equal({"2023"}, program.Form.cbSWVersion.Items.Cast(Of String)())
            Assert.Equal("2023", program.Form.cbSWVersion.SelectedItem)
            Assert.True(program.Form.chbAssem.Checked)
            Assert.Equal({"/tmp/a.sldprt"}, program.Form.lbDataToCheck.Items.Cast(Of String)())
            Assert.Equal(60, program.Field(Of cSettings)("_settings").TimeOutVal)
        End Using
    End Sub

End Class
