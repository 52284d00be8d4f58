' Stand-in for Excel (Microsoft.Office.Interop.Excel): page orientations.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlPageOrientation
        xlLandscape = 2
        xlPortrait = 1
    End Enum
End Namespace
