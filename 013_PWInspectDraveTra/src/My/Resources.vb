Imports System

Namespace My
    ''' <summary>
    ''' Resources the callers ask for that the generated class lacks; they are held under their
    ''' own names in the same resource file.
    ''' </summary>
    Partial Friend Class Resources
        ''' <summary>
        ''' Each getter reads its string by key through ResourceManager with resourceCulture on
        ''' every access, and nothing is cached here. The key is a plain string that must match the
        ''' entry name in the resource file exactly. ResourceManager.GetString returns Nothing
        ''' rather than throwing when no entry has that name.
        ''' </summary>
        Friend Shared ReadOnly Property BetaPostfix() As String
            Get
                Return ResourceManager.GetString("BetaPostfix", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CM() As String
            Get
                Return ResourceManager.GetString("CM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HYPEN() As String
            Get
                Return ResourceManager.GetString("HYPEN", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The brackets escape the VB keyword In. Callers may write My.Resources.IN or
        ''' My.Resources.[IN], and the resource key stays the unbracketed IN.
        ''' </summary>
        Friend Shared ReadOnly Property [IN]() As String
            Get
                Return ResourceManager.GetString("IN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PMCTRLBUTTONSVIEWFIELDTEXT() As String
            Get
                Return ResourceManager.GetString("PMCTRLBUTTONSVIEWFIELDTEXT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PMPPAGECAPTION() As String
            Get
                Return ResourceManager.GetString("PMPPAGECAPTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PMP_TITLE() As String
            Get
                Return ResourceManager.GetString("PMP_TITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STRING_QDAS_MAPPING_FILE_FILTER() As String
            Get
                Return ResourceManager.GetString("STRING_QDAS_MAPPING_FILE_FILTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STRING_WORD_FILE_FILTER() As String
            Get
                Return ResourceManager.GetString("STRING_WORD_FILE_FILTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property STRING_XLT_FILE_FILTER_XLT_XLS() As String
            Get
                Return ResourceManager.GetString("STRING_XLT_FILE_FILTER_XLT_XLS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ST() As String
            Get
                Return ResourceManager.GetString("ST", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The property name and the resource key are spelled alike, with EXTENTION as written.
        ''' Renaming only one of them makes every read return Nothing.
        ''' </summary>
        Friend Shared ReadOnly Property TOLCLASS_EXTENTION() As String
            Get
                Return ResourceManager.GetString("TOLCLASS_EXTENTION", resourceCulture)
            End Get
        End Property

        ' Names of embedded bitmaps (BitmapHandler.CreateFileFromResourceBitmap)
        Friend Const BMA2Image As String = "PspgMA32ti.BMA2Image.bmp"
        ''' <summary>
        ''' These are manifest resource names, not files on disk. Each must equal the embedded
        ''' bitmap's name exactly, including case and the .bmp ending, or the lookup in the assembly
        ''' finds nothing. Unlike the properties above, these are compile-time constants and need no
        ''' resource lookup.
        ''' </summary>
        Friend Const GroupDim As String = "PspgMA32ti.GroupDim.bmp"
        Friend Const GroupGTOL As String = "PspgMA32ti.GroupGTOL.bmp"
        Friend Const PSFORM1 As String = "PspgMA32ti.PSFORM1.bmp"
        Friend Const PSFORM2 As String = "PspgMA32ti.PSFORM2.bmp"
        Friend Const PSFORM3 As String = "PspgMA32ti.PSFORM3.bmp"
        Friend Const PSFORM4 As String = "PspgMA32ti.PSFORM4.bmp"
        Friend Const PSFORM5 As String = "PspgMA32ti.PSFORM5.bmp"
        Friend Const PSFORM6 As String = "PspgMA32ti.PSFORM6.bmp"
    End Class
End Namespace
