' Stand-in for Excel (Microsoft.Office.Interop.Excel): horizontal alignments.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum
End Namespace
