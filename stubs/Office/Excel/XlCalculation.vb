' Stand-in for Excel (Microsoft.Office.Interop.Excel): calculation modes.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum
End Namespace
