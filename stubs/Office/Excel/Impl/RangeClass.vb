' Stand-in for Excel (Microsoft.Office.Interop.Excel): a rectangular range of cells of a worksheet.
' Its values live in the worksheet; borders, font, alignment and validation live with the range
' object only, as the stand-in writes no formatting to its files.
Imports System.Globalization
Imports System.Windows.Forms
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class RangeClass
        Implements Range

        Friend Const CellsKind As Integer = 0
        Friend Const ColumnsKind As Integer = 1
        Friend Const MaxColumns As Integer = 16384
        Friend Const MaxRows As Integer = 1048576
        Friend Const RowsKind As Integer = 2

        Private _borders As BordersClass
        Private ReadOnly _bottom As Integer
        Private _font As FontClass
        Private ReadOnly _kind As Integer
        Private ReadOnly _left As Integer
        Private ReadOnly _right As Integer
        Private ReadOnly _sheet As WorksheetClass
        Private ReadOnly _top As Integer
        Private _validation As ValidationClass

        Friend Sub New(sheet As WorksheetClass, top As Integer, left As Integer, bottom As Integer, right As Integer, Optional kind As Integer = CellsKind)
            If top < 1 OrElse left < 1 OrElse bottom > MaxRows OrElse right > MaxColumns OrElse top > bottom OrElse left > right Then
                Throw TabText.ComError("Application-defined or object-defined error.")
            End If
            _sheet = sheet
            _top = top
            _left = left
            _bottom = bottom
            _right = right
            _kind = kind
        End Sub

        ''' <summary>
        ''' Always the absolute A1 form, which is Excel's default; this stub takes none of Excel's
        ''' arguments for relative or R1C1 addresses.
        ''' </summary>
        Public ReadOnly Property Address As String Implements Range.Address
            Get
                If _top = 1 AndAlso _bottom = MaxRows Then Return "$" & ColumnName(_left) & ":$" & ColumnName(_right)
                If _left = 1 AndAlso _right = MaxColumns Then Return "$" & _top & ":$" & _bottom
                Dim first As String = "$" & ColumnName(_left) & "$" & _top
                If _top = _bottom AndAlso _left = _right Then Return first
                Return first & ":$" & ColumnName(_right) & "$" & _bottom
            End Get
        End Property

        ' A cell reference ("B3", "$B$3", "A1:C4", "B:D", "2:5") or a defined name, relative to this
        ' range's top left cell as Range.Range is.
        Friend Function Area(reference As String) As RangeClass
            Dim named As NameClass = _sheet.Workbook.FindName(reference)
            If named IsNot Nothing Then Return DirectCast(named.RefersToRange, RangeClass)
            Dim parts As String() = reference.Replace("$", "").Split(":"c)
            If parts.Length > 2 OrElse parts.Any(Function(p) p = "") Then Throw TabText.ComError("Method 'Range' failed: " & reference)
            Dim corners = parts.Select(Function(p) ParseCorner(p)).ToList()
            Dim top As Integer = corners.Min(Function(c) c.Item1)
            Dim left As Integer = corners.Min(Function(c) c.Item2)
            Dim bottom As Integer = corners.Max(Function(c) If(c.Item1 = 0, MaxRows, c.Item1))
            Dim right As Integer = corners.Max(Function(c) If(c.Item2 = 0, MaxColumns, c.Item2))
            If top = 0 Then top = 1
            If left = 0 Then left = 1
            If corners.Any(Function(c) (c.Item1 = 0) <> (corners(0).Item1 = 0) OrElse (c.Item2 = 0) <> (corners(0).Item2 = 0)) Then
                Throw TabText.ComError("Method 'Range' failed: " & reference)
            End If
            Return New RangeClass(_sheet, _top + top - 1, _left + left - 1, Math.Min(MaxRows, _top + bottom - 1), Math.Min(MaxColumns, _left + right - 1))
        End Function

        Public Function AutoFit() As Object Implements Range.AutoFit
            ' Column widths are not kept by the stand-in.
            Return True
        End Function

        Public ReadOnly Property Borders As Borders Implements Range.Borders
            Get
                If _borders Is Nothing Then _borders = New BordersClass()
                Return _borders
            End Get
        End Property

        Friend ReadOnly Property Bottom As Integer
            Get
                Return _bottom
            End Get
        End Property

        Public Function Clear() As Object Implements Range.Clear
            ' Empties only the values, as ClearContents does; Excel's Clear also removes the
            ' formats.
            Return ClearContents()
        End Function

        Public Function ClearContents() As Object Implements Range.ClearContents
            _sheet.ClearArea(_top, _left, _bottom, _right)
            Return True
        End Function

        Public ReadOnly Property Column As Integer Implements Range.Column
            Get
                Return _left
            End Get
        End Property

        Friend Shared Function ColumnName(column As Integer) As String
            Dim name As String = ""
            While column > 0
                name = ChrW(AscW("A"c) + (column - 1) Mod 26) & name
                column = (column - 1) \ 26
            End While
            Return name
        End Function

        Private Shared Function ColumnNumber(letters As String) As Integer
            Dim number As Integer = 0
            If letters.Length > 3 Then Return 0
            For Each c As Char In letters.ToUpperInvariant()
                If c < "A"c OrElse c > "Z"c Then Return 0
                number = number * 26 + (AscW(c) - AscW("A"c) + 1)
            Next
            Return number
        End Function

        ' The values as tab-separated text, one line per row, within the used part of the sheet.
        Private Function ContentText() As String
            Dim used = _sheet.UsedBounds()
            Dim lines As New List(Of String)
            For row As Integer = _top To Math.Min(_bottom, used.Item3)
                Dim fields As New List(Of String)
                For column As Integer = _left To Math.Min(_right, used.Item4)
                    Dim value As Object = _sheet.GetValue(row, column)
                    fields.Add(If(value Is Nothing, "", Convert.ToString(value, CultureInfo.CurrentCulture)))
                Next
                lines.Add(String.Join(vbTab, fields))
            Next
            Return String.Join(vbCrLf, lines) & vbCrLf
        End Function

        Public Function Copy(<[Optional]> Destination As Object) As Object Implements Range.Copy
            If TabText.IsMissing(Destination) Then
                ' Only tab-separated values go to the clipboard here; Excel also places formatted
                ' data there and marks the copied range for pasting.
                Clipboard.SetText(ContentText())
                Return True
            End If
            Dim target As RangeClass = DirectCast(Destination, RangeClass)
            Dim values As New List(Of Tuple(Of Integer, Integer, Object))
            For Each cell In _sheet.FilledCells(_top, _left, _bottom, _right)
                values.Add(Tuple.Create(cell.Item1 - _top, cell.Item2 - _left, _sheet.GetValue(cell.Item1, cell.Item2)))
            Next
            ' Only values are copied in this stub; Excel copies formats and formulas too.
            target._sheet.ClearArea(target._top, target._left, Math.Min(MaxRows, target._top + _bottom - _top), Math.Min(MaxColumns, target._left + _right - _left))
            For Each entry In values
                target._sheet.SetValue(target._top + entry.Item1, target._left + entry.Item2, entry.Item3)
            Next
            Return True
        End Function

        Public ReadOnly Property Count As Integer Implements Range.Count
            Get
                If _kind = ColumnsKind Then Return _right - _left + 1
                If _kind = RowsKind Then Return _bottom - _top + 1
                Return CInt(CLng(_bottom - _top + 1) * (_right - _left + 1))
            End Get
        End Property

        ' Ctrl+arrow: along filled cells to the last one before a gap, otherwise to the next filled
        ' cell or the edge of the sheet.
        Public Function [End](Direction As XlDirection) As Range Implements Range.End
            Dim rowStep As Integer = If(Direction = XlDirection.xlUp, -1, If(Direction = XlDirection.xlDown, 1, 0))
            Dim columnStep As Integer = If(Direction = XlDirection.xlToLeft, -1, If(Direction = XlDirection.xlToRight, 1, 0))
            Dim row As Integer = _top
            Dim column As Integer = _left
            Dim inside = Function(r As Integer, c As Integer) r >= 1 AndAlso r <= MaxRows AndAlso c >= 1 AndAlso c <= MaxColumns
            If inside(row + rowStep, column + columnStep) AndAlso _sheet.HasValue(row, column) AndAlso _sheet.HasValue(row + rowStep, column + columnStep) Then
                While inside(row + rowStep, column + columnStep) AndAlso _sheet.HasValue(row + rowStep, column + columnStep)
                    row += rowStep
                    column += columnStep
                End While
            ElseIf inside(row + rowStep, column + columnStep) Then
                Dim used = _sheet.UsedBounds()
                Do
                    row += rowStep
                    column += columnStep
                    ' Beyond the used part of the sheet there is nothing to stop at.
                    If rowStep = -1 AndAlso row > used.Item3 Then row = Math.Max(used.Item3, 1)
                    If columnStep = -1 AndAlso column > used.Item4 Then column = Math.Max(used.Item4, 1)
                    If rowStep = 1 AndAlso row > used.Item3 Then row = MaxRows
                    If columnStep = 1 AndAlso column > used.Item4 Then column = MaxColumns
                Loop While Not _sheet.HasValue(row, column) AndAlso inside(row + rowStep, column + columnStep)
            End If
            Return New RangeClass(_sheet, row, column, row, column)
        End Function

        Public ReadOnly Property EntireColumn As Range Implements Range.EntireColumn
            Get
                Return New RangeClass(_sheet, 1, _left, MaxRows, _right, ColumnsKind)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range Implements Range.EntireRow
            Get
                Return New RangeClass(_sheet, _top, 1, _bottom, MaxColumns, RowsKind)
            End Get
        End Property

        Public Function Find(What As Object, <[Optional]> After As Object, <[Optional]> LookIn As Object, <[Optional]> LookAt As Object,
                             <[Optional]> SearchOrder As Object, Optional SearchDirection As XlSearchDirection = XlSearchDirection.xlNext,
                             Optional MatchCase As Object = Nothing, Optional MatchByte As Object = Nothing, Optional SearchFormat As Object = Nothing) As Range Implements Range.Find
            Dim wanted As String = Convert.ToString(What, CultureInfo.CurrentCulture)
            Dim whole As Boolean = Not TabText.IsMissing(LookAt) AndAlso CInt(LookAt) = XlLookAt.xlWhole
            Dim comparison As StringComparison = If(Not TabText.IsMissing(MatchCase) AndAlso CBool(MatchCase), StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            ' LookIn, SearchOrder, MatchByte and SearchFormat are ignored, and matches run row by
            ' row; a missing LookAt or MatchCase means a part, case-blind match here, whereas
            ' Excel reuses the settings of its last search.
            Dim matches = _sheet.FilledCells(_top, _left, _bottom, _right).Where(
                Function(cell)
                    Dim text As String = Convert.ToString(_sheet.GetValue(cell.Item1, cell.Item2), CultureInfo.CurrentCulture)
                    Return If(whole, String.Equals(text, wanted, comparison), text.IndexOf(wanted, comparison) >= 0)
                End Function).ToList()
            If matches.Count = 0 Then Return Nothing
            Dim start As RangeClass = If(TabText.IsMissing(After), New RangeClass(_sheet, _top, _left, _top, _left), DirectCast(After, RangeClass))
            Dim afterStart As Func(Of Tuple(Of Integer, Integer), Boolean) = Function(cell) cell.Item1 > start._top OrElse (cell.Item1 = start._top AndAlso cell.Item2 > start._left)
            Dim beforeStart As Func(Of Tuple(Of Integer, Integer), Boolean) = Function(cell) cell.Item1 < start._top OrElse (cell.Item1 = start._top AndAlso cell.Item2 < start._left)
            Dim found As Tuple(Of Integer, Integer)
            If SearchDirection = XlSearchDirection.xlPrevious Then
                found = If(matches.LastOrDefault(beforeStart), matches.Last())
            Else
                found = If(matches.FirstOrDefault(afterStart), matches.First())
            End If
            Return New RangeClass(_sheet, found.Item1, found.Item2, found.Item1, found.Item2)
        End Function

        Public ReadOnly Property Font As Font Implements Range.Font
            Get
                If _font Is Nothing Then _font = New FontClass()
                Return _font
            End Get
        End Property

        Public Property Hidden As Object Implements Range.Hidden
            Get
                If _top = 1 AndAlso _bottom = MaxRows Then Return Enumerable.Range(_left, _right - _left + 1).All(Function(c) _sheet.HiddenColumns.Contains(c))
                If _left = 1 AndAlso _right = MaxColumns Then Return Enumerable.Range(_top, _bottom - _top + 1).All(Function(r) _sheet.HiddenRows.Contains(r))
                Throw TabText.ComError("Unable to get the Hidden property of the Range class")
            End Get
            Set(value As Object)
                Dim hide As Boolean = CBool(value)
                Dim change = Sub(items As HashSet(Of Integer), first As Integer, last As Integer)
                                 For index As Integer = first To last
                                     If hide Then items.Add(index) Else items.Remove(index)
                                 Next
                             End Sub
                If _top = 1 AndAlso _bottom = MaxRows Then
                    change(_sheet.HiddenColumns, _left, _right)
                ElseIf _left = 1 AndAlso _right = MaxColumns Then
                    change(_sheet.HiddenRows, _top, _bottom)
                Else
                    Throw TabText.ComError("Unable to set the Hidden property of the Range class")
                End If
            End Set
        End Property

        Public Property HorizontalAlignment As Object = 1 Implements Range.HorizontalAlignment

        ' Cells(row, column) relative to this range; with one argument the n-th cell, column (of
        ' Columns) or row (of Rows), or a reference or name; with two references or ranges, the
        ' range that spans both, as Range(cell1, cell2) takes them.
        <Dynamic> Default Public Property Item(RowIndex As Object, <[Optional]> ColumnIndex As Object) As <Dynamic> Object Implements Range.Item
            Get
                Return Resolve(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                Resolve(RowIndex, ColumnIndex).SetValues(value)
            End Set
        End Property

        Friend ReadOnly Property Left As Integer
            Get
                Return _left
            End Get
        End Property

        Public ReadOnly Property MergeCells As Object Implements Range.MergeCells
            Get
                ' The stand-in keeps no merged cells.
                Return False
            End Get
        End Property

        ' One part of a reference: "B3" gives (3, 2), "B" gives (0, 2), "3" gives (3, 0).
        Private Shared Function ParseCorner(part As String) As Tuple(Of Integer, Integer)
            Dim letters As String = New String(part.TakeWhile(Function(c) Char.IsLetter(c)).ToArray())
            Dim digits As String = part.Substring(letters.Length)
            Dim row As Integer = 0
            If digits <> "" AndAlso Not Integer.TryParse(digits, NumberStyles.None, CultureInfo.InvariantCulture, row) Then row = -1
            Dim column As Integer = If(letters = "", 0, ColumnNumber(letters))
            If row < 0 OrElse row > MaxRows OrElse column > MaxColumns OrElse (letters <> "" AndAlso column = 0) OrElse (letters = "" AndAlso digits = "") Then
                Throw TabText.ComError("Method 'Range' failed: " & part)
            End If
            Return Tuple.Create(row, column)
        End Function

        ' The sheet from this range's top left cell on, whose Item takes references relative to it.
        Public ReadOnly Property Range As Range Implements Range.Range
            Get
                Return New RangeClass(_sheet, _top, _left, RangeClass.MaxRows, RangeClass.MaxColumns)
            End Get
        End Property

        Private Function Resolve(RowIndex As Object, ColumnIndex As Object) As RangeClass
            If TabText.IsMissing(ColumnIndex) Then
                If TypeOf RowIndex Is RangeClass Then Return DirectCast(RowIndex, RangeClass)
                If TypeOf RowIndex Is String Then
                    Dim reference As String = CStr(RowIndex)
                    If _kind = ColumnsKind AndAlso reference.Replace("$", "").Split(":"c).All(Function(p) p <> "" AndAlso p.All(Function(c) Char.IsLetter(c))) Then
                        Return DirectCast(Area(reference).EntireColumn, RangeClass)
                    End If
                    If _kind = RowsKind AndAlso reference.Replace("$", "").Split(":"c).All(Function(p) p <> "" AndAlso p.All(Function(c) Char.IsDigit(c))) Then
                        Return DirectCast(Area(reference).EntireRow, RangeClass)
                    End If
                    Return Area(reference)
                End If
                Dim index As Integer = CInt(RowIndex)
                If _kind = ColumnsKind Then Return New RangeClass(_sheet, _top, _left + index - 1, _bottom, _left + index - 1, ColumnsKind)
                If _kind = RowsKind Then Return New RangeClass(_sheet, _top + index - 1, _left, _top + index - 1, _right, RowsKind)
                Dim width As Integer = _right - _left + 1
                Dim row As Integer = _top + (index - 1) \ width
                Dim column As Integer = _left + (index - 1) Mod width
                Return New RangeClass(_sheet, row, column, row, column)
            End If
            If TypeOf RowIndex Is String OrElse TypeOf RowIndex Is RangeClass Then
                Dim first As RangeClass = ToArea(RowIndex)
                Dim second As RangeClass = ToArea(ColumnIndex)
                Return New RangeClass(_sheet, Math.Min(first._top, second._top), Math.Min(first._left, second._left),
                                      Math.Max(first._bottom, second._bottom), Math.Max(first._right, second._right))
            End If
            Dim columnOffset As Integer = If(TypeOf ColumnIndex Is String, ColumnNumber(CStr(ColumnIndex)), CInt(ColumnIndex))
            Dim cellRow As Integer = _top + CInt(RowIndex) - 1
            Dim cellColumn As Integer = _left + columnOffset - 1
            Return New RangeClass(_sheet, cellRow, cellColumn, cellRow, cellColumn)
        End Function

        Friend ReadOnly Property Right As Integer
            Get
                Return _right
            End Get
        End Property

        Public ReadOnly Property Row As Integer Implements Range.Row
            Get
                Return _top
            End Get
        End Property

        Public ReadOnly Property Rows As Range Implements Range.Rows
            Get
                Return New RangeClass(_sheet, _top, _left, _bottom, _right, RowsKind)
            End Get
        End Property

        Public Function [Select]() As Object Implements Range.Select
            ' Only the top left cell becomes active here; Excel selects the whole range and fails
            ' when its sheet is not the active one.
            _sheet.ActiveRow = _top
            _sheet.ActiveColumn = _left
            Return True
        End Function

        ' Numbers are kept as Double, as Excel keeps them; an empty text or Nothing empties a cell;
        ' a two-dimensional array fills the range cell by cell.
        Friend Sub SetValues(value As Object)
            If TypeOf value Is Array AndAlso DirectCast(value, Array).Rank = 2 Then
                Dim values As Array = DirectCast(value, Array)
                ' An array smaller than the range leaves the other cells as they were, where Excel
                ' fills them with #N/A; extra array entries are dropped, as in Excel.
                For row As Integer = 0 To Math.Min(values.GetLength(0), _bottom - _top + 1) - 1
                    For column As Integer = 0 To Math.Min(values.GetLength(1), _right - _left + 1) - 1
                        _sheet.SetValue(_top + row, _left + column, values.GetValue(values.GetLowerBound(0) + row, values.GetLowerBound(1) + column))
                    Next
                Next
            ElseIf value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                _sheet.ClearArea(_top, _left, _bottom, _right)
            Else
                ' A one-dimensional array also lands here and is stored whole in each cell,
                ' whereas Excel spreads its items along a row.
                For row As Integer = _top To _bottom
                    For column As Integer = _left To _right
                        _sheet.SetValue(row, column, value)
                    Next
                Next
            End If
        End Sub

        Friend ReadOnly Property Sheet As WorksheetClass
            Get
                Return _sheet
            End Get
        End Property

        Public Function SpecialCells(Type As XlCellType, <[Optional]> Value As Object) As Range Implements Range.SpecialCells
            ' Only xlCellTypeLastCell is supported; every other type throws here, while Excel
            ' finds constants, blanks, formulas and other kinds of cells.
            If Type <> XlCellType.xlCellTypeLastCell Then Throw TabText.ComError("No cells were found.")
            Dim used = _sheet.UsedBounds()
            Return New RangeClass(_sheet, Math.Max(used.Item3, 1), Math.Max(used.Item4, 1), Math.Max(used.Item3, 1), Math.Max(used.Item4, 1))
        End Function

        Private Function ToArea(cell As Object) As RangeClass
            If TypeOf cell Is RangeClass Then Return DirectCast(cell, RangeClass)
            Return Area(CStr(cell))
        End Function

        Friend ReadOnly Property Top As Integer
            Get
                Return _top
            End Get
        End Property

        Public ReadOnly Property Validation As Validation Implements Range.Validation
            Get
                If _validation Is Nothing Then _validation = New ValidationClass()
                Return _validation
            End Get
        End Property

        ' One cell gives its value (Nothing when empty); more give a 1-based two-dimensional array.
        <Dynamic> Public Property Value(<[Optional]> RangeValueDataType As Object) As <Dynamic> Object Implements Range.Value
            Get
                ' RangeValueDataType is ignored, whereas Excel uses it to return the range in
                ' other forms, such as XML spreadsheet data.
                If _top = _bottom AndAlso _left = _right Then Return _sheet.GetValue(_top, _left)
                Dim values As Array = Array.CreateInstance(GetType(Object), New Integer() {_bottom - _top + 1, _right - _left + 1}, New Integer() {1, 1})
                For Each cell In _sheet.FilledCells(_top, _left, _bottom, _right)
                    values.SetValue(_sheet.GetValue(cell.Item1, cell.Item2), cell.Item1 - _top + 1, cell.Item2 - _left + 1)
                Next
                Return values
            End Get
            Set(value As Object)
                SetValues(value)
            End Set
        End Property

        <Dynamic> Public Property Value2 As <Dynamic> Object Implements Range.Value2
            Get
                ' Same result as Value here; Excel's Value gives Date and Currency cells as Date
                ' and Decimal, which Value2 returns as Double.
                Return Value(Type.Missing)
            End Get
            Set(value As Object)
                SetValues(value)
            End Set
        End Property

        Public Property VerticalAlignment As Object = -4107 Implements Range.VerticalAlignment

    End Class
End Namespace
