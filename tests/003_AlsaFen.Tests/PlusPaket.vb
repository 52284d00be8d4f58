Imports System.Windows.Forms
Imports AlsaFen.PlusPaketV2
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' The PlusPaketV2 tools, which nothing in the add-in opens, tried through their main.
''' </summary>
<Collection("registry")>
Public Class PlusPaket

    ''' <summary>
    ''' A two-dimensional string array with no rows (upper bound -1) and two columns, passed to Host
    ''' by every test in this class.
    ''' </summary>
    Private Shared ReadOnly NoFiles As String(,) = New String(-1, 1) {}

    <Fact>
    Public Sub SaveAndOpenCopySavesTheModelUnderANewNameAndOpensTheCopy()
        Using host As New Host(NoFiles)
            Dim part = host.Open("Bracket.sldprt", 1)
            ' main must return 0 before its form is on screen. The form is shown afterwards
            ' through host.Pane.RunningMacro, so the handler registered next is already in place
            ' when ShowDialog starts its modal loop.
            Assert.Equal(0, New Class_SaveAndOpenCopy().main(host.App, host.Pane))
            host.OnDialog(Sub(form) Host.Invoke(form, "button1_Click", form, EventArgs.Empty))
            host.Pane.RunningMacro.ShowDialog()
            Dim copy As String = Path.Combine(host.Folder, "Bracket_copy.sldprt")
            Assert.True(File.Exists(copy))
            ' Assert.Equal compares the whole sequence, so exactly one document may be open and it
            ' must be the copy. The original Bracket.sldprt must therefore have been closed.
            Assert.Equal({copy}, host.App.Documents.Select(Function(d) d.GetPathName()))
        End Using
    End Sub

    <Fact>
    Public Sub Configs2SingleFileWritesOneFilePerConfiguration()
        Using host As New Host(NoFiles)
            Dim part = host.Open("Box.sldprt", 1)
            part.Data.Configurations.AddRange({New ConfigurationData With {.Name = "Short"}, New ConfigurationData With {.Name = "Long"}})
            part.Data.ActiveConfiguration = "Short"
            ' No RunningMacro.ShowDialog follows in this test, so the handler is set before main,
            ' and main's dialog is answered while main is still running.
            host.OnDialog(Sub(form) Host.Invoke(form, "Button1_Click", form, EventArgs.Empty))
            Assert.Equal(0, New Class_Configs2SingleFile().main(host.App, host.Pane))
            ' The expected list is filtered by file existence and compared back to itself. Each
            ' configuration must therefore yield a file named after the model and the
            ' configuration, e.g. Box_Short.sldprt and Box_Long.sldprt in host.Folder.
            Assert.Equal({"Short", "Long"}, {"Short", "Long"}.Where(Function(c) File.Exists(Path.Combine(host.Folder, "Box_" & c & ".sldprt"))))
            ' The count 2 in the message matches the two configurations added above.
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
            ' Each component's Hidden flag is flipped, in component order: Plate-1 goes from False
            ' to True and Bolt-1 from True to False.
            Assert.Equal({True, False}, assembly.Data.Components.Select(Function(c) c.Hidden))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCutListTakesTheItemPropertiesFromTheSkeletonConfiguration()
        Using host As New Host(NoFiles)
            ' Key is a value name under the DataPath key, not a folder. Its value, set below, is
            ' the control folder, and the Finally block removes it again.
            Const Key As String = "C:\ProgramData\CAMWorks"
            Dim controlFolder As String = Path.Combine(host.Folder, "control")
            Directory.CreateDirectory(controlFolder)
            ' The control file is written under this exact name into the folder that the registry
            ' value points to.
            File.WriteAllText(Path.Combine(controlFolder, "005 Weld Statement Update Cutlist VR-2021.ini"), "[Configuration]" & vbLf & "Option=2")
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\DraveTra\DataPath", Key, controlFolder)
            Try
                Dim skeleton As New DocumentData With {.Type = 1, .ActiveConfiguration = "Default"}
                skeleton.Configurations.Add(New ConfigurationData With {.Name = "Default"})
                Dim long500 As New ConfigurationData With {.Name = "L500"}
                long500.Properties.Add(New PropertyData With {.Name = "Material", .Value = "S235"})
                long500.Properties.Add(New PropertyData With {.Name = "Length", .Value = "500"})
                skeleton.Configurations.Add(long500)
                Dim skeletonPath As String = Path.Combine(host.Folder, "Skeleton.sldprt")
                host.Open("Skeleton.sldprt", skeleton)
                ' Closing the skeleton leaves only its file on disk, so the tool has to open it
                ' itself to read the L500 properties.
                host.App.CloseDoc(skeletonPath)
                Dim item As New FeatureData With {.Name = "Cut-List-Item1", .Type = "CutListFolder"}
                item.Bodies.Add("Skeleton-1")
                item.Properties.Add(New PropertyData With {.Name = "Material", .Value = "old"})
                Dim frame As New DocumentData With {.Type = 1}
                frame.Features.Add(New FeatureData With {.Name = "Structural Member1", .Type = "WeldMemberFeat"})
                ' An item whose body has no parent part keeps its own properties.
                Dim plate As New FeatureData With {.Name = "Cut-List-Item2", .Type = "CutListFolder"}
                plate.Bodies.Add("Plate-1")
                plate.Properties.Add(New PropertyData With {.Name = "Material", .Value = "own"})
                Dim bodies As New FeatureData With {.Name = "Cut list", .Type = "SolidBodyFolder"}
                bodies.SubFeatures.AddRange({item, plate})
                frame.Features.Add(bodies)
                ' The item's body Skeleton-1 matches this part folder by name. That folder leads
                ' to skeletonPath and to configuration L500, whose properties are expected on the
                ' item.
                frame.Features.Add(New FeatureData With {.Name = "Skeleton-1", .Type = "PartFolder", .Reference = skeletonPath, .ReferenceConfiguration = "L500"})
                frame.Features.Add(New FeatureData With {.Name = "Plate-1", .Type = "PartFolder"})
                Dim weldment = host.Open("Frame.sldprt", frame)
                host.OnDialog(Sub(form)
                                  If TypeOf form Is Form_MainUpdateCutList Then Host.Invoke(form, "Run_Click", form, EventArgs.Empty)
                              End Sub)
                Assert.Equal(0, New Class_UpdateCutList().main(host.App, host.Pane))
                ' Features(1) is the Cut list folder, since index 0 is Structural Member1, and
                ' SubFeatures(0) is Cut-List-Item1.
                Dim updated = weldment.Data.Features(1).SubFeatures(0).Properties
                ' The old Material value is replaced and Length is added, in the order the L500
                ' configuration lists them.
                Assert.Equal({"Material=S235", "Length=500"}, updated.Select(Function(p) p.Name & "=" & p.Value))
                Assert.Equal("own", weldment.Data.Features(1).SubFeatures(1).Properties.Single().Value)
                ' The parent part, opened hidden for its properties, is closed again.
                Assert.Equal({weldment}, host.App.Documents)
            Finally
                ' The key is opened writable. DeleteValue with False raises no error when the
                ' value is already gone, so cleanup also works when the test failed early.
                Using regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\DraveTra\DataPath", True)
                    regKey.DeleteValue(Key, False)
                End Using
            End Try
        End Using
    End Sub
End Class
