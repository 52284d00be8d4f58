' Stands in for the obfuscator's string accessor: its table is not in the repository, so each
' call returns a neutral placeholder made from its argument ("#" & id), never the hidden text.
Namespace Global.Core.Utilities
    Public Class NativeHelper
        Public Shared Function DecodeEmbeddedString(ByVal id As Integer) As String
            Return "#" & id
        End Function
    End Class
End Namespace
