' Stand-in for Excel (Microsoft.Office.Interop.Excel): whole or part matches of Range.Find.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlLookAt
        xlPart = 2
        xlWhole = 1
    End Enum
End Namespace
