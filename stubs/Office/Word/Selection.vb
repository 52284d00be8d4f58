' Stand-in for Word (Microsoft.Office.Interop.Word): the selection: a table cell, a table row or a paragraph.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B300E")>
    Public Interface Selection
        ReadOnly Property Columns As Columns
        Function [GoTo](<[Optional]> What As Object, <[Optional]> Which As Object, <[Optional]> Count As Object, <[Optional]> Name As Object) As Range
        Sub InsertRowsBelow(<[Optional]> NumRows As Object)
        ReadOnly Property Rows As Rows
        ReadOnly Property Tables As Tables
    End Interface
End Namespace
