' Stand-in for Excel (Microsoft.Office.Interop.Excel): directions of Range.End.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDirection
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
        xlUp = -4162
    End Enum
End Namespace
