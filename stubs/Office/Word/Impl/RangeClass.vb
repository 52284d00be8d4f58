' Stand-in for Word (Microsoft.Office.Interop.Word): a range of text: a table cell (its text ends with the end-of-cell mark, CR and BEL, which counts as one character), a paragraph or a field result.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class RangeClass
        Implements Range

        Private _cut As Integer
        Private _endMark As Boolean
        Private ReadOnly _read As Func(Of String)
        Private ReadOnly _write As Action(Of String)

        Friend Sub New(read As Func(Of String), write As Action(Of String), endMark As Boolean)
            _read = read
            _write = write
            _endMark = endMark
        End Sub

        ' Works out the text as arithmetic ("12", "3+4", "2*(1,5)") as Word's Calculate does.
        Public Function Calculate() As Single Implements Range.Calculate
            Dim text As String = _read().Trim()
            If text = "" Then Return 0
            Dim number As Double
            If Double.TryParse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, number) Then Return CSng(number)
            Try
                Return Convert.ToSingle(New Data.DataTable().Compute(text.Replace(","c, "."c), Nothing), Globalization.CultureInfo.InvariantCulture)
            Catch ex As Exception
                Throw TabText.ComError("The expression can't be calculated: " & text)
            End Try
        End Function

        ' Moves the end back by -Count characters (the end-of-cell mark first); forward is not kept.
        Public Function MoveEnd(<[Optional]> Unit As Object, <[Optional]> Count As Object) As Integer Implements Range.MoveEnd
            Dim characters As Integer = If(TabText.IsMissing(Count), 1, CInt(Count))
            If characters >= 0 Then Return 0
            Dim moved As Integer = 0
            If _endMark Then
                _endMark = False
                moved = 1
            End If
            Dim available As Integer = _read().Length - _cut
            Dim more As Integer = Math.Min(-characters - moved, available)
            _cut += more
            Return -(moved + more)
        End Function

        Public Property Text As String Implements Range.Text
            Get
                Dim content As String = _read()
                content = content.Substring(0, content.Length - Math.Min(_cut, content.Length))
                Return If(_endMark, content & vbCr & ChrW(7), content)
            End Get
            Set(value As String)
                If value Is Nothing Then value = ""
                _write(value.TrimEnd(ChrW(7)).TrimEnd(ChrW(13)))
                _cut = 0
            End Set
        End Property

    End Class
End Namespace
