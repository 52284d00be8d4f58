Namespace PWInspect.Kernel
    Partial Public Class CReferencedDocumentData
        Partial Public Class CPropertyData
            ''' <summary>Keys of the part properties the Q-DAS data check asks for.</summary>
            Public Const KEY_THICKNESS As String = "Thickness"
            Public Const KEY_MANUFACTURVARIANT As String = "ManufacturVariant"
        End Class
    End Class
End Namespace
