' Stand-in for Excel (Microsoft.Office.Interop.Excel): the defined names of a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2005")>
    Public Interface Names
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(Index As Object) As Name
    End Interface
End Namespace
