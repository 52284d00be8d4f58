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
End Class
