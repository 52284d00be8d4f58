' Stand-in for Excel (Microsoft.Office.Interop.Excel): a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B200E")>
    Public Interface Workbook
        Inherits _Workbook
    End Interface
End Namespace
