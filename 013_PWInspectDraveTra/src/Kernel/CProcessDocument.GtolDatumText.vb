' Builds the display strings of GTOL and datum items by filling placeholder tokens in each item's
' Format string, and maps a %-style placeholder to a code and a text from a shared table. Format
' is split on "@" into three sections that produce Text, TolText and Tol2Text in turn, and a
' Format with no "%" first gets "@%t4%a" appended. FormatGTOLItemText emits one line per GTOLData
' entry and joins them with line feeds, while FormatDatumItemText fills the sections once from the
' item's own values. TranslatePlaceholder reads only m_PlaceholderTable, which must be filled
' before it is called.
Imports DraveTraLibrary
Imports System.Runtime.InteropServices

Namespace PWInspect.Kernel

    Partial Public Class CProcessDocument

        ''' <summary>
        ''' Rows are chosen by placeholder token and columns by the caller's column argument;
        ''' TranslatePlaceholder reads rows 0 to 11, 13 to 15 and 17, so the table needs at least 18
        ''' rows.
        ''' </summary>
        Private m_PlaceholderTable(,) As String

        ''' <summary>
        ''' Returns the table text for the token named in placeholder and sets keyCode to that
        ''' token's code. Both quantity and any unknown token set keyCode to 0, but they read
        ''' different rows (1 and 17). Rows 12 and 16 are never read here, and an out-of-range
        ''' column raises IndexOutOfRangeException.
        ''' </summary>
        Private Function TranslatePlaceholder(ByVal placeholder As String, ByVal column As Integer, ByRef keyCode As Integer) As String

            Dim result As String

            ' The token starts just after the last "%", so "x%quantity}" gives "quantity}", which
            ' the next step trims to "quantity"; with no "%" InStrRev returns 0 and the whole
            ' string is used.
            Dim token As String = Mid(placeholder, InStrRev(placeholder, "%") + 1)
            ' Drops the final character as a closing delimiter; the placeholder needs at least one
            ' character after its last "%", since Left with a negative length raises
            ' ArgumentException.
            token = Left(token, Len(token) - 1)

            Select Case token
                Case "nominal_value"
                    keyCode = 106
                    result = m_PlaceholderTable(0, column)
                Case "quantity"
                    keyCode = 0
                    result = m_PlaceholderTable(1, column)
                Case "lower_tolerance"
                    keyCode = 102
                    result = m_PlaceholderTable(2, column)
                Case "extended_name"
                    keyCode = 110
                    result = m_PlaceholderTable(3, column)
                Case "upper_tolerance"
                    keyCode = 103
                    result = m_PlaceholderTable(4, column)
                Case "handling_adaptor_name"
                    keyCode = 101
                    result = m_PlaceholderTable(5, column)
                Case "tol_text1"
                    keyCode = 104
                    result = m_PlaceholderTable(6, column)
                Case "filter_status"
                    keyCode = 108
                    result = m_PlaceholderTable(7, column)
                Case "inspection_status"
                    keyCode = 107
                    result = m_PlaceholderTable(8, column)
                Case "note"
                    keyCode = 109
                    result = m_PlaceholderTable(9, column)
                Case "compare_status"
                    keyCode = 105
                    result = m_PlaceholderTable(10, column)
                Case "note_channel"
                    keyCode = 112
                    result = m_PlaceholderTable(11, column)
                Case "sample_size"
                    keyCode = 100
                    result = m_PlaceholderTable(13, column)
                Case "group_name"
                    keyCode = 111
                    result = m_PlaceholderTable(14, column)
                Case "setup_name"
                    keyCode = 113
                    result = m_PlaceholderTable(15, column)
                ' Unmatched tokens, including an empty or misspelled one, fall back to row 17
                ' instead of failing.
                Case Else
                    keyCode = 0
                    result = m_PlaceholderTable(17, column)
            End Select

            Return result

        End Function

        ''' <summary>
        ''' Rebuilds Text, TolText and Tol2Text from the three "@" sections of Format, one line per
        ''' GTOLData entry. Example: Format "&lt;+&gt;\n&lt;name&gt;@%tol@" with entries whose Text
        ''' is "A" and "B" and Name "P1" gives Text "A" LF "P1" LF "B" LF "P1", TolText "%tol" LF
        ''' "%tol", and an empty Tol2Text. If Format does not split into exactly three parts, all
        ''' three fields keep their old values. Format must not be Nothing.
        ''' </summary>
        Private Function FormatGTOLItemText(ByVal instanceCount As String, ByVal sampleSize As String, ByRef gtolItem As CGTOLItem) As Boolean

            Dim result As Boolean = True

            ' The suffix adds a section only when no "%" is present, so "text@tol" becomes three
            ' parts, while a lone "text" becomes two and is then left unformatted.
            If gtolItem.Format.IndexOf("%") < 0 Then
                gtolItem.Format += "@%t4%a"
            End If

            Dim formatParts() As String = gtolItem.Format.Split(New Char() {"@"c})

            If formatParts.GetLength(0) = 3 Then

                If Not formatParts Is Nothing Then

                    Dim textFormat As String = formatParts(0)
                    Dim tolFormat As String = formatParts(1)
                    Dim tol2Format As String = formatParts(2)

                    ' Clearing before the loop means an empty GTOLData, or an empty section,
                    ' leaves the matching field empty instead of stale.
                    gtolItem.Text = ""
                    gtolItem.TolText = ""
                    gtolItem.Tol2Text = ""

                    ' isFirst is shared by the three sections; since each section is used either
                    ' for every entry or for none, each field gets exactly one line per entry.
                    Dim isFirst As Boolean = True
                    Dim line As String

                    For Each item As cGTOLData In gtolItem.GTOLData
                        If Not String.IsNullOrEmpty(textFormat) Then
                            line = textFormat
                            ' Item and name tokens are replaced before the line-break and count
                            ' tokens, and matching ignores case, so "<NAME>" also matches; any
                            ' "\n", "<instance_count>" or "<sample_size>" inside an entry's own
                            ' text is expanded by the later steps too.
                            line = Replace(line, "<+>", item.Text, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<name>", gtolItem.Name, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<ger_text>", item.GERText, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<en_text>", item.ENText, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<text_ext>", item.TextExt, 1, -1, CompareMethod.Text)
                            ' Binary compare keeps case, so this step turns only "\N" into CR LF
                            ' and leaves "\n" for the next step.
                            line = Replace(line, "\N", vbCrLf, 1, -1, CompareMethod.Binary)
                            line = Replace(line, "\n", Chr(10), 1, -1, CompareMethod.Text)
                            line = Replace(line, "<instance_count>", instanceCount, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<sample_size>", sampleSize, 1, -1, CompareMethod.Text)
                            ' Replace returns Nothing when its input is empty, which happens once
                            ' a token such as "<+>" forms the whole line and its value is empty;
                            ' this turns the line back into an empty string before it is joined.
                            If IsNothing(line) Then line = ""
                            ' Entries are joined with a bare LF, while "\N" inside a section
                            ' yields CR LF, so one field can hold both kinds of break.
                            If Not isFirst Then
                                gtolItem.Text += vbLf & line
                            Else
                                gtolItem.Text = line
                            End If
                        End If

                        If Not String.IsNullOrEmpty(tolFormat) Then
                            line = tolFormat
                            line = Replace(line, "<+>", item.Text, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<name>", gtolItem.Name, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<ger_text>", item.GERText, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<en_text>", item.ENText, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<text_ext>", item.TextExt, 1, -1, CompareMethod.Text)
                            line = Replace(line, "\N", vbCrLf, 1, -1, CompareMethod.Binary)
                            line = Replace(line, "\n", Chr(10), 1, -1, CompareMethod.Text)
                            line = Replace(line, "<instance_count>", instanceCount, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<sample_size>", sampleSize, 1, -1, CompareMethod.Text)
                            If IsNothing(line) Then line = ""
                            If Not isFirst Then
                                gtolItem.TolText += vbLf & line
                            Else
                                gtolItem.TolText = line
                            End If
                        End If

                        If Not String.IsNullOrEmpty(tol2Format) Then
                            line = tol2Format
                            line = Replace(line, "<+>", item.Text, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<name>", gtolItem.Name, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<ger_text>", item.GERText, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<en_text>", item.ENText, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<text_ext>", item.TextExt, 1, -1, CompareMethod.Text)
                            line = Replace(line, "\N", vbCrLf, 1, -1, CompareMethod.Binary)
                            line = Replace(line, "\n", Chr(10), 1, -1, CompareMethod.Text)
                            line = Replace(line, "<instance_count>", instanceCount, 1, -1, CompareMethod.Text)
                            line = Replace(line, "<sample_size>", sampleSize, 1, -1, CompareMethod.Text)
                            If IsNothing(line) Then line = ""
                            If Not isFirst Then
                                gtolItem.Tol2Text += vbLf & line
                            Else
                                gtolItem.Tol2Text = line
                            End If
                        End If

                        ' Cleared after every entry, not only after one that produced text.
                        isFirst = False
                    Next
                End If

            End If

            ' result is never changed, so the function returns True on every path, including when
            ' Format does not give three parts.
            Return result

        End Function

        ''' <summary>
        ''' Fills the datum item's three texts once from its own Text, TolText and Name, with the
        ''' same "@" split and default suffix as FormatGTOLItemText but with &lt;value&gt; and
        ''' &lt;tolerance_text&gt; tokens. Example: Format "&lt;value&gt;@&lt;tolerance_text&gt;%@"
        ''' with Text "A" and TolText "0.1" gives Text "A", TolText "0.1%" and an empty Tol2Text.
        ''' </summary>
        Private Function FormatDatumItemText(ByVal instanceCount As String, ByVal sampleSize As String, ByRef datumItem As CDatumItem) As Boolean

            Dim result As Boolean
            ' The original Text and TolText are captured first because the steps below overwrite
            ' those fields; without this, <value> in the tolerance sections would read the already
            ' formatted text.
            Dim valueText As String = datumItem.Text
            Dim toleranceText As String = datumItem.TolText
            Dim formatParts() As String
            Dim textFormat As String
            Dim tolFormat As String
            Dim tol2Format As String

            result = True

            ' Same rule as in FormatGTOLItemText: "x@y" gains a third section, a lone "x" does
            ' not.
            If datumItem.Format.IndexOf("%") < 0 Then
                datumItem.Format += "@%t4%a"
            End If

            formatParts = datumItem.Format.Split(New Char() {"@"c})

            ' Unlike the GTOL version, an empty section explicitly clears its field, while a
            ' Format that does not yield three parts leaves all three fields as they were.
            If Not formatParts Is Nothing AndAlso formatParts.GetLength(0) = 3 Then
                textFormat = formatParts(0)
                tolFormat = formatParts(1)
                tol2Format = formatParts(2)
                If Not String.IsNullOrEmpty(textFormat) Then
                    textFormat = Replace(textFormat, "<value>", valueText, 1, -1, CompareMethod.Text)
                    textFormat = Replace(textFormat, "<tolerance_text>", toleranceText, 1, -1, CompareMethod.Text)
                    textFormat = Replace(textFormat, "<name>", datumItem.Name, 1, -1, CompareMethod.Text)
                    textFormat = Replace(textFormat, "\N", vbCrLf, 1, -1, CompareMethod.Binary)
                    textFormat = Replace(textFormat, "\n", Chr(10), 1, -1, CompareMethod.Text)
                    textFormat = Replace(textFormat, "<instance_count>", instanceCount, 1, -1, CompareMethod.Text)
                    textFormat = Replace(textFormat, "<sample_size>", sampleSize, 1, -1, CompareMethod.Text)
                    ' Replace returns Nothing once a replacement empties the string, for example
                    ' "<value>" alone with an empty Text, so this keeps the field from becoming
                    ' Nothing.
                    If IsNothing(textFormat) Then textFormat = ""
                    datumItem.Text = textFormat
                Else
                    datumItem.Text = ""
                End If
                If Not String.IsNullOrEmpty(tolFormat) Then
                    tolFormat = Replace(tolFormat, "<value>", valueText, 1, -1, CompareMethod.Text)
                    tolFormat = Replace(tolFormat, "<tolerance_text>", toleranceText, 1, -1, CompareMethod.Text)
                    tolFormat = Replace(tolFormat, "<name>", datumItem.Name, 1, -1, CompareMethod.Text)
                    tolFormat = Replace(tolFormat, "\N", vbCrLf, 1, -1, CompareMethod.Binary)
                    tolFormat = Replace(tolFormat, "\n", Chr(10), 1, -1, CompareMethod.Text)
                    tolFormat = Replace(tolFormat, "<instance_count>", instanceCount, 1, -1, CompareMethod.Text)
                    tolFormat = Replace(tolFormat, "<sample_size>", sampleSize, 1, -1, CompareMethod.Text)
                    If IsNothing(tolFormat) Then tolFormat = ""
                    datumItem.TolText = tolFormat
                Else
                    datumItem.TolText = ""
                End If
                If Not String.IsNullOrEmpty(tol2Format) Then
                    tol2Format = Replace(tol2Format, "<value>", valueText, 1, -1, CompareMethod.Text)
                    tol2Format = Replace(tol2Format, "<tolerance_text>", toleranceText, 1, -1, CompareMethod.Text)
                    tol2Format = Replace(tol2Format, "<name>", datumItem.Name, 1, -1, CompareMethod.Text)
                    tol2Format = Replace(tol2Format, "\N", vbCrLf, 1, -1, CompareMethod.Binary)
                    tol2Format = Replace(tol2Format, "\n", Chr(10), 1, -1, CompareMethod.Text)
                    tol2Format = Replace(tol2Format, "<instance_count>", instanceCount, 1, -1, CompareMethod.Text)
                    tol2Format = Replace(tol2Format, "<sample_size>", sampleSize, 1, -1, CompareMethod.Text)
                    If IsNothing(tol2Format) Then tol2Format = ""
                    datumItem.Tol2Text = tol2Format
                Else
                    datumItem.Tol2Text = ""
                End If
            End If

            ' Always True, as in the GTOL version.
            Return result

        End Function

    End Class

End Namespace
