' Stand-in for Excel (Microsoft.Office.Interop.Excel): the font of a range, kept while the range object lives.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class FontClass
        Implements Font

        Public Property Bold As Object = False Implements Font.Bold

        Public Property Size As Object = 11 Implements Font.Size

    End Class
End Namespace
