Namespace My.Resources
    '''<summary>
    '''  The texts of the options control (resource base name PWAutoExport.Strings).
    '''</summary>
    Friend Class Strings
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PWAutoExport.Strings", GetType(Strings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property OptionsControl_SaveOptionsFromDialog_CouldNotLocateDirectory() As String
            Get
                Return ResourceManager.GetString("OptionsControl_SaveOptionsFromDialog_CouldNotLocateDirectory")
            End Get
        End Property
    End Class
End Namespace
