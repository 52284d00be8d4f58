' Stand-in for Excel (Microsoft.Office.Interop.Excel): how a query table splits a text file.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlTextParsingType
        xlDelimited = 1
    End Enum
End Namespace
