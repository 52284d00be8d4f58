' Stand-in for Excel (Microsoft.Office.Interop.Excel): directions of Range.Find.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlSearchDirection
        xlNext = 1
        xlPrevious = 2
    End Enum
End Namespace
