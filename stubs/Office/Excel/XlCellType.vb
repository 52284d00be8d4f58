' Stand-in for Excel (Microsoft.Office.Interop.Excel): kinds of special cells.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlCellType
        xlCellTypeLastCell = 11
    End Enum
End Namespace
