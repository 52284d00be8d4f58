' Stand-in for Word (Microsoft.Office.Interop.Word): a document variable.
Namespace Microsoft.Office.Interop.Word
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B3011")>
    Public Interface Variable
        ReadOnly Property Name As String
        Property Value As String
    End Interface
End Namespace
