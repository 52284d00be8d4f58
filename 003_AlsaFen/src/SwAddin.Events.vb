Imports SolidWorks.Interop.sldworks

Partial Public Class SwAddin
    ''' <summary>
    ''' Hands the application's notifications to the SldWorks_... and OnCommand... methods.
    ''' </summary>
    Public Sub AttachSWEvents()
        AddHandler m_SwApp.ActiveDocChangeNotify, AddressOf Me.SldWorks_ActiveDocChangeNotify
        AddHandler m_SwApp.FileNewNotify2, AddressOf Me.SldWorks_FileNewNotify2
        AddHandler m_SwApp.FileOpenPostNotify, AddressOf Me.SldWorks_FileOpenPostNotify
        AddHandler m_SwApp.CommandOpenPreNotify, AddressOf Me.OnCommandPreNotify
        AddHandler m_SwApp.CommandCloseNotify, AddressOf Me.OnCommandPostNotify
    End Sub

    Public Sub DetachSWEvents()
        RemoveHandler m_SwApp.ActiveDocChangeNotify, AddressOf Me.SldWorks_ActiveDocChangeNotify
        RemoveHandler m_SwApp.FileNewNotify2, AddressOf Me.SldWorks_FileNewNotify2
        RemoveHandler m_SwApp.FileOpenPostNotify, AddressOf Me.SldWorks_FileOpenPostNotify
        RemoveHandler m_SwApp.CommandOpenPreNotify, AddressOf Me.OnCommandPreNotify
        RemoveHandler m_SwApp.CommandCloseNotify, AddressOf Me.OnCommandPostNotify
    End Sub

    ''' <summary>
    ''' Callback of the add-in's entry in the Help menu (AddMenuItem4): opens the help.
    ''' </summary>
    Public Sub btnConvLibFilesClicked()
        Help()
    End Sub
End Class
