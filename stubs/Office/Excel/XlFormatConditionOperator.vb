' Stand-in for Excel (Microsoft.Office.Interop.Excel): operators of a data validation.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlFormatConditionOperator
        xlBetween = 1
    End Enum
End Namespace
