' Stand-in for Excel (Microsoft.Office.Interop.Excel): border weights.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlBorderWeight
        xlThick = 4
    End Enum
End Namespace
