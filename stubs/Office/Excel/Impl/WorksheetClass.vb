' Stand-in for Excel (Microsoft.Office.Interop.Excel): a worksheet; its cells are kept in memory and written by the workbook.
Imports System.Windows.Forms
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class WorksheetClass
        Implements Worksheet

        Private _name As String
        Private ReadOnly _queryTables As QueryTablesClass
        Private ReadOnly _values As New Dictionary(Of Long, Object)

        Friend Sub New(workbook As WorkbookClass, name As String)
            Me.Workbook = workbook
            _name = name
            _queryTables = New QueryTablesClass(Me)
        End Sub

        Public Sub Activate() Implements _Worksheet.Activate
            Workbook.ActiveSheetObject = Me
            Workbook.Application.ActiveWorkbookObject = Workbook
        End Sub

        Friend Property ActiveColumn As Integer = 1

        Friend Property ActiveRow As Integer = 1

        Public ReadOnly Property Cells As Range Implements _Worksheet.Cells
            Get
                Return WholeSheet
            End Get
        End Property

        Friend Sub ClearArea(top As Integer, left As Integer, bottom As Integer, right As Integer)
            For Each cell In FilledCells(top, left, bottom, right).ToList()
                _values.Remove(Key(cell.Item1, cell.Item2))
            Next
        End Sub

        Public ReadOnly Property Columns As Range Implements _Worksheet.Columns
            Get
                Return New RangeClass(Me, 1, 1, RangeClass.MaxRows, RangeClass.MaxColumns, RangeClass.ColumnsKind)
            End Get
        End Property

        ' Before or After another sheet of this workbook; with neither, into a new workbook.
        Public Sub Copy(<[Optional]> Before As Object, <[Optional]> After As Object) Implements _Worksheet.Copy
            Dim target As WorkbookClass = Workbook
            Dim position As Integer
            ' Before and After are looked up only among this workbook's sheets, and the copy then
            ' always goes into this workbook; Excel also takes a sheet of another workbook and
            ' copies the sheet there.
            If Not TabText.IsMissing(Before) Then
                position = Workbook.SheetList.IndexOf(DirectCast(Before, WorksheetClass))
            ElseIf Not TabText.IsMissing(After) Then
                position = Workbook.SheetList.IndexOf(DirectCast(After, WorksheetClass)) + 1
            Else
                target = Workbook.Application.NewWorkbook(0)
                position = 0
            End If
            Dim copied As New WorksheetClass(target, target.UniqueSheetName(_name))
            For Each entry In _values
                copied._values(entry.Key) = entry.Value
            Next
            copied.HiddenColumns.UnionWith(HiddenColumns)
            copied.HiddenRows.UnionWith(HiddenRows)
            target.SheetList.Insert(position, copied)
            copied.Activate()
        End Sub

        ' Filled cells of an area as (row, column), row by row.
        Friend Function FilledCells(top As Integer, left As Integer, bottom As Integer, right As Integer) As IEnumerable(Of Tuple(Of Integer, Integer))
            Return _values.Keys.Select(Function(k) Tuple.Create(CInt(k \ 65536), CInt(k Mod 65536))).
                Where(Function(c) c.Item1 >= top AndAlso c.Item1 <= bottom AndAlso c.Item2 >= left AndAlso c.Item2 <= right).
                OrderBy(Function(c) c.Item1).ThenBy(Function(c) c.Item2)
        End Function

        Friend Function GetValue(row As Integer, column As Integer) As Object
            Dim value As Object = Nothing
            _values.TryGetValue(Key(row, column), value)
            Return value
        End Function

        Friend Function HasValue(row As Integer, column As Integer) As Boolean
            Return _values.ContainsKey(Key(row, column))
        End Function

        Friend ReadOnly Property HiddenColumns As New HashSet(Of Integer)

        Friend ReadOnly Property HiddenRows As New HashSet(Of Integer)

        Private Shared Function Key(row As Integer, column As Integer) As Long
            Return CLng(row) * 65536 + column
        End Function

        ' Sheet names are unique in a workbook, 1 to 31 characters, without : \ / ? * [ ].
        Public Property Name As String Implements _Worksheet.Name
            Get
                Return _name
            End Get
            Set(value As String)
                ' A name that begins or ends with an apostrophe passes these checks, while Excel
                ' refuses it.
                If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny(":\/?*[]".ToCharArray()) >= 0 OrElse
                   Workbook.SheetList.Any(Function(s) s IsNot Me AndAlso String.Equals(s.Name, value, StringComparison.OrdinalIgnoreCase)) Then
                    Throw TabText.ComError("You typed an invalid name for a sheet or chart: " & value)
                End If
                _name = value
            End Set
        End Property

        ' Pastes the clipboard's text (tab-separated cells, one row a line) at the selected cell.
        Public Sub PasteSpecial(<[Optional]> Format As Object, <[Optional]> Link As Object, <[Optional]> DisplayAsIcon As Object,
                                <[Optional]> IconFileName As Object, <[Optional]> IconIndex As Object, <[Optional]> IconLabel As Object,
                                <[Optional]> NoHTMLFormatting As Object) Implements _Worksheet.PasteSpecial
            ' Format, Link and the other arguments are ignored, and only clipboard text is taken;
            ' each field is stored as a string, so 12 stays "12", where Excel turns pasted numbers
            ' into numbers.
            If Not Clipboard.ContainsText() Then Throw TabText.ComError("PasteSpecial method of Worksheet class failed")
            Dim lines As List(Of String) = Clipboard.GetText().Replace(vbCrLf, vbLf).Split(ChrW(10)).ToList()
            If lines.Count > 0 AndAlso lines(lines.Count - 1) = "" Then lines.RemoveAt(lines.Count - 1)
            For row As Integer = 0 To lines.Count - 1
                Dim fields As String() = lines(row).Split(ChrW(9))
                For column As Integer = 0 To fields.Length - 1
                    SetValue(ActiveRow + row, ActiveColumn + column, fields(column))
                Next
            Next
        End Sub

        Public ReadOnly Property QueryTables As QueryTables Implements _Worksheet.QueryTables
            Get
                Return _queryTables
            End Get
        End Property

        Public ReadOnly Property Range As Range Implements _Worksheet.Range
            Get
                Return WholeSheet
            End Get
        End Property

        Public ReadOnly Property Rows As Range Implements _Worksheet.Rows
            Get
                Return New RangeClass(Me, 1, 1, RangeClass.MaxRows, RangeClass.MaxColumns, RangeClass.RowsKind)
            End Get
        End Property

        Friend Sub SetValue(row As Integer, column As Integer, value As Object)
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                _values.Remove(Key(row, column))
            ElseIf TypeOf value Is Byte OrElse TypeOf value Is Short OrElse TypeOf value Is Integer OrElse TypeOf value Is Long OrElse
                   TypeOf value Is Single OrElse TypeOf value Is Decimal Then
                _values(Key(row, column)) = Convert.ToDouble(value)
            Else
                _values(Key(row, column)) = value
            End If
        End Sub

        ' (first row, first column, last row, last column) of the filled cells; zeros when empty.
        Friend Function UsedBounds() As Tuple(Of Integer, Integer, Integer, Integer)
            If _values.Count = 0 Then Return Tuple.Create(0, 0, 0, 0)
            Dim rows = _values.Keys.Select(Function(k) CInt(k \ 65536)).ToList()
            Dim columns = _values.Keys.Select(Function(k) CInt(k Mod 65536)).ToList()
            Return Tuple.Create(rows.Min(), columns.Min(), rows.Max(), columns.Max())
        End Function

        Public ReadOnly Property UsedRange As Range Implements _Worksheet.UsedRange
            Get
                Dim used = UsedBounds()
                If used.Item1 = 0 Then Return New RangeClass(Me, 1, 1, 1, 1)
                Return New RangeClass(Me, used.Item1, used.Item2, used.Item3, used.Item4)
            End Get
        End Property

        Friend ReadOnly Property WholeSheet As RangeClass
            Get
                Return New RangeClass(Me, 1, 1, RangeClass.MaxRows, RangeClass.MaxColumns)
            End Get
        End Property

        Friend ReadOnly Property Workbook As WorkbookClass

    End Class
End Namespace
