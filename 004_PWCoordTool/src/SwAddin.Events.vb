Partial Public Class SwAddin
    ''' <summary>
    ''' Hands the application's notifications to the SldWorks_... methods.
    ''' </summary>
    Public Sub AttachSWEvents()
        ' Subscribes five application-level notifications to the SldWorks_ methods; DetachSWEvents
        ' must remove exactly these five, or notifications keep arriving after the add-in
        ' detaches.
        AddHandler iSwApp.ActiveDocChangeNotify, AddressOf Me.SldWorks_ActiveDocChangeNotify
        AddHandler iSwApp.DocumentLoadNotify2, AddressOf Me.SldWorks_DocumentLoadNotify2
        AddHandler iSwApp.FileNewNotify2, AddressOf Me.SldWorks_FileNewNotify2
        AddHandler iSwApp.ActiveModelDocChangeNotify, AddressOf Me.SldWorks_ActiveModelDocChangeNotify
        AddHandler iSwApp.FileOpenPostNotify, AddressOf Me.SldWorks_FileOpenPostNotify
    End Sub

    ''' <summary>
    ''' Each line removes the delegate added by the matching line in AttachSWEvents; the five pairs
    ''' must stay in step whenever an event is added or dropped.
    ''' </summary>
    Public Sub DetachSWEvents()
        RemoveHandler iSwApp.ActiveDocChangeNotify, AddressOf Me.SldWorks_ActiveDocChangeNotify
        RemoveHandler iSwApp.DocumentLoadNotify2, AddressOf Me.SldWorks_DocumentLoadNotify2
        RemoveHandler iSwApp.FileNewNotify2, AddressOf Me.SldWorks_FileNewNotify2
        RemoveHandler iSwApp.ActiveModelDocChangeNotify, AddressOf Me.SldWorks_ActiveModelDocChangeNotify
        RemoveHandler iSwApp.FileOpenPostNotify, AddressOf Me.SldWorks_FileOpenPostNotify
    End Sub
End Class
