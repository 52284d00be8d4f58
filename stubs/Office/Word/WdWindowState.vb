' Stand-in for Word (Microsoft.Office.Interop.Word): window states.
Namespace Microsoft.Office.Interop.Word
    Public Enum WdWindowState
        wdWindowStateMaximize = 1
    End Enum
End Namespace
