' Stand-in for Excel (Microsoft.Office.Interop.Excel): what Range.Find looks in.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlFindLookIn
        xlValues = -4163
    End Enum
End Namespace
