' Stand-in for Excel (Microsoft.Office.Interop.Excel): the worksheets of a workbook.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2009")>
    Public Interface Sheets
        Inherits IEnumerable
        Function Add(<[Optional]> Before As Object, <[Optional]> After As Object, <[Optional]> Count As Object, <[Optional]> Type As Object) As <Dynamic> Object
        ReadOnly Property Count As Integer
        <Dynamic> Default ReadOnly Property Item(Index As Object) As <Dynamic> Object
    End Interface
End Namespace
