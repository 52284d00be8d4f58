' Subclasses CItem, adding only a constructor that sets the inherited Format.
Namespace PWInspect
    Public Class CDatumItem
            Inherits CItem

        Public Sub New(sTextFormat As String)
            MyBase.New()
            Format = sTextFormat
        End Sub
    End Class
End Namespace
