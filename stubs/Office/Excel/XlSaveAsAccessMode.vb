' Stand-in for Excel (Microsoft.Office.Interop.Excel): access modes of SaveAs.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum
End Namespace
