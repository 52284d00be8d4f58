Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.Impl.Data

''' <summary>
''' Each job of the add-in through its callbacks and page handlers, on the stand-in application,
''' unlicensed (the licence server at 127.0.0.1 refuses).
''' </summary>
<Collection("registry")>
Public Class Jobs

    <Fact>
    Public Sub ConnectRegistersCommandsMenusAndBothPages()
        Using host As New Host()
            Dim manager = CType(host.Addin.CmdMgr, SwCommandManager)
            Assert.Equal(6, manager.Groups.Values.Single().Items.Count)
            Assert.Equal(8, host.App.MenuItems.Count)
            Assert.Equal(2, host.App.Pages.Count)
        End Using
    End Sub
End Class
