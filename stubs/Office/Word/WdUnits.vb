' Stand-in for Word (Microsoft.Office.Interop.Word): units of Range.MoveEnd.
Namespace Microsoft.Office.Interop.Word
    Public Enum WdUnits
        wdCharacter = 1
    End Enum
End Namespace
