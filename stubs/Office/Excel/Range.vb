' Stand-in for Excel (Microsoft.Office.Interop.Excel): a range of cells. Value takes its argument as on the real interop; Range(...) goes through the default Item of the range from this range's top left cell.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2008")>
    Public Interface Range
        ''' <summary>
        ''' Address takes no arguments here; on the interop its optional arguments choose absolute
        ''' or relative rows and columns and the reference style.
        ''' </summary>
        ReadOnly Property Address As String
        Function AutoFit() As Object
        ReadOnly Property Borders As Borders
        Function Clear() As Object
        Function ClearContents() As Object
        ReadOnly Property Column As Integer
        Function Copy(<[Optional]> Destination As Object) As Object
        ReadOnly Property Count As Integer
        Function [End](Direction As XlDirection) As Range
        ReadOnly Property EntireColumn As Range
        ReadOnly Property EntireRow As Range
        Function Find(What As Object, <[Optional]> After As Object, <[Optional]> LookIn As Object, <[Optional]> LookAt As Object,
                      <[Optional]> SearchOrder As Object, Optional SearchDirection As XlSearchDirection = XlSearchDirection.xlNext,
                      Optional MatchCase As Object = Nothing, Optional MatchByte As Object = Nothing, Optional SearchFormat As Object = Nothing) As Range
        ReadOnly Property Font As Font
        Property Hidden As Object
        Property HorizontalAlignment As Object
        <Dynamic> Default Property Item(RowIndex As Object, <[Optional]> ColumnIndex As Object) As <Dynamic> Object
        ReadOnly Property MergeCells As Object
        ReadOnly Property Range As Range
        ReadOnly Property Row As Integer
        ReadOnly Property Rows As Range
        Function [Select]() As Object
        Function SpecialCells(Type As XlCellType, <[Optional]> Value As Object) As Range
        ReadOnly Property Validation As Validation
        <Dynamic> Property Value(<[Optional]> RangeValueDataType As Object) As <Dynamic> Object
        <Dynamic> Property Value2 As <Dynamic> Object
        Property VerticalAlignment As Object
    End Interface
End Namespace
