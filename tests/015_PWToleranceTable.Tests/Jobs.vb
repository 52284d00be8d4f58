Imports System.Windows.Forms
Imports Microsoft.Win32
Imports PWToleranceTable.DraveTra.PWToleranceTable
Imports PWToleranceTable.DraveTra.PWToleranceTable.Interface
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data
Imports SolidWorks.Interop.swconst

''' <summary>
''' Each job of the add-in through its command callbacks, on the stand-in application, unlicensed
''' (the licence server at 127.0.0.1 refuses).
''' </summary>
<Collection("registry")>
Public Class Jobs

    <Fact>
    Public Sub CreateTableCollectsTheFitsIntoATableNamedAfterTheSheet()
        Using host As New Host()
            Dim document = host.Open(Host.Drawing())
            ' ToolbarCallback0 builds the table for the active sheet from the dimensions' fits.
            host.Addin.ToolbarCallback0()
            Dim table = document.Data.Sheets(0).Tables.Single()
            ' The table name is the fixed prefix followed by the sheet name "Sheet1".
            Assert.Equal("#6394Sheet1", table.Name)
            ' title, captions, then one row per fit: H7 and g6 of 25 mm, H8 and f7 of 60 mm
            Assert.Equal({" H7", " g6", " H8", " f7"}, table.Rows.Skip(2).Select(Function(r) r.Cells(1)))
            ' The first fit row belongs to the 25 mm dimension, in the same order as the view's
            ' dimensions.
            Assert.Contains("25", table.Rows(2).Cells(0))
            ' Inserting the table must mark the document modified.
            Assert.True(document.Dirty)
        End Using
    End Sub

    <Fact>
    Public Sub HoleCalloutGivesItsFitRowsAndTheDimensionsAfterItTheirs()
        Using host As New Host()
            Dim drawing = Host.Drawing()
            Dim callout As New DimensionData With {.Name = "D3", .IsHoleCallout = True}
            callout.Callouts.Add(New CalloutVariableData With {.Name = "Hole", .Value = 0.01, .ToleranceType = 8, .HoleFit = "H7", .ShaftFit = "m6"})
            ' The callout replaces D2 at index 1. Reverse then puts it before D1, so the rows show
            ' that the table follows dimension order, with both fits of the callout's variable
            ' first.
            drawing.Sheets(0).Views(0).Dimensions(1) = callout
            drawing.Sheets(0).Views(0).Dimensions.Reverse()
            Dim document = host.Open(drawing)
            host.Addin.ToolbarCallback0()
            ' the callout's H7 and m6 of 10 mm, then the 25 mm H7 and g6 that follow it
            Dim rows = document.Data.Sheets(0).Tables.Single().Rows.Skip(2).ToList()
            Assert.Equal({" H7", " m6", " H7", " g6"}, rows.Select(Function(r) r.Cells(1)))
            ' The callout variable's 0.01 m shows as 10 in the size column.
            Assert.Contains("10", rows(0).Cells(0))
        End Using
    End Sub

    <Fact>
    Public Sub UnlicensedTableShowsPlaceholdersPastTheFifthRow()
        Using host As New Host()
            Dim drawing = Host.Drawing()
            ' A third fitted dimension gives six fit rows, two per dimension.
            drawing.Sheets(0).Views(0).Dimensions.Add(New DimensionData With {.Name = "D3", .Value = 0.08, .ToleranceType = 8, .HoleFit = "H6", .ShaftFit = "j5"})
            Dim document = host.Open(drawing)
            host.Addin.ToolbarCallback0()
            Dim rows = document.Data.Sheets(0).Tables.Single().Rows.Skip(2).ToList()
            Assert.Equal(6, rows.Count)
            ' Unlicensed, the first five fit rows are real and the sixth carries the placeholder
            ' in its size cell.
            Assert.All(rows.Take(5), Sub(r) Assert.NotEqual("#6420", r.Cells(0)))
            Assert.Equal("#6420", rows(5).Cells(0))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRebuildsATableWhoseEntriesChanged()
        Using host As New Host()
            ' The placed table has the old name and one row whose entries do not match the
            ' drawing's fits.
            Dim document = host.Open(Host.Drawing(Host.Table("99", "H7")))
            host.Addin.UpdateTableCB()
            Dim table = document.Data.Sheets(0).Tables.Single()
            Assert.Equal("#6394Sheet1", table.Name)
            ' The rebuilt table has two header rows plus four fit rows from D1 and D2.
            Assert.Equal(6, table.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateInsertsNoTableWhereThereIsNone()
        Using host As New Host()
            Dim document = host.Open(Host.Drawing())
            ' Without an existing table, update must neither insert one nor mark the document
            ' modified.
            host.Addin.UpdateTableCB()
            Assert.Empty(document.Data.Sheets(0).Tables)
            Assert.False(document.Dirty)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheTableOnlyAfterYes()
        Using host As New Host()
            Dim document = host.Open(Host.Drawing(Host.Table("25", "H7")))
            ' The first prompt takes the queued No and keeps the table.
            host.App.Answers.Enqueue(swMessageBoxResult_e.swMbHitNo)
            host.Addin.DeleteTableCB()
            Assert.Single(document.Data.Sheets(0).Tables)
            ' The queue is now empty, and this second call removes the table.
            host.Addin.DeleteTableCB()
            Assert.Empty(document.Data.Sheets(0).Tables)
            ' Both calls must have asked the same question.
            Assert.Equal(2, host.App.Messages.Where(Function(m) m = "Delete the tolerance table of the current sheet?").Count())
        End Using
    End Sub

    <Fact>
    Public Sub EditFitWritesTheDialogsFitsOnOk()
        Using host As New Host()
            ' The fit dialog needs the upper and lower fit lists in the add-in's data folder.
            host.CopyFitLists()
            Dim document = host.Open(Host.Drawing())
            ' GetFirstView returns the sheet; GetNextView returns the first drawing view, whose
            ' first display dimension is D1.
            Dim view = CType(document.GetFirstView(), SwView).GetNextView()
            Dim dimension = CType(view, SwView).GetFirstDisplayDimension5()
            CType(document.SelectionManager, SwSelectionMgr).Select(dimension, swSelectType_e.swSelDIMENSIONS, 0, view)
            Dim shown As String = Nothing
            ' The dialog's upper and lower selections are recorded before OK is clicked, to check
            ' that it opens filled from D1.
            host.OnDialog(Sub(form)
                              shown = CType(form, Passung).seloben.Text & "/" & CType(form, Passung).selunten.Text
                              CType(form, Passung).OK_Button.PerformClick()
                          End Sub)
            host.Addin.rmbmenu()
            Dim data = document.Data.Sheets(0).Views(0).Dimensions(0)
            Assert.Equal("H7/g6", shown)
            ' After OK the dimension's tolerance type is metric, and its fits are those the add-in
            ' holds after the dialog.
            Assert.Equal(swTolType_e.swTolMETRIC, CType(data.ToleranceType, swTolType_e))
            Assert.Equal(host.Addin.gettoltab.obencs, data.HoleFit)
            Assert.Equal(host.Addin.gettoltab.untencs, data.ShaftFit)
        End Using
    End Sub

    <Fact>
    Public Sub EditFitMarksAnInvalidLowerCodeOnTheLowerRow()
        Using host As New Host()
            host.CopyFitLists()
            Dim drawing = Host.Drawing()
            ' An unknown shaft fit code on D1 should be flagged in the dialog's lower row.
            drawing.Sheets(0).Views(0).Dimensions(0).ShaftFit = "x99"
            Dim document = host.Open(drawing)
            Dim view = CType(document.GetFirstView(), SwView).GetNextView()
            CType(document.SelectionManager, SwSelectionMgr).Select(CType(view, SwView).GetFirstDisplayDimension5(), swSelectType_e.swSelDIMENSIONS, 0, view)
            Dim lower As String = Nothing
            host.OnDialog(Sub(form)
                              lower = CType(form, Passung).untenualabel.Text & " " & CType(form, Passung).untenoalabel.Text
                              ' Closing without OK leaves the dimension unchanged.
                              form.Close()
                          End Sub)
            host.Addin.rmbmenu()
            Dim invalid = Global.App.Localization.LocalizedStrings.MESSAGEINVALID
            ' Both lower labels must show the invalid-entry text.
            Assert.Equal(invalid & " " & invalid, lower)
        End Using
    End Sub

    <Fact>
    Public Sub EditFitAsksForADimensionFirst()
        Using host As New Host()
            host.Open(Host.Drawing())
            ' With nothing selected the command returns 0 and only shows the hint.
            Assert.Equal(0, host.Addin.rmbmenu())
            Assert.Contains("Select a dimension.", host.App.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsPageWritesOnOkAndRestoresOnCancel()
        Using host As New Host()
            host.Open(Host.Drawing())
            host.Addin.ShowPMP()
            ' The page object found here is used again after the second ShowPMP, so the add-in
            ' must show the same page again.
            Dim page = host.App.Pages.Single()
            page.Control(host.Addin.getppage.pmpusemicrometerID).Click()
            page.Control(host.Addin.getppage.templatepathID).Type("/tmp/other.sldtbt")
            ' Cancel must leave both options as they were before the page opened.
            page.Close(False)
            Assert.False(host.Addin.gettoltab.getoptions.OptUseMicrometer)
            Assert.NotEqual("/tmp/other.sldtbt", host.Addin.gettoltab.getoptions.OptTemplatePath)

            host.Addin.ShowPMP()
            page.Control(host.Addin.getppage.pmpusemicrometerID).Click()
            page.Control(host.Addin.getppage.templatepathID).Type("/tmp/other.sldtbt")
            ' OK must write both options to the registry: the flag as the string "1" and the path
            ' as typed.
            page.Close(True)
            Assert.Equal("1", Registry.GetValue(Host.Settings, "useMicrometer", Nothing))
            Assert.Equal("/tmp/other.sldtbt", Registry.GetValue(Host.Settings, "TemplatePath", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningADrawingUpdatesItsTableWhenAutoOpenIsSet()
        Using host As New Host(autoOpen:=True)
            Dim document = host.Open(Host.Drawing(Host.Table("99", "H7")))
            ' With auto-open on, opening the drawing rebuilds the stale table under the
            ' sheet-based name.
            Assert.Equal("#6394Sheet1", document.Data.Sheets(0).Tables.Single().Name)
        End Using
        Using host As New Host(autoOpen:=False)
            Dim document = host.Open(Host.Drawing(Host.Table("99", "H7")))
            ' With it off, the table keeps the name it was placed with.
            Assert.Equal("#6378 old", document.Data.Sheets(0).Tables.Single().Name)
        End Using
    End Sub

    <Fact>
    Public Sub LicenseMenuShowsTheLicenceFormWithTheRefusal()
        Using host As New Host()
            Dim formText As String = Nothing
            host.OnDialog(Sub(form)
                              formText = form.Text
                              form.Close()
                          End Sub)
            host.Addin.ShowLicense()
            ' The action ran, so a modal licence form was shown and closed.
            Assert.NotNull(formText)
            ' A message names the product key, and the add-in stays unlicensed.
            Assert.Contains(host.App.Messages, Function(m) m.Contains("PWToleranceTable_1"))
            Assert.False(host.Addin.gettoltab.IsLicensed)
        End Using
    End Sub

    <Fact>
    Public Sub HelpMenuReportsAMissingHelpFile()
        Using host As New Host()
            host.Addin.showhelp()
            ' Everything after the first message must be exactly one message, the report about the
            ' help file.
            Assert.Single(host.App.Messages.Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceDeletesButInsertsNothingSilentlyWhenUnlicensed()
        Using host As New Host()
            Dim document = host.Open(Host.Drawing(Host.Table("25", "H7")))
            ' The public interface object is created directly on the application, outside the
            ' command callbacks.
            Dim tolerances As IPWToleranceTable = New cPWToleranceTable(host.App, True)
            ' Deleting succeeds and removes the table even unlicensed.
            Assert.True(tolerances.DeleteTable(False))
            Assert.Empty(document.Data.Sheets(0).Tables)
            ' Updating the sheet inserts nothing when unlicensed.
            tolerances.UpdateCurrentSheet("", True, False, 0, 0)
            Assert.Empty(document.Data.Sheets(0).Tables)
        End Using
    End Sub

    <Fact>
    Public Sub DoesNotLoadInAnUnsupportedRelease()
        Dim app As New SwApplication With {.Revision = "18.0.0"}
        ' A host reporting revision 18.0.0 is refused: connecting returns False, no command group
        ' is created, and a message mentioning "2010" is shown.
        Assert.False(New SwAddin().ConnectToSW(app, 1))
        Assert.Empty(CType(app.GetCommandManager(1), SwCommandManager).Groups)
        Assert.Contains(app.Messages, Function(m) m.Contains("2010"))
    End Sub
End Class
