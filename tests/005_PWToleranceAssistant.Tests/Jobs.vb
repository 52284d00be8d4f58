Imports System.Windows.Forms
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data
Imports SolidWorks.Interop.swconst

''' <summary>
''' Each job of the add-in through its command callbacks and page handlers, on the stand-in
''' application, unlicensed (the licence server at 127.0.0.1 refuses).
''' </summary>
<Collection("registry")>
Public Class Jobs

    <Fact>
    Public Sub CollectDimensionsShowsTheLicenceFormThenThePageWithTheFilter()
        Dim shown As New List(Of String)
        Using host As New Host({"FILTER OPTIONS", "USE TOLERANCE FILTER", "yes"}, {"FILTER OPTIONS", "SHOW ALL", "no"}, {"FILTER OPTIONS", "SHOW NUM TOL", "yes"})
            host.OnDialog(Sub(form)
                              shown.Add(form.GetType().Name)
                              form.Close()
                          End Sub)
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            Assert.NotEmpty(shown)
            Assert.True(host.App.Pages.Single().Shown)
            ' numeric tolerances only: the bilateral and the symmetric one stay, the untoleranced one is hidden
            Assert.Equal({1, 1, 0}, document.Data.Features(0).Dimensions.Select(Function(d) d.Visible))
        End Using
    End Sub
    <Fact>
    Public Sub PageOkSetsTheDimensionsToTheMiddleInADerivedConfigurationAndWritesTheLog()
        Using host As New Host({"LOG FILE OPTION", "WRITE LOG", "yes"}, {"LOG FILE OPTION", "LOG FILE HEADER", "{Dateiname}"}, {"LOG FILE OPTION", "ROW LABEL", "{Dimname} {Nennwert} {gesetzterWert}"})
            Dim document = host.Open(Host.Part())
            host.Addin.CollectDimensions()
            host.App.Pages.Single().Close(True)
            Assert.Equal({"Default", "Default_MID-tol"}, document.Data.Configurations.Select(Function(c) c.Name))
            Assert.Equal("Default", document.Data.Configurations(1).Parent)
            Dim d1 = New SwDimension(document, document.Data.Features(0).Dimensions(0), "Sketch1")
            Assert.Equal(0.0501, d1.GetSystemValue2("Default_MID-tol"), 9)
            Assert.Equal(0.05, d1.GetSystemValue2("Default"), 9)
            Dim log = File.ReadAllLines(Directory.GetFiles(host.Folder, "*.log").Single())
            Assert.Equal({"", "Actions:", "Dimensions set to MID", "Part0.sldprt"}, log.Take(4))
            Assert.Equal({"D1@Sketch1 50 50.1", "D2@Sketch1 20 20"}, log.Skip(4).Take(2))
        End Using
    End Sub
End Class
