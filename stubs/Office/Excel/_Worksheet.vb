' Stand-in for Excel (Microsoft.Office.Interop.Excel): the members of a worksheet. Range(...) and Cells(...) go through the default Item of the whole-sheet range, so Range("A1"), Range(cell1, cell2) and Range["B:D"] work from VB and C# (also with dynamic arguments).
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2010")>
    Public Interface _Worksheet
        Sub Activate()
        ReadOnly Property Cells As Range
        ReadOnly Property Columns As Range
        Sub Copy(<[Optional]> Before As Object, <[Optional]> After As Object)
        Property Name As String
        Sub PasteSpecial(<[Optional]> Format As Object, <[Optional]> Link As Object, <[Optional]> DisplayAsIcon As Object,
                         <[Optional]> IconFileName As Object, <[Optional]> IconIndex As Object, <[Optional]> IconLabel As Object,
                         <[Optional]> NoHTMLFormatting As Object)
        ReadOnly Property QueryTables As QueryTables
        ReadOnly Property Range As Range
        ReadOnly Property Rows As Range
        ReadOnly Property UsedRange As Range
    End Interface
End Namespace
