' Stand-in for Excel (Microsoft.Office.Interop.Excel): text qualifiers of a query table.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlTextQualifier
        xlTextQualifierDoubleQuote = 1
    End Enum
End Namespace
