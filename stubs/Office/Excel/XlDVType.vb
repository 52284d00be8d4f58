' Stand-in for Excel (Microsoft.Office.Interop.Excel): kinds of data validation.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDVType
        xlValidateList = 3
    End Enum
End Namespace
