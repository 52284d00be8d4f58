' Stand-in for Excel (Microsoft.Office.Interop.Excel): window states.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlWindowState
        xlMaximized = -4137
    End Enum
End Namespace
