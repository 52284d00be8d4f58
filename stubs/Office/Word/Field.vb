' Stand-in for Word (Microsoft.Office.Interop.Word): a field: its code and its result text.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3009")>
    Public Interface Field
        ReadOnly Property Result As Range
        Property ShowCodes As Boolean
        Function Update() As Boolean
    End Interface
End Namespace
