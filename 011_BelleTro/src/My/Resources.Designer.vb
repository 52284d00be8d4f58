Namespace My.Resources

    '''<summary>
    '''  The program's texts (My/Resources.resx).
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("My.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property lng_Err_DocumentDoesNotExistOrNotCorrectType() As String
            Get
                Return ResourceManager.GetString("lng_Err_DocumentDoesNotExistOrNotCorrectType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_ErrorNewerVersion() As String
            Get
                Return ResourceManager.GetString("lng_ErrorNewerVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_ErrorNotFound() As String
            Get
                Return ResourceManager.GetString("lng_ErrorNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_ErrorSameTitleOpen() As String
            Get
                Return ResourceManager.GetString("lng_ErrorSameTitleOpen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_FixoperationCanBeFixed() As String
            Get
                Return ResourceManager.GetString("lng_FixoperationCanBeFixed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_FixoperationCanNotBeFixed() As String
            Get
                Return ResourceManager.GetString("lng_FixoperationCanNotBeFixed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_FutureVersion() As String
            Get
                Return ResourceManager.GetString("lng_FutureVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_OK() As String
            Get
                Return ResourceManager.GetString("lng_OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_Processing() As String
            Get
                Return ResourceManager.GetString("lng_Processing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_Undefined() As String
            Get
                Return ResourceManager.GetString("lng_Undefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_VersionSp() As String
            Get
                Return ResourceManager.GetString("lng_VersionSp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_WarningAlreadyOpen() As String
            Get
                Return ResourceManager.GetString("lng_WarningAlreadyOpen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_WarningReadOnly() As String
            Get
                Return ResourceManager.GetString("lng_WarningReadOnly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lng_WarningViewOnly() As String
            Get
                Return ResourceManager.GetString("lng_WarningViewOnly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strExcelFileSaved() As String
            Get
                Return ResourceManager.GetString("strExcelFileSaved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strExcelTitle() As String
            Get
                Return ResourceManager.GetString("strExcelTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strTextErrorAccessFile() As String
            Get
                Return ResourceManager.GetString("strTextErrorAccessFile", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
