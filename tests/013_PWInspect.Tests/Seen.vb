Imports System.Windows.Forms
Imports Microsoft.Win32
Imports PWInspect.DraveTra.GeneralToleranceTables
Imports PWInspect.DraveTra.PWInspect
Imports PWInspect.DraveTra.PWInspect.Kernel
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data
Imports SolidWorks.Interop.swconst

''' <summary>Faults seen in the add-in's own code and mended.</summary>
<Collection("registry")>
Public Class Seen

    <Fact>
    Public Sub RegistrationWritesTheAddinAndStartupKeysAndRemovesThem()
        ' Guid.ToString gives no braces, but the registry keys use the braced form.
        Dim guid As String = "{" & GetType(SwAddin).GUID.ToString() & "}"
        ' The Finally block runs unregistration even when an assert fails, so the keys do not
        ' linger into later tests of the registry collection.
        SwAddin.RegisterFunction(GetType(SwAddin))
        Try
            Assert.Equal("PT Inspect", Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\SolidWorks\Addins\" & guid, "Title", Nothing))
            ' An empty value name reads the key's default value, which must be 1.
            Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\Software\SolidWorks\AddInsStartup\" & guid, "", Nothing))
        Finally
            SwAddin.UnregisterFunction(GetType(SwAddin))
        End Try
        ' OpenSubKey returns Nothing for an absent key, so this proves the whole add-in key was
        ' removed, not just emptied.
        Assert.Null(Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Addins\" & guid))
    End Sub

    <Fact>
    Public Sub DatumTargetAndHoleTableFormatsJoinTheirLinesAsTheySplitThem()
        Using host As New Host()
            ' Typed as Object, rowtext binds late on both unrelated form classes. "@" separates
            ' the lines, and the text must come back exactly as given after an OK round trip.
            For Each dialog As Object In {New DialogDATUMTARGETFormat(False), New DialogHTFormat()}
                dialog.rowtext = "A@B@C"
                Assert.Equal(DialogResult.OK, CType(dialog, Form).ShowDialog())
                Assert.Equal("A@B@C", dialog.rowtext)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SortGroupHasItsOwnId()
        Using host As New Host()
            host.Open(Host.Drawing())
            host.Addin.ShowPMP()
            Dim page = host.App.Pages.Single(Function(p) p.Shown)
            ' The group with this caption key must keep id 5, and exactly one group may use id 6.
            ' A reused id would make Single or the count fail.
            Assert.Equal(5, page.Groups.Single(Function(g) g.Caption = "PMPGROUP5CAPTION").Id)
            Assert.Single(page.Groups, Function(g) g.Id = 6)
        End Using
    End Sub

    ''' <summary>GetTolInfo's item for a drawing whose view holds the given dimension.</summary>
    Private Shared Function TolInfo(dimension As DimensionData) As CDimItem
        ' Builds a drawing whose first view's first dimension is replaced, opens it, and runs
        ' GetTolInfo directly on a display dimension wrapping that data. The filled item is
        ' returned after the host is disposed.
        Using host As New Host()
            Dim drawing = Host.Drawing()
            drawing.Sheets(0).Views(0).Dimensions(0) = dimension
            Dim document = host.Open(drawing)
            Dim view = document.Data.Sheets(0).Views(0)
            Dim process As New CProcessDocument(host.App, document, host.Addin, True, host.Addin.pruefsym.GetOptions, host.Addin.pruefsym.GetGeneralTolTables, False)
            Dim item As New CDimItem("")
            ' The three strings name the document, the sheet and the view that GetTolInfo reports
            ' the item under.
            process.GetTolInfo("Document0.slddrw", "Sheet1", "Drawing View1", document, New SwDisplayDimension(document, view, view.Dimensions(0)), item, False)
            Return item
        End Using
    End Function

    <Fact>
    Public Sub ChamferDimensionIsReadByItsLengthAndTheLengthsTolerance()
        ' Values are in metres. The 0.001 chamfer length with ±0.0001 should give nominal 1 mm and
        ' tolerances -0.1 and 0.1, and the angle's ±0.01 must not take their place.
        Dim item = TolInfo(New DimensionData With {.Name = "D1@Chamfer1", .DimensionType = swDimensionType_e.swChamferDimension, .Value = 0.001, .ToleranceType = 2, .ToleranceMin = -0.0001, .ToleranceMax = 0.0001,
            .SecondDimension = New DimensionData With {.Name = "D2@Chamfer1", .DimensionType = swDimensionType_e.swAngularDimension, .Value = Math.PI / 4, .ToleranceType = 2, .ToleranceMin = -0.01, .ToleranceMax = 0.01}})
        ' Invariant culture keeps the decimal point independent of the machine's locale.
        Assert.Equal({"mm", "1", "-0.1", "0.1"}, {item.Unit, item.DimNom, item.MinTol.ToString("0.###", Globalization.CultureInfo.InvariantCulture), item.MaxTol.ToString("0.###", Globalization.CultureInfo.InvariantCulture)})
    End Sub

    <Fact>
    Public Sub ADimensionsPrefixAndSuffixEnterItsText()
        Dim item = TolInfo(New DimensionData With {.Name = "D1@Sketch1", .DimensionType = swDimensionType_e.swLinearDimension, .Value = 0.012, .Prefix = "4x", .Texts = New List(Of PropertyData) From {New PropertyData With {.Name = "3", .Value = "deep"}}})
        ' The prefix, the value in millimetres (0.012 m gives 12) and the text are joined by
        ' semicolons.
        Assert.Equal("4x;12;deep", item.Text)
    End Sub

    <Fact>
    Public Sub ADiameterDimensionsValueIsMarkedAsADiameter()
        Dim item = TolInfo(New DimensionData With {.Name = "D1@Sketch1", .DimensionType = swDimensionType_e.swDiameterDimension, .Diametric = True, .Value = 0.025})
        ' 0.025 m gives 25, marked with Ø. The empty prefix and suffix leave the two semicolons
        ' around it.
        Assert.Equal(";Ø25;", item.Text)
    End Sub

    <Fact>
    Public Sub GtolModifyingSymbolsResolveToTheirNames()
        Dim item As New CGTOLItem("")
        ' Only the recognised code is replaced by its bracketed name; {Text:0000} passes through
        ' unchanged.
        Assert.Equal("0.1{BEREICHSMODIFIKATOR_ZKZ}{Text:0000}", item.ResolveModifyingSymbols("0.1{Text:0085}{Text:0000}"))
    End Sub
End Class
