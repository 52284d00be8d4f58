' Exports the form's grid data and reports to files, choosing the writer by the target file's
' extension. ExportByExtension sends Word extensions to ExportGridsToWorkbook with the document
' template, ".vwx" to WriteHtml with the drawing template and ".vwt" to BuildReport. For Excel
' extensions it writes each non-empty grid of four to its own sibling file through WriteGridToCsv.
' WriteGridToCsv takes its separator from GetExportSeparator and finds columns by header text with
' FindColumnIndex. It splits multi-line cells with SplitLines, so one grid row can become several
' output lines. WriteGridHeaderAndRows separately builds an HTML table head and body into builders
' the caller supplies, and errors pass back through ByRef text.
Imports DraveTraLibrary

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits Form

#Region "Members"


#End Region

#Region "Other"

    ''' <summary>
    ''' Appends a thead with one named th per column to headerHtml and a tbody with one tr per row
    ''' to bodyHtml. Each part is written only when the grid has columns or rows, so an empty grid
    ''' leaves a builder untouched. The function always returns True.
    ''' </summary>
    Private Function WriteGridHeaderAndRows(ByVal grid As DataGridView, ByRef headerHtml As System.Text.StringBuilder, ByRef bodyHtml As System.Text.StringBuilder)

        If grid.Columns.Count > 0 Then

            headerHtml.Append("<thead><tr>")

            For i = 0 To grid.Columns.Count - 1
                Dim column = grid.Columns(i)

                ' For the grid named dgvScanResults the column at index 1 gets no header cell. The
                ' body loop skips the same index, so header and data columns stay aligned.
                If grid.Name = "dgvScanResults" Then

                    If i = 0 Then

                        headerHtml.Append("<th name=""" & column.Name & """>" & column.HeaderText & "</th>")

                    ElseIf i = 1 Then


                    Else

                        headerHtml.Append("<th name=""" & column.Name & """>" & column.HeaderText & "</th>")

                    End If

                Else

                    If i = 0 Then

                        headerHtml.Append("<th name=""" & column.Name & """>" & column.HeaderText & "</th>")

                    Else

                        headerHtml.Append("<th name=""" & column.Name & """>" & column.HeaderText & "</th>")

                    End If

                End If

            Next


            headerHtml.Append("</tr></thead>")

        End If


        ' Each cell value is converted with ToString, turns backslashes into forward slashes and
        ' flattens div markup. "</div><div>" pairs become line breaks and any remaining div tags
        ' are dropped.
        If grid.Rows.Count > 0 Then

            bodyHtml.Append("<tbody>")

            For i = 0 To grid.Rows.Count - 1

                bodyHtml.Append("<tr>")

                For ii = 0 To grid.Columns.Count - 1


                    If grid.Name = "dgvScanResults" Then


                        ' With five columns in dgvScanResults, indexes 0, 2 and 3 become plain
                        ' cells, index 1 is skipped and index 4 is the centered last cell.
                        If ii < grid.Columns.Count - 1 AndAlso ii <> 1 Then

                            ' Example: "a\b<div>x</div><div>y</div>" becomes
                            ' "a/b<div>x</div><div>y</div>", then "a/b<div>x<br>y</div>", and
                            ' finally "a/bx<br>y".
                            bodyHtml.Append("<td name=""" & grid.Columns(ii).Name.ToString & """>" & grid.Rows(i).Cells(ii).Value.ToString.Replace("\", "/").Replace("</div><div>", "<br>").Replace("<div>", "").Replace("</div>", "") & "</td>")

                        ElseIf ii = 1 Then

                        ElseIf ii = grid.Columns.Count - 1 Then

                            bodyHtml.Append("<td name=""" & grid.Columns(ii).Name.ToString & """ " & "style=""text-align:center"">" & grid.Rows(i).Cells(ii).Value.ToString.Replace("\", "/").Replace("</div><div>", "<br>").Replace("<div>", "").Replace("</div>", "") & "</td>")

                        End If


                    Else

                        If ii < grid.Columns.Count - 1 Then

                            bodyHtml.Append("<td name=""" & grid.Columns(ii).Name.ToString & """>" & grid.Rows(i).Cells(ii).Value.ToString.Replace("\", "/").Replace("</div><div>", "<br>").Replace("<div>", "").Replace("</div>", "") & "</td>")

                        ElseIf ii = grid.Columns.Count - 1 Then

                            bodyHtml.Append("<td name=""" & grid.Columns(ii).Name.ToString & """ " & "style=""text-align:center"">" & grid.Rows(i).Cells(ii).Value.ToString.Replace("\", "/").Replace("</div><div>", "<br>").Replace("<div>", "").Replace("</div>", "") & "</td>")

                        End If


                    End If

                Next

                ' No line break follows the last row, so "</tbody>" comes directly after its
                ' closing tag.
                If i = grid.Rows.Count - 1 Then

                    bodyHtml.Append("</tr>")

                Else

                    bodyHtml.Append("</tr>" & vbCrLf)

                End If

            Next

            bodyHtml.Append("</tbody>")

        End If


        Return True

    End Function


    ''' <summary>
    ''' Returns True on success and False on failure, with errorText holding the message. For an
    ''' unsupported extension it returns False while errorText stays empty. For Excel extensions a
    ''' True result can still carry text, namely the collected success messages for each written
    ''' file.
    ''' </summary>
    Private Function ExportByExtension(ByVal documentTemplate As String, ByVal drawingTemplate As String, ByVal targetPath As String, ByRef errorText As String) As Boolean

        '  initialisieren
        errorText = ""

        ' Pfad rausfiltern


        Dim pfadNamen As String = IO.Path.GetDirectoryName(targetPath)
        Dim dateiNamen As String = IO.Path.GetFileNameWithoutExtension(targetPath)
        Dim dateiENdung As String = IO.Path.GetExtension(targetPath)

        ' Each branch treats a True return that still sets errorText as a failure. "Keine
        ' Ausgabeumgebung" is the fallback when a callee fails without giving a reason.
        If dateiENdung = ".docx" Or dateiENdung = ".doc" Then

            ' dokumenteinstellungen prüfen
            Try

                If ExportGridsToWorkbook(documentTemplate, targetPath, errorText) = False Or errorText <> "" Then

                    If errorText = "" Then

                        errorText = "Keine Ausgabeumgebung"

                    End If

                    ' Dokumenteneinstellungen nicht in Ordnung
                    Return False

                Else

                    ' ist alles okay


                End If

            Catch ex As Exception

                ' Only the Word branch catches exceptions here, so exceptions from WriteHtml or
                ' BuildReport reach the caller.
                errorText = "Fehler: " & ex.Message
                Return False

            End Try


        ElseIf dateiENdung = ".vwx" Then

            If WriteHtml(drawingTemplate, targetPath, errorText) = False Or errorText <> "" Then

                If errorText = "" Then

                    errorText = "Keine Ausgabeumgebung"

                End If

                ' Dokumenteneinstellungen nicht in Ordnung
                Return False

            Else

                ' ist alles okay


            End If


        ElseIf dateiENdung = ".vwt" Then

            If BuildReport(targetPath, errorText) = False Or errorText <> "" Then

                If errorText = "" Then

                    errorText = "Keine Ausgabeumgebung"

                End If

                ' Dokumenteneinstellungen nicht in Ordnung
                Return False

            Else

                ' ist alles okay


            End If

        ElseIf dateiENdung = ".xlsx" Or dateiENdung = ".xls" Then


            ' Each grid writes its own file next to the target, named after the target plus a
            ' suffix and keeping the extension. For "C:\out\r.xlsx" these are "r_Phase.xlsx",
            ' "r_BA.xlsx", "r_DOCHistory.xlsx" and "r_BAHistory.xlsx". gridError is kept separate
            ' from errorText because WriteGridToCsv clears its error argument first, and that
            ' would wipe the success lines collected so far.
            Dim gridError As String = ""

            ' Grids without rows are skipped. If all four are empty, nothing is written and the
            ' method returns True with empty text.
            If dgvAllgemeines.RowCount > 0 Then

                gridError = ""
                Dim exportPath As String = IO.Path.Combine(pfadNamen, dateiNamen & "_Phase" & dateiENdung)

                ' The first failing grid ends the export and replaces the collected messages with
                ' its error. Files already written for earlier grids remain on disk.
                If WriteGridToCsv(exportPath, dgvAllgemeines, gridError) = False Or gridError <> "" Then

                    If gridError = "" Then

                        errorText = "Keine Ausgabeumgebung"

                    Else

                        errorText = gridError

                    End If

                    ' Export nicht in Ordnung
                    Return False

                Else

                    ' ist alles okay

                    If errorText <> "" Then errorText = errorText & vbLf
                    ' Success messages are joined with line feeds, so after two grids errorText
                    ' holds two "Export nach … erfolgreich" lines.
                    errorText = errorText & "Export nach " & exportPath & " erfolgreich"

                End If

            End If

            If dgvMasseneigenschaften.RowCount > 0 Then

                gridError = ""
                Dim exportPath As String = IO.Path.Combine(pfadNamen, dateiNamen & "_BA" & dateiENdung)

                If WriteGridToCsv(exportPath, dgvMasseneigenschaften, gridError) = False Or gridError <> "" Then

                    If gridError = "" Then

                        errorText = "Keine Ausgabeumgebung"

                    Else

                        errorText = gridError

                    End If

                    ' Export nicht in Ordnung
                    Return False

                Else

                    ' ist alles okay

                    If errorText <> "" Then errorText = errorText & vbLf
                    errorText = errorText & "Export nach " & exportPath & " erfolgreich"

                End If

            End If


            If dgvDocHistory.RowCount > 0 Then

                gridError = ""
                Dim exportPath As String = IO.Path.Combine(pfadNamen, dateiNamen & "_DOCHistory" & dateiENdung)

                If WriteGridToCsv(exportPath, dgvDocHistory, gridError) = False Or gridError <> "" Then

                    If gridError = "" Then

                        errorText = "Keine Ausgabeumgebung"

                    Else

                        errorText = gridError

                    End If

                    ' Export nicht in Ordnung
                    Return False

                Else

                    ' ist alles okay

                    If errorText <> "" Then errorText = errorText & vbLf
                    errorText = errorText & "Export nach " & exportPath & " erfolgreich"

                End If

            End If


            If dgvFeatHistory.RowCount > 0 Then

                gridError = ""
                Dim exportPath As String = IO.Path.Combine(pfadNamen, dateiNamen & "_BAHistory" & dateiENdung)

                If WriteGridToCsv(exportPath, dgvFeatHistory, gridError) = False Or gridError <> "" Then

                    If gridError = "" Then

                        errorText = "Keine Ausgabeumgebung"

                    Else

                        errorText = gridError

                    End If

                    ' Export nicht in Ordnung
                    Return False

                Else

                    ' ist alles okay

                    If errorText <> "" Then errorText = errorText & vbLf
                    errorText = errorText & "Export nach " & exportPath & " erfolgreich"

                End If

            End If


        Else

            ' nicht unterstützte Dateiendung
            Return False


        End If

        ' alles gut gegangen
        Return True

    End Function


    ''' <summary>
    ''' Checks the settings flags in the fixed order comma, semicolon, space, tab, others, and the
    ''' first set flag wins. When no flag is set it falls back to a semicolon. The "others" text is
    ''' returned as stored and may be empty.
    ''' </summary>
    Private Function GetExportSeparator() As String

        If _settings.Export_UseSeparatorComma Then

            Return ","
        ElseIf _settings.Export_UseSeparatorSemicolon Then

            Return ";"
        ElseIf _settings.Export_UseSeparatorSpace Then

            Return " "
        ElseIf _settings.Export_UseSeparatorTabstop Then

            Return vbTab
        ElseIf _settings.Export_UseSeparatorOthers Then

            Return _settings.Export_TextOthers

        End If

        ' Standardseperator
        Return ";"


    End Function


    ''' <summary>
    ''' Splits only on carriage returns, so text with CR LF line ends leaves a leading line feed on
    ''' every piece after the first. For example "a" CR LF "b" gives "a" and LF "b", count 2, and
    ''' the Trim calls in WriteGridToCsv remove that line feed. Empty or null text returns 0 and
    ''' leaves lines as it was passed in. WriteGridToCsv passes Nothing here and reads the unchanged
    ''' Nothing as an empty column.
    ''' </summary>
    Private Function SplitLines(ByVal text As String, ByRef lines() As String) As Integer

        If String.IsNullOrEmpty(text) Then Return 0

        lines = text.Split(ControlChars.Cr)

        ' Anzahl der Zeilen zurückgeben
        If IsNothing(lines) Then

            Return 0

        Else

            Return lines.Count
        End If

    End Function

    ''' <summary>
    ''' Matches the visible header text exactly, not the column Name, and returns the first matching
    ''' column's Index, which is also the cell position in each row. It returns -1 for empty text, a
    ''' missing grid or no match.
    ''' </summary>
    Private Function FindColumnIndex(txt As String, datagrid As DataGridView) As Integer

        If String.IsNullOrEmpty(txt) Then Return -1

        If IsNothing(datagrid) Then Return -1

        For Each column As DataGridViewColumn In datagrid.Columns

            If column.HeaderText = txt Then

                Return column.Index

            End If

        Next

        Return -1

    End Function

    ''' <summary>
    ''' Writes the grid as separator-delimited UTF-8 text to filePath, overwriting any existing
    ''' file. The "Feature" and "Values" headers are required and checked before any file is
    ''' created. Every cell after the Values column is treated as a feature column whose text may
    ''' hold several lines. Each visible row produces as many output lines as its first feature
    ''' column has lines.
    ''' </summary>
    Private Function WriteGridToCsv(ByVal filePath As String, ByVal datagrid As DataGridView, ByRef errortext As String) As Boolean

        errortext = ""

        Dim separator As String = GetExportSeparator()

        ' Daten aus Datagrid in Datei exportieren

        ' Merkmal Spalte Index
        Dim featureIndex As Integer = FindColumnIndex("Feature", datagrid)
        Dim valuesIndex As Integer = FindColumnIndex("Values", datagrid)

        If featureIndex = -1 Or valuesIndex = -1 Then

            ' Datagrid enthält nicht die notwendigen Header
            errortext = "Einige Exportdaten fehlen!"
            Return False

        End If

        ' Features - Spalten Index
        Dim woodTreeIndex As Integer = FindColumnIndex("Holzart Baum", datagrid)
        Dim woodLeafIndex As Integer = FindColumnIndex("Holzart Blatt", datagrid)
        Dim dinIndex As Integer = FindColumnIndex("DIN1052:2008", datagrid)
        Dim materialGroupIndex As Integer = FindColumnIndex("Materialgruppe", datagrid)


        ' validiere eingaben
        Dim hasWoodColumns As Boolean = False


        ' All four wood and material columns must be present. With any one missing, feature cells
        ' are written as they are and no substitution takes place.
        If (Not woodTreeIndex = -1) And (Not woodLeafIndex = -1) And (Not dinIndex = -1) And (Not materialGroupIndex = -1) Then

            ' enthält die entsprechendne Spalteneinträge
            hasWoodColumns = True

        End If


        Dim fileStream As System.IO.FileStream = Nothing
        Dim writer As IO.StreamWriter = Nothing

        Try

            ' Dateistream anlegen
            fileStream = New System.IO.FileStream(filePath, IO.FileMode.Create)

            ' ungültiger dateistream
            If IsNothing(fileStream) Then

                errortext = "Ungültiger Pfad " & filePath
                ' abbrechen
                Return False

            End If

            ' Writer 
            writer = New IO.StreamWriter(fileStream, System.Text.Encoding.UTF8)

            ' ungültiger Writer
            If IsNothing(writer) Then

                errortext = "Ungültiger Pfad " & filePath
                ' abbrechen
                Return False

            End If

            Dim line As String = String.Empty

            For Each column As DataGridViewColumn In datagrid.Columns

                ' The header lists visible columns only. Data lines are built from Feature, Values
                ' and every cell after Values, whatever their visibility.
                If column.Visible Then line &= column.HeaderText & separator

            Next

            ' Removes the trailing separator. The emptiness check keeps an empty "others"
            ' separator from being treated as a match.
            If Not String.IsNullOrEmpty(separator) AndAlso line.EndsWith(separator) Then line = line.Substring(0, line.Length - separator.Length)

            ' Spaltennamen schreiben
            writer.WriteLine(line)

            ' Ergebnisse
            For Each row As DataGridViewRow In datagrid.Rows

                If row.Visible Then

                    Dim featureText As String = row.Cells(featureIndex).Value.ToString
                    Dim valuesText As String = row.Cells(valuesIndex).Value.ToString

                    ' feature einträge
                    Dim featureColumns As New Collection

                    ' spalten einträge
                    Dim woodTree As String = ""
                    Dim woodLeaf As String = ""
                    Dim dinValue As String = ""
                    Dim materialGroup As String = ""

                    If hasWoodColumns = True Then

                        ' prüfe
                        woodTree = row.Cells(woodTreeIndex).Value.ToString
                        woodLeaf = row.Cells(woodLeafIndex).Value.ToString
                        dinValue = row.Cells(dinIndex).Value.ToString
                        materialGroup = row.Cells(materialGroupIndex).Value.ToString

                    End If

                    ' The Collection is 1-based, so Item(1) is the first column after Values. Each
                    ' item is a line array, or Nothing for an empty cell.
                    For cellIndex As Integer = 1 + valuesIndex To row.Cells.Count - 1

                        Dim cellLines As String() = Nothing
                        SplitLines(row.Cells(cellIndex).Value.ToString, cellLines)
                        featureColumns.Add(cellLines)

                    Next


                    ' When Values is the grid's last column, there are no feature columns and the
                    ' row writes nothing at all.
                    If featureColumns.Count = 0 Then

                        Continue For

                    End If


                    ' If the first feature column is empty, the row becomes one line holding
                    ' Feature, Values and one empty field per feature column.
                    If IsNothing(CType(featureColumns.Item(1), String())) Then

                        ' spalte enthält keine passenden maße

                        ' spaltentitel und leere spalten einfügen
                        line = featureText & separator & valuesText

                        For i As Integer = 1 To featureColumns.Count

                            line &= separator

                        Next

                        ' Zeile schreiben
                        writer.WriteLine(line)

                    Else

                        ' spalte enthält restliche zeilen
                        For lineIndex As Integer = 0 To CType(featureColumns.Item(1), String()).Count - 1


                            ' Example: if the first feature column holds "10" CR "20", two lines
                            ' are written. Only the first line carries the Feature text. The
                            ' second starts with an empty field, and both repeat the Values text.
                            line = ""

                            If lineIndex = 0 Then

                                line = featureText

                            Else

                                line = ""

                            End If

                            line &= separator & valuesText

                            For i As Integer = 1 To featureColumns.Count

                                ' A column with fewer lines than the first throws when indexed
                                ' past its end. The catch writes an empty field, so every line
                                ' keeps the same field count. For instance, a one-line column
                                ' beside a three-line first column is empty on lines two and
                                ' three.
                                Try

                                    Dim parts As String() = CType(featureColumns.Item(i), String())

                                    ' nur gültige feature verarbeiten
                                    ' anhand der vorhandenen spalten
                                    If Not IsNothing(parts) Then

                                        If hasWoodColumns = False Then

                                            line &= separator & parts(lineIndex).Trim
                                            ' Continue For inside this Try and Select moves on to
                                            ' the next feature column of the same output line.
                                            Continue For

                                        End If

                                        ' i counts feature columns from 1, so cases 3 to 6 are the
                                        ' third to sixth columns after Values. On every line of
                                        ' the row, their own text is replaced by the row's wood,
                                        ' DIN and material-group cells. This happens only when
                                        ' that column's cell is not empty.
                                        Select Case i

                                            ' holzart
                                            Case 3
                                                line &= separator & woodTree
                                                Continue For
                                            Case 4
                                                line &= separator & woodLeaf
                                                Continue For
                                            Case 5
                                                line &= separator & dinValue
                                                Continue For
                                            Case 6
                                                line &= separator & materialGroup
                                                Continue For

                                            Case Else
                                                line &= separator & parts(lineIndex).Trim
                                                Continue For

                                        End Select

                                    Else

                                        line &= separator
                                    End If

                                Catch ex As Exception

                                    line &= separator
                                End Try

                            Next

                            ' Zeile schreiben
                            writer.WriteLine(line)

                        Next


                    End If

                End If

            Next


            ' The writer is closed first so its buffered text is flushed into the stream before
            ' the stream closes.
            writer.Close()
            fileStream.Close()

        Catch ex As Exception

            ' The message puts the path on its own line after a carriage return. Each close sits
            ' in its own Try, so a failing writer close still lets the stream close.
            errortext = "Fehler beim schreiben der Datei " & ex.Message & vbCr & filePath
            Try
                If Not IsNothing(writer) Then writer.Close()
            Catch
            End Try
            Try
                If Not IsNothing(fileStream) Then fileStream.Close()
            Catch
            End Try
            Return False

        End Try


        Return True

    End Function

#End Region

End Class
End Namespace
