' Stand-in for Excel (Microsoft.Office.Interop.Excel): alert styles of a data validation.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDVAlertStyle
        xlValidAlertStop = 1
    End Enum
End Namespace
