Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports PWInspect.DraveTra.PWInspect
Imports SolidWorks.Interop.Impl
Imports SolidWorks.Interop.swconst

''' <summary>
''' The add-in connects to the stand-in application, registers its commands and menus, and its
''' pages and format dialogs open, unlicensed (the licence server at 127.0.0.1 refuses).
''' </summary>
<Collection("registry")>
Public Class Load

    ''' <summary>
    ''' True when SwAddin has a public instance method of this name that takes no parameters;
    ''' passing Type.EmptyTypes means overloads with parameters do not count.
    ''' </summary>
    Private Shared Function IsCallback(name As String) As Boolean
        Return GetType(SwAddin).GetMethod(name, BindingFlags.Public Or BindingFlags.Instance, Nothing, Type.EmptyTypes, Nothing) IsNot Nothing
    End Function

    ''' <summary>An enable method answers the host with the command's state, an Integer.</summary>
    Private Shared Function IsEnable(name As String) As Boolean
        ' IsCallback runs first and AndAlso short-circuits, so ReturnType is read only when
        ' GetMethod has found the method.
        Return IsCallback(name) AndAlso GetType(SwAddin).GetMethod(name, Type.EmptyTypes).ReturnType Is GetType(Integer)
    End Function

    <Fact>
    Public Sub ConnectRegistersCommandsMenusAndContextMenusWithCallbacksThatExist()
        Using host As New Host()
            Dim manager = CType(host.App.GetCommandManager(1), SwCommandManager)
            Dim group = manager.Groups.Values.Single()
            Assert.Equal(11, group.Items.Count)
            ' The message joins both names so that a failing item shows which callback or enable
            ' method is missing.
            Assert.All(group.Items, Sub(item) Assert.True(IsCallback(item.callback) And IsEnable(item.enable), item.callback & "/" & item.enable))
            ' Eleven distinct callbacks for eleven items means no two items share a callback.
            Assert.Equal(11, group.Items.Select(Function(item) item.callback).Distinct().Count())
            Assert.Equal(4, manager.Tabs.Count)
            ' Menu strings are pipe-separated, with the document type first, then 1, then the
            ' label; this keeps only the drawing context menus.
            Dim popups = host.App.MenuItems.Where(Function(m) m.StartsWith(CInt(swDocumentTypes_e.swDocDRAWING) & "|1|popup ")).ToList()
            Assert.Equal(12, popups.Count)
            For Each menu In host.App.MenuItems
                Dim parts = menu.Split("|"c)
                ' The fields after the first three are callback names, and each must exist on
                ' SwAddin.
                Assert.True(parts.Skip(3).All(AddressOf IsCallback), menu)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectRemovesTheMenusAndTheCommandGroup()
        ' The host is declared outside the Using block so its state can still be read after the
        ' empty block disposes it.
        Dim host As New Host()
        Using host
        End Using
        Assert.Empty(host.App.MenuItems)
        Assert.Empty(CType(host.App.GetCommandManager(1), SwCommandManager).Groups)
    End Sub

    <Fact>
    Public Sub EachPageOpensFromItsCommand()
        Using host As New Host()
            ' These options are written before readsettings so that the add-in loads them, with
            ' only the selected elements and not all sheets.
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\OutputScope", "SelectedElements", 1)
            Registry.SetValue("HKEY_CURRENT_USER\" & Host.OptionsKey & "\Dimension\OutputScope", "AllSheets", 0)
            host.Addin.pruefsym.GetOptions.readsettings()
            host.Open(Host.Drawing())
            Dim shown As New List(Of Object)
            For Each command As Action In {New Action(AddressOf host.Addin.ShowPMP), AddressOf host.Addin.searchps, Sub() host.Addin.insertps()}
                command()
                Assert.True(host.App.Pages.Any(Function(p) p.Shown), String.Join(" / ", host.App.Messages))
                Dim page = host.App.Pages.Single(Function(p) p.Shown)
                shown.Add(page.Handler)
                ' Closing each page leaves exactly one shown page for Single on the next command.
                page.Close(False)
            Next
            host.Open(Host.Part(), ".sldprt")
            For Each command As Action In {New Action(AddressOf host.Addin.ShowPMP), AddressOf host.Addin.searchps, Sub() host.Addin.insertps()}
                command()
                Assert.True(host.App.Pages.Any(Function(p) p.Shown), String.Join(" / ", host.App.Messages))
                Dim page = host.App.Pages.Single(Function(p) p.Shown)
                shown.Add(page.Handler)
                page.Close(False)
            Next
            ' Drawing handlers come first and model handlers after, in the command order used by
            ' both loops.
            Assert.Equal({"PMPageHandler", "PMPageSearchHandler", "PMPageHandlerInsert", "PMPageHandlerModel", "PMPageSearchModelHandler", "PMPageHandlerModelInsert"},
                         shown.Select(Function(h) h.GetType().Name))
        End Using
    End Sub
End Class
