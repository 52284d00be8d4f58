' Stand-in for Excel (Microsoft.Office.Interop.Excel): the borders of a range, kept while the range object lives.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class BordersClass
        Implements Borders

        Public Property Weight As Object = 2 Implements Borders.Weight

    End Class
End Namespace
