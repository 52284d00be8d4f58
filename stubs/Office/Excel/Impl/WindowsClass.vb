' Stand-in for Excel (Microsoft.Office.Interop.Excel): the one window of a workbook.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class WindowsClass
        Implements Windows

        Private ReadOnly _workbook As WorkbookClass

        Friend Sub New(workbook As WorkbookClass)
            _workbook = workbook
        End Sub

        Public ReadOnly Property Count As Integer Implements Windows.Count
            Get
                ' Always 1 here, while Excel counts every window open on the workbook, such as
                ' ones added with New Window.
                Return 1
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Window Implements Windows.Item
            Get
                If TypeOf Index Is String AndAlso String.Equals(CStr(Index), _workbook.Name, StringComparison.OrdinalIgnoreCase) Then Return _workbook.Window
                If Not TypeOf Index Is String AndAlso CInt(Index) = 1 Then Return _workbook.Window
                Throw TabText.ComError("The window " & CStr(Index) & " does not exist.")
            End Get
        End Property

    End Class
End Namespace
