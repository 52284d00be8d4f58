' Stand-in for Excel (Microsoft.Office.Interop.Excel): the data validation of a range.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B200A")>
    Public Interface Validation
        Sub Add(Type As XlDVType, <[Optional]> AlertStyle As Object, <[Optional]> [Operator] As Object, <[Optional]> Formula1 As Object, <[Optional]> Formula2 As Object)
        Sub Delete()
        Property ErrorMessage As String
        Property ErrorTitle As String
        Property IgnoreBlank As Boolean
        Property InCellDropdown As Boolean
        Property InputMessage As String
        Property InputTitle As String
        Property ShowError As Boolean
        Property ShowInput As Boolean
    End Interface
End Namespace
