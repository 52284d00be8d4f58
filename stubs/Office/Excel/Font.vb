' Stand-in for Excel (Microsoft.Office.Interop.Excel): the Font of a range.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2003")>
    Public Interface Font
        Property Bold As Object
        Property Size As Object
    End Interface
End Namespace
