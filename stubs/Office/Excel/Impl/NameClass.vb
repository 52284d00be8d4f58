' Stand-in for Excel (Microsoft.Office.Interop.Excel): a defined name of a workbook, read from the workbook file ("[:Names]" section: name, reference such as Sheet1!$A$1).
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class NameClass
        Implements Name

        Private ReadOnly _workbook As WorkbookClass

        Friend Sub New(workbook As WorkbookClass, name As String, refersTo As String)
            _workbook = workbook
            Me.Name = name
            Me.RefersTo = refersTo
        End Sub

        Public Property Name As String Implements Name.Name

        Friend Property RefersTo As String

        Public ReadOnly Property RefersToRange As Range Implements Name.RefersToRange
            Get
                Dim reference As String = RefersTo.TrimStart("="c)
                ' A reference with no sheet part resolves on the first sheet here, while Excel's
                ' own RefersTo always names the sheet.
                Dim sheet As WorksheetClass = _workbook.SheetList(0)
                Dim mark As Integer = reference.LastIndexOf("!"c)
                If mark >= 0 Then
                    Dim sheetName As String = reference.Substring(0, mark).Trim("'"c)
                    sheet = _workbook.SheetList.FirstOrDefault(Function(s) String.Equals(s.Name, sheetName, StringComparison.OrdinalIgnoreCase))
                    If sheet Is Nothing Then Throw TabText.ComError("The name " & Name & " refers to a missing sheet.")
                    reference = reference.Substring(mark + 1)
                End If
                Return sheet.WholeSheet.Area(reference)
            End Get
        End Property

    End Class
End Namespace
