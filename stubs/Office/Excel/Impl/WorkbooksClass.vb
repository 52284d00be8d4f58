' Stand-in for Excel (Microsoft.Office.Interop.Excel): the open workbooks.
Imports System.IO
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class WorkbooksClass
        Implements Workbooks

        Private ReadOnly _application As ApplicationClass

        Friend Sub New(application As ApplicationClass)
            _application = application
        End Sub

        ' A new workbook, or a copy of the template file (plain text form) without its path.
        Public Function Add(<[Optional]> Template As Object) As Workbook Implements Workbooks.Add
            If TabText.IsMissing(Template) Then Return _application.NewWorkbook(_application.SheetsInNewWorkbook)
            Dim path As String = TabText.FullPath(CStr(Template))
            If Not File.Exists(path) Then Throw TabText.ComError("'" & path & "' could not be found.")
            ' The copy is named after the template file without its extension, so Report.txt gives
            ' Report; Excel adds a number to the template's name, as Report1.
            Dim workbook As WorkbookClass = _application.NewWorkbook(0, IO.Path.GetFileNameWithoutExtension(path))
            workbook.Load(path)
            Return workbook
        End Function

        Public ReadOnly Property Count As Integer Implements Workbooks.Count
            Get
                Return _application.WorkbookList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator
            Return _application.WorkbookList.ToList().GetEnumerator()
        End Function

        ' By position (from 1) or by name ("Book1", "Report.xlsx").
        Default Public ReadOnly Property Item(Index As Object) As Workbook Implements Workbooks.Item
            Get
                Dim found As WorkbookClass
                If TypeOf Index Is String Then
                    found = _application.WorkbookList.FirstOrDefault(Function(w) String.Equals(w.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    Dim position As Integer = CInt(Index)
                    found = If(position >= 1 AndAlso position <= _application.WorkbookList.Count, _application.WorkbookList(position - 1), Nothing)
                End If
                If found Is Nothing Then Throw TabText.ComError("Subscript out of range: " & CStr(Index))
                Return found
            End Get
        End Property

        ' Reads a workbook file in the plain text form; a workbook already open from it is returned.
        Public Function Open(Filename As String) As Workbook Implements Workbooks.Open
            Dim path As String = TabText.FullPath(Filename)
            Dim alreadyOpen As WorkbookClass = _application.WorkbookList.FirstOrDefault(Function(w) String.Equals(w.FullName, path, StringComparison.OrdinalIgnoreCase))
            If alreadyOpen IsNot Nothing Then Return alreadyOpen
            If Not File.Exists(path) Then Throw TabText.ComError("'" & path & "' could not be found.")
            Dim workbook As WorkbookClass = _application.NewWorkbook(0, IO.Path.GetFileName(path))
            workbook.Load(path)
            workbook.FullName = path
            Return workbook
        End Function

    End Class
End Namespace
