' Stand-in for Excel (Microsoft.Office.Interop.Excel): file formats of SaveAs (the stand-in writes its text form for any).
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlFileFormat
        xlOpenXMLWorkbook = 51
        xlOpenXMLWorkbookMacroEnabled = 52
    End Enum
End Namespace
