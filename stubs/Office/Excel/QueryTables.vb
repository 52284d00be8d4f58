' Stand-in for Excel (Microsoft.Office.Interop.Excel): the query tables of a worksheet.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2007")>
    Public Interface QueryTables
        Inherits IEnumerable
        Function Add(Connection As Object, Destination As Range, <[Optional]> Sql As Object) As QueryTable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(Index As Object) As QueryTable
    End Interface
End Namespace
