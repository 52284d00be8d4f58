' Inserts text into a TextBox in place of its selection, and selects a "%"-delimited span around a
' remembered caret position. SetTextCursorPosition stores that position in lastPosition, which
' MarkText then reads, so it must be called first.
Namespace PWInspect
Partial Public Class DialogFormat

    Private lastPosition As Int32


    Friend Sub InsertSymbolInText(ByRef txt As TextBox, ByVal text2insert As String)

        If Not txt Is Nothing Then

            Dim selectionLength As Int64 = txt.SelectionLength
            Dim selectionStart As Int32 = txt.SelectionStart

            ' Splitting at the selection drops the selected text, so the insert replaces it; with
            ' no selection it is a plain insert at the caret.
            Dim textBeforeSelection As String = txt.Text.Substring(0, selectionStart)
            Dim textAfterSelection As String = txt.Text.Substring(CInt(selectionStart + selectionLength))

            Dim textToInsert As String = text2insert

            txt.Text = textBeforeSelection & textToInsert & textAfterSelection

            txt.SelectionStart = selectionStart + textToInsert.Length

            txt.Focus()

        End If
    End Sub

    Friend Sub SetTextCursorPosition(ByVal position As Int32)
        lastPosition = position
    End Sub

    Friend Sub MarkText(ByRef sourceTB As TextBox)

        Dim indexStart As Int32
        Dim indexEnd As Int32
        Dim delta As Int32
        Dim sChar As String = "%"

        Try

            indexStart = delta + sourceTB.Text.LastIndexOf(sChar, 0)

            ' Searches backward from lastPosition. For "a%bc%d" at 3 this gives 1, IndexOf gives
            ' 4, and "%bc" is selected.
            indexStart = sourceTB.Text.LastIndexOf(sChar, lastPosition)

            If indexStart < 0 Then
                Exit Sub
            End If

            indexEnd = sourceTB.Text.IndexOf(sChar, lastPosition)

            sourceTB.SelectionStart = indexStart

            ' A missing closing "%" selects to the end.
            If indexEnd > indexStart Then
                sourceTB.SelectionLength = indexEnd - indexStart
            Else
                sourceTB.SelectionLength = sourceTB.Text.Length - indexStart
            End If

        Catch ex As Exception

        End Try


    End Sub

End Class
End Namespace
