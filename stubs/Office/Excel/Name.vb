' Stand-in for Excel (Microsoft.Office.Interop.Excel): a defined name of a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2004")>
    Public Interface Name
        Property Name As String
        ReadOnly Property RefersToRange As Range
    End Interface
End Namespace
