' Text item whose only constructor sets CItem's inherited Format.
Namespace PWInspect
    Public Class CTextItem
        Inherits CItem

        Public Sub New(ByVal sTextFormat As String)
            Format = sTextFormat
        End Sub
    End Class
End Namespace
