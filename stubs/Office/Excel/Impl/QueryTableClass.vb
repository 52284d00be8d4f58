' Stand-in for Excel (Microsoft.Office.Interop.Excel): a query table: Refresh reads the delimited text file of its connection ("TEXT;<path>") into the cells at its destination.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class QueryTableClass
        Implements QueryTable

        Private ReadOnly _connection As String
        Private ReadOnly _destination As RangeClass
        Private _lastResult As Tuple(Of Integer, Integer)
        Private ReadOnly _owner As QueryTablesClass

        Friend Sub New(owner As QueryTablesClass, connection As String, destination As RangeClass)
            _owner = owner
            _connection = connection
            _destination = destination
        End Sub

        Public Property AdjustColumnWidth As Boolean = True Implements QueryTable.AdjustColumnWidth

        ' Removes the query table; the imported values stay.
        Public Sub Delete() Implements QueryTable.Delete
            _owner.Remove(Me)
        End Sub

        Public Property FieldNames As Boolean = True Implements QueryTable.FieldNames

        Public Property FillAdjacentFormulas As Boolean Implements QueryTable.FillAdjacentFormulas

        Public Property Name As String = "" Implements QueryTable.Name

        Public Property PreserveFormatting As Boolean = True Implements QueryTable.PreserveFormatting

        ''' <summary>
        ''' BackgroundQuery is ignored: the file is always read before Refresh returns, whereas
        ''' Excel, given True, refreshes in the background.
        ''' </summary>
        Public Function Refresh(<[Optional]> BackgroundQuery As Object) As Boolean Implements QueryTable.Refresh
            If Not _connection.StartsWith("TEXT;", StringComparison.OrdinalIgnoreCase) Then
                Throw TabText.ComError("The stand-in imports text files only: " & _connection)
            End If
            Dim path As String = TabText.FullPath(_connection.Substring(5))
            If Not File.Exists(path) Then Throw TabText.ComError("'" & path & "' could not be found.")
            Dim encoding As Encoding = Encoding.Default
            ' Platform values 1 to 3 (xlMacintosh, xlWindows, xlMSDOS) all use Encoding.Default in
            ' this stub, while Excel reads each with its own character set; larger values are code
            ' pages, as in Excel.
            If TextFilePlatform > 3 Then encoding = Encoding.GetEncoding(TextFilePlatform)
            Dim lines As String() = File.ReadAllLines(path, encoding)
            Dim sheet As WorksheetClass = _destination.Sheet
            ' The cells of the last import are emptied before the new data comes in.
            If _lastResult IsNot Nothing Then
                sheet.ClearArea(_destination.Top, _destination.Left, _destination.Top + _lastResult.Item1 - 1, _destination.Left + _lastResult.Item2 - 1)
            End If
            Dim width As Integer = 0
            Dim row As Integer = 0
            For Each line As String In lines.Skip(Math.Max(TextFileStartRow, 1) - 1)
                Dim fields As List(Of String) = SplitLine(line)
                For column As Integer = 0 To fields.Count - 1
                    sheet.SetValue(_destination.Top + row, _destination.Left + column, ToValue(fields(column)))
                Next
                width = Math.Max(width, fields.Count)
                row += 1
            Next
            _lastResult = Tuple.Create(row, width)
            Return True
        End Function

        Public Property RefreshOnFileOpen As Boolean Implements QueryTable.RefreshOnFileOpen

        Public Property RefreshPeriod As Integer Implements QueryTable.RefreshPeriod

        ''' <summary>
        ''' Only stored: Refresh overwrites the destination cells, whereas Excel's
        ''' xlInsertDeleteCells shifts neighbouring cells to fit the new data.
        ''' </summary>
        Public Property RefreshStyle As XlCellInsertionMode = XlCellInsertionMode.xlInsertDeleteCells Implements QueryTable.RefreshStyle

        Public Property RowNumbers As Boolean Implements QueryTable.RowNumbers

        Public Property SaveData As Boolean = True Implements QueryTable.SaveData

        Public Property SavePassword As Boolean Implements QueryTable.SavePassword

        ' Splits at the chosen delimiters; text in double quotes keeps its delimiters ("" is a quote).
        Private Function SplitLine(line As String) As List(Of String)
            Dim delimiters As New List(Of Char)
            If TextFileTabDelimiter Then delimiters.Add(ChrW(9))
            If TextFileSemicolonDelimiter Then delimiters.Add(";"c)
            If TextFileCommaDelimiter Then delimiters.Add(","c)
            If TextFileSpaceDelimiter Then delimiters.Add(" "c)
            If Not String.IsNullOrEmpty(TextFileOtherDelimiter) Then delimiters.Add(TextFileOtherDelimiter(0))
            Dim quoted As Boolean = TextFileTextQualifier = XlTextQualifier.xlTextQualifierDoubleQuote
            Dim fields As New List(Of String)
            Dim field As New StringBuilder()
            Dim inQuotes As Boolean = False
            Dim index As Integer = 0
            While index < line.Length
                Dim c As Char = line(index)
                If quoted AndAlso c = """"c Then
                    If inQuotes AndAlso index + 1 < line.Length AndAlso line(index + 1) = """"c Then
                        field.Append(""""c)
                        index += 1
                    Else
                        inQuotes = Not inQuotes
                    End If
                ElseIf Not inQuotes AndAlso delimiters.Contains(c) Then
                    fields.Add(field.ToString())
                    field.Clear()
                    If TextFileConsecutiveDelimiter Then
                        While index + 1 < line.Length AndAlso delimiters.Contains(line(index + 1))
                            index += 1
                        End While
                    End If
                Else
                    field.Append(c)
                End If
                index += 1
            End While
            fields.Add(field.ToString())
            Return fields
        End Function

        Public Property TextFileCommaDelimiter As Boolean Implements QueryTable.TextFileCommaDelimiter

        Public Property TextFileConsecutiveDelimiter As Boolean Implements QueryTable.TextFileConsecutiveDelimiter

        Public Property TextFileOtherDelimiter As String = "" Implements QueryTable.TextFileOtherDelimiter

        ''' <summary>
        ''' Only stored: Refresh splits every line at delimiters even for xlFixedWidth, which Excel
        ''' splits at fixed column positions.
        ''' </summary>
        Public Property TextFileParseType As XlTextParsingType = XlTextParsingType.xlDelimited Implements QueryTable.TextFileParseType

        Public Property TextFilePlatform As Integer = 2 Implements QueryTable.TextFilePlatform

        Public Property TextFilePromptOnRefresh As Boolean Implements QueryTable.TextFilePromptOnRefresh

        Public Property TextFileSemicolonDelimiter As Boolean Implements QueryTable.TextFileSemicolonDelimiter

        Public Property TextFileSpaceDelimiter As Boolean Implements QueryTable.TextFileSpaceDelimiter

        Public Property TextFileStartRow As Integer = 1 Implements QueryTable.TextFileStartRow

        Public Property TextFileTabDelimiter As Boolean = True Implements QueryTable.TextFileTabDelimiter

        Public Property TextFileTextQualifier As XlTextQualifier = XlTextQualifier.xlTextQualifierDoubleQuote Implements QueryTable.TextFileTextQualifier

        Public Property TextFileTrailingMinusNumbers As Boolean Implements QueryTable.TextFileTrailingMinusNumbers

        ' A number (with a trailing minus when TextFileTrailingMinusNumbers) becomes a Double.
        Private Function ToValue(field As String) As Object
            Dim text As String = field
            If TextFileTrailingMinusNumbers AndAlso text.Length > 1 AndAlso text.EndsWith("-") Then text = "-" & text.Substring(0, text.Length - 1)
            Dim number As Double
            If text <> "" AndAlso text.Trim() = text AndAlso Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) AndAlso
               Not Double.IsInfinity(number) AndAlso Not Double.IsNaN(number) Then
                Return number
            End If
            Return field
        End Function

    End Class
End Namespace
