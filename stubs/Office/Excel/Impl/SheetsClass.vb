' Stand-in for Excel (Microsoft.Office.Interop.Excel): the worksheets of a workbook.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class SheetsClass
        Implements Sheets

        Private ReadOnly _workbook As WorkbookClass

        Friend Sub New(workbook As WorkbookClass)
            _workbook = workbook
        End Sub

        ' New sheets go before Before, after After, or else before the active sheet.
        Public Function Add(<[Optional]> Before As Object, <[Optional]> After As Object, <[Optional]> Count As Object, <[Optional]> Type As Object) As Object Implements Sheets.Add
            ' Type is ignored, so a worksheet is always added, whereas Excel uses Type to add a
            ' chart or another sheet type instead.
            Dim position As Integer
            If Not TabText.IsMissing(Before) Then
                position = _workbook.SheetList.IndexOf(DirectCast(Before, WorksheetClass))
            ElseIf Not TabText.IsMissing(After) Then
                position = _workbook.SheetList.IndexOf(DirectCast(After, WorksheetClass)) + 1
            Else
                position = Math.Max(0, _workbook.SheetList.IndexOf(TryCast(_workbook.ActiveSheet, WorksheetClass)))
            End If
            Dim added As WorksheetClass = Nothing
            For number As Integer = 1 To If(TabText.IsMissing(Count), 1, CInt(Count))
                added = New WorksheetClass(_workbook, _workbook.UniqueSheetName(""))
                _workbook.SheetList.Insert(position, added)
                position += 1
            Next
            added.Activate()
            Return added
        End Function

        Public ReadOnly Property Count As Integer Implements Sheets.Count
            Get
                Return _workbook.SheetList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _workbook.SheetList.ToList().GetEnumerator()
        End Function

        ' By position (from 1) or by name.
        Default Public ReadOnly Property Item(Index As Object) As Object Implements Sheets.Item
            Get
                Dim found As WorksheetClass
                If TypeOf Index Is String Then
                    found = _workbook.SheetList.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    Dim position As Integer = CInt(Index)
                    found = If(position >= 1 AndAlso position <= _workbook.SheetList.Count, _workbook.SheetList(position - 1), Nothing)
                End If
                If found Is Nothing Then Throw TabText.ComError("Subscript out of range: " & CStr(Index))
                Return found
            End Get
        End Property

    End Class
End Namespace
