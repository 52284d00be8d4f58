' Stand-in for Excel (Microsoft.Office.Interop.Excel): a window of Excel or of a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B200B")>
    Public Interface Window
        Property Visible As Boolean
        Property WindowState As XlWindowState
    End Interface
End Namespace
