' Stand-in for the Excel and Word host programs: the plain tab-separated text form in which the
' stand-in keeps workbooks and documents. A file is a list of sections, each starting with a
' line "[name]"; every other line is one row of tab-separated fields. In a field a backslash,
' tab, line feed and carriage return are written as \\, \t, \n and \r, and a leading "[" as \[.
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace OfficeStandIn
    Friend Module TabText

        ' The error the host programs raise through COM for a name, file or member they can't find.
        Public Function ComError(message As String) As COMException
            Return New COMException(message, &H800A03EC)
        End Function

        Public Function Escape(value As Object) As String
            If value Is Nothing Then Return ""
            Dim text As String
            If TypeOf value Is IFormattable AndAlso Not TypeOf value Is DateTime Then
                text = DirectCast(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Else
                text = value.ToString()
            End If
            text = text.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbLf, "\n").Replace(vbCr, "\r")
            If text.StartsWith("[") Then text = "\" & text
            Return text
        End Function

        ' True for an argument left out: Nothing or Type.Missing.
        ' The full path of a file name as the host programs take it: a backslash also separates
        ' folders where the system's separator is the slash.
        Public Function FullPath(fileName As String) As String
            If IO.Path.DirectorySeparatorChar = "/"c Then fileName = fileName.Replace("\"c, "/"c)
            Return IO.Path.GetFullPath(fileName)
        End Function

        Public Function IsMissing(value As Object) As Boolean
            Return value Is Nothing OrElse TypeOf value Is Reflection.Missing
        End Function

        ' A field read back from a file: a number becomes a Double, TRUE or FALSE (any case) a
        ' Boolean, as Excel keeps them; any other text stays text.
        Public Function ParseCell(field As String) As Object
            Dim text As String = Unescape(field)
            Dim number As Double
            Dim flag As Boolean
            If text.Trim() = text AndAlso Boolean.TryParse(text, flag) Then Return flag
            If text <> "" AndAlso text.Trim() = text AndAlso
               Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) AndAlso
               Not Double.IsInfinity(number) AndAlso Not Double.IsNaN(number) Then
                Return number
            End If
            Return text
        End Function

        Public Function ReadSections(path As String) As List(Of KeyValuePair(Of String, List(Of String())))
            Dim sections As New List(Of KeyValuePair(Of String, List(Of String())))
            Dim rows As List(Of String()) = Nothing
            For Each line As String In File.ReadAllLines(path, Encoding.UTF8)
                If line.StartsWith("[") AndAlso line.EndsWith("]") AndAlso line.Length >= 2 Then
                    rows = New List(Of String())
                    sections.Add(New KeyValuePair(Of String, List(Of String()))(line.Substring(1, line.Length - 2), rows))
                Else
                    If rows Is Nothing Then
                        rows = New List(Of String())
                        sections.Add(New KeyValuePair(Of String, List(Of String()))("", rows))
                    End If
                    rows.Add(line.Split(ChrW(9)))
                End If
            Next
            Return sections
        End Function

        Public Function Unescape(field As String) As String
            Dim text As New StringBuilder()
            Dim index As Integer = 0
            While index < field.Length
                Dim c As Char = field(index)
                If c = "\"c AndAlso index + 1 < field.Length Then
                    index += 1
                    Select Case field(index)
                        Case "t"c : text.Append(vbTab)
                        Case "n"c : text.Append(vbLf)
                        Case "r"c : text.Append(vbCr)
                        Case Else : text.Append(field(index))
                    End Select
                Else
                    text.Append(c)
                End If
                index += 1
            End While
            Return text.ToString()
        End Function

        ' Empty fields at the end of a row are left out unless keepWidth (as for the rows of a table).
        Public Sub WriteSections(path As String, sections As List(Of KeyValuePair(Of String, List(Of String()))), Optional keepWidth As Boolean = False)
            Dim text As New StringBuilder()
            For Each section In sections
                text.Append("[").Append(section.Key).Append("]").Append(vbLf)
                For Each row As String() In section.Value
                    Dim count As Integer = row.Length
                    While Not keepWidth AndAlso count > 0 AndAlso row(count - 1) = ""
                        count -= 1
                    End While
                    text.Append(String.Join(vbTab, row, 0, count)).Append(vbLf)
                Next
            Next
            File.WriteAllText(path, text.ToString(), New UTF8Encoding(False))
        End Sub

    End Module
End Namespace
