Imports BelleTro.BelleTro

''' <summary>
''' Each test reaches a private member of the main form or worker by reflection and checks one edge:
''' a dropped folder, a large restart count and the text for rebuild code 19.
''' </summary>
Public Class Faults

    <Fact>
    Public Sub ADroppedFolderIsExpandedWhenSubfoldersAreChecked()
        Using program As New Program()
            Dim part = program.Write("sub/a.sldprt", Program.Part())
            program.Form.chbSubFolder.Checked = True
            Dim drop As New DataObject(DataFormats.FileDrop, New String() {program.Folder})
            ' Only the folder itself is dropped, so the part can reach the list only if the
            ' handler descends into "sub" because the subfolder box is checked.
            program.Invoke("OnListDragDrop", program.Form.lbDataToCheck, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Equal({part}, program.Form.lbDataToCheck.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub TheRestartCounterKeepsTheDialogsRange()
        ' The value is written straight to the registry, not through the settings dialog, and must
        ' come back from ReadSettings unchanged.
        Registry.SetValue("HKEY_CURRENT_USER\" & Program.SettingsKey, "RestartSW", 500)
        Dim settings As New cSettings("")
        settings.ReadSettings()
        Assert.Equal(500, settings.RestartSWCounter)
    End Sub

    <Fact>
    Public Sub RebuildError19IsNamed19()
        Dim worker As New ModelBatchProcessing.DocumentBatchWorker(20)
        Dim args As Object() = {19, ""}
        ' The method fills its second parameter, and reflection copies that ByRef result back into
        ' args, which is why the array is kept in a variable.
        GetType(ModelBatchProcessing.DocumentBatchWorker).GetMethod("DescribeRebuildError", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(worker, args)
        Assert.Equal("Rebuild error 19", args(1))
    End Sub

End Class
