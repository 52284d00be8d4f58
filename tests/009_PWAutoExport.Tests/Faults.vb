Imports System.Windows.Forms
Imports PWAutoExport.DraveTra.PWAutoExport
Imports PWAutoExport.DraveTra.PWAutoExport.Kernel

''' <summary>
''' The rules the exports rest on: how a format entry is read, and options that must come back as
''' they were stored.
''' </summary>
<Collection("registry")>
Public Class Faults

    <Fact>
    Public Sub TheExtensionOfAFormatEntryStartsRightAfterItsDot()
        ' GetExtension rewrites the entry in place to the text between the dot and the brace,
        ' "step", and puts the braced part, ".stp", into the second argument.
        Dim entry As String = "STEP AP203 .step{.stp}"
        Dim stepVersion As String = ""
        Assert.True(cAutoExport.GetExtension(entry, stepVersion, ""))
        Assert.Equal("step", entry)
        Assert.Equal(".stp", stepVersion)
        ' An entry with no dot yields False; the literals are passed as temporary copies, so
        ' nothing is written back.
        Assert.False(cAutoExport.GetExtension("DXF", "", ""))
    End Sub

    <Fact>
    Public Sub TheImageDialogKeepsTheMiddleOrientations()
        ' Each middle orientation passes through the dialog into a fresh argument, and the int
        ' comparison checks that it was neither dropped nor remapped.
        For Each orientation In {ExportOrientationType.LeftMiddle, ExportOrientationType.RightMiddle}
            Dim result As New ExportArgumentImage
            Using dialog As New DlgOptionsImage(New ExportArgumentImage With {.Orientation = orientation})
                dialog.GetOptions(result)
            End Using
            Assert.Equal(CInt(orientation), result.Orientation)
        Next
    End Sub

    <Fact>
    Public Sub EDrawingsOptionsComeBackAsStored()
        Using host As New Host()
            Dim options = host.Addin.GetOptions
            ' All three flags are stored as False and read into a new instance, so any True found
            ' afterwards would have to come from a default, not from the registry.
            options.WriteSettingsToRegistry_EDRW(New ExportArgumentEDRW With {.useSWsettings = False, .all_sheets = False, .EDrawingsSaveBOM = False})
            Dim stored As New ExportArgumentEDRW
            options.ReadSettingsFromRegistry_EDRW(stored)
            Assert.False(stored.useSWsettings)
            Assert.False(stored.all_sheets)
            Assert.False(stored.EDrawingsSaveBOM)
        End Using
    End Sub

    <Fact>
    Public Sub TheExportListsComeBackAsStored()
        Using host As New Host()
            Dim options = host.Addin.GetOptions
            options.part_extarr = New List(Of String) From {"Adobe PDF .pdf", "STEP AP214 .step"}
            options.drw_extarr = New List(Of String) From {"AutoCAD DXF .dxf"}
            options.writesettings()
            ' A second Host, built while the first is still open, loads its options afresh, so the
            ' lists can only come from what writesettings stored; they must match in order too.
            Using again As New Host()
                Assert.Equal(options.part_extarr, again.Addin.GetOptions.part_extarr)
                Assert.Equal(options.drw_extarr, again.Addin.GetOptions.drw_extarr)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheFormatArgumentsComeBackAsStored()
        Using host As New Host()
            Dim options = host.Addin.GetOptions
            ' Values of four different argument sets are changed, so each of their store and load
            ' paths is exercised.
            options.ex_args_dxf.dxfversion = 5
            options.ex_args_pdf.ExportInColor = False
            options.ex_args_sldprt.SaveAsmAsPartOptions = 3
            options.ex_args_image.JpgCompression = 7
            options.writesettings()
            Using again As New Host()
                Dim stored = again.Addin.GetOptions
                Assert.Equal(5, stored.ex_args_dxf.dxfversion)
                Assert.False(stored.ex_args_pdf.ExportInColor)
                Assert.Equal(3, stored.ex_args_sldprt.SaveAsmAsPartOptions)
                Assert.Equal(7, stored.ex_args_image.JpgCompression)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsButtonOfAFormatOpensItsOwnDialog()
        Using host As New Host()
            Dim app As SolidWorks.Interop.sldworks.SldWorks = host.App
            Using control As New OptionsControl(app, host.Addin)
                Dim grid = control.PartDataGridView
                Dim options = grid.Columns("numberbutton").Index
                For Each name In {"DXF", "PDF_3D", "SLDPRT", "STL", "EPRT"}
                    ' Each format row is found by its filename cell, and Single fails if a name is
                    ' missing or repeated; the click lands on that row's options button column.
                    Dim row = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("filename").Value.ToString() = name)
                    control.PartDataGridView_CellClick(grid, New DataGridViewCellEventArgs(options, row.Index))
                Next
            End Using
            ' STL and the eDrawings part have none of these dialogs
            Assert.Equal({"DlgOptionsDXFDWG", "DIALOG_OPTIONSPDF", "DlgOptionsSLDPRT"}, host.Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub AProfileWrittenFromTheStoredOptionsReadsBack()
        Using host As New Host()
            Dim options = host.Addin.GetOptions
            Dim profile = Path.Combine(host.Folder, "profile.ini")
            options.AssAllRefComponents = True
            options.ex_args_edrw.EDrawingsSaveBOM = False
            options.writesettings()
            ' as the options page's Save writes the profile, and its Load reads it
            host.Addin.GetAutoExport.GetDraveTraLibrary.CreateINIFileFromRegistryPath(Host.OptionsKey, profile)
            ' The opposite values are stored after the profile was written, so readsettings has to
            ' take the profile's values, not the registry's.
            options.AssAllRefComponents = False
            options.ex_args_edrw.EDrawingsSaveBOM = True
            options.writesettings()
            options.readsettings(profile)
            Assert.True(options.AssAllRefComponents)
            Assert.False(options.ex_args_edrw.EDrawingsSaveBOM)
        End Using
    End Sub

    <Fact>
    Public Sub AProfileWrittenFromTheStoredOptionsGivesBackTheFormatArguments()
        Using host As New Host()
            Dim options = host.Addin.GetOptions
            Dim profile = Path.Combine(host.Folder, "profile.ini")
            ' dxfversion 3 differs from the value used in the registry test, so a value left over
            ' from that test cannot pass here.
            options.ex_args_dxf.dxfversion = 3
            options.ex_args_pdf.ExportInColor = False
            options.ex_args_sldprt.SaveAsmAsPartOptions = 3
            options.ex_args_image.JpgCompression = 7
            options.writesettings()
            host.Addin.GetAutoExport.GetDraveTraLibrary.CreateINIFileFromRegistryPath(Host.OptionsKey, profile)
            ' Reading the profile back must keep all four format arguments as they were stored.
            options.readsettings(profile)
            Assert.Equal(3, options.ex_args_dxf.dxfversion)
            Assert.False(options.ex_args_pdf.ExportInColor)
            Assert.Equal(3, options.ex_args_sldprt.SaveAsmAsPartOptions)
            Assert.Equal(7, options.ex_args_image.JpgCompression)
        End Using
    End Sub
End Class
