' Stand-in for Excel (Microsoft.Office.Interop.Excel): a window of Excel or of a workbook.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class WindowClass
        Implements Window

        Public Property Visible As Boolean = True Implements Window.Visible

        Public Property WindowState As XlWindowState = CType(-4143, XlWindowState) Implements Window.WindowState

    End Class
End Namespace
