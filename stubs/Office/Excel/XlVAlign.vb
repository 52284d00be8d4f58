' Stand-in for Excel (Microsoft.Office.Interop.Excel): vertical alignments.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlVAlign
        xlVAlignTop = -4160
    End Enum
End Namespace
