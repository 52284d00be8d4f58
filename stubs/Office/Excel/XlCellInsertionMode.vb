' Stand-in for Excel (Microsoft.Office.Interop.Excel): how a query table makes room for its data.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlCellInsertionMode
        xlInsertDeleteCells = 1
    End Enum
End Namespace
