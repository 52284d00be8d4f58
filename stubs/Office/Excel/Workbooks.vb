' Stand-in for Excel (Microsoft.Office.Interop.Excel): the open workbooks.
Namespace Microsoft.Office.Interop.Excel
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B200F")>
    Public Interface Workbooks
        Function Add(<[Optional]> Template As Object) As Workbook
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(Index As Object) As Workbook
        ''' <summary>
        ''' Only Filename is taken; Excel's Open also has optional arguments such as ReadOnly and
        ''' Password, so calls that pass them don't compile against this stub.
        ''' </summary>
        Function Open(Filename As String) As Workbook
    End Interface
End Namespace
