' Stand-in for Excel (Microsoft.Office.Interop.Excel): the windows of a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B200C")>
    Public Interface Windows
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(Index As Object) As Window
    End Interface
End Namespace
