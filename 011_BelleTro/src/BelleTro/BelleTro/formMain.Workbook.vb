' Writes the contents of the form's four result grids into an Excel workbook through COM interop,
' and also handles the grids' double-click, header-sort and settings-button events.
' ExportGridsToWorkbook opens a source workbook and handles each non-empty grid in a fixed order.
' For each one it finds or creates a sheet with a fixed name and calls CopyGridToSheet. That
' method moves the grid's cells through the Windows clipboard and pastes them at A1. The workbook
' is then saved as .xlsx under the target name, and ReleaseComObject plus forced garbage
' collections drop the COM references held for Excel.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports BelleTro.cFunktionenVB
Imports BelleTro.cEnumeratoren
Imports DraveTraLibrary
Imports BelleTro.cUpgradeService20
Imports BelleTro.Logging
Imports BelleTro.Logging.LoggerExtensions
Imports BelleTro.Logging.LogLevel
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace BelleTro.BelleTro
    Partial Public Class formMain
        Inherits System.Windows.Forms.Form

#Region "Variablen"
#End Region


        ''' <summary>
        ''' Returns True when the workbook was saved, and False otherwise with the reason in
        ''' ergebnislog. The source file is only read, and the result goes to targetFile. Grids are
        ''' written in this order: Feature Historie, Doc Historie, Masseneigenschaften, Allgemeines.
        ''' A grid with zero rows leaves its sheet untouched and does not create it.
        ''' </summary>
        Private Function ExportGridsToWorkbook(sourceFile As String, targetFile As String, ByRef ergebnislog As String) As Boolean

            ' mit Excel die Datei als xlsx abspeichern und schließen 
            Dim aktivesArbeitsbuch As Excel.Workbook
            Dim aktivesArbeitsblatt As Excel.Worksheet
            ' Holds the name of the grid being exported, so the error text in the outer Catch can
            ' say which grid failed.
            Dim aktion As String

            ergebnislog = ""
            aktion = ""
            ' Starts a new Excel instance for this export, separate from any Excel the user may
            ' have open.
            Dim xlApp As Excel.Application = New Excel.Application

            aktivesArbeitsbuch = Nothing
            aktivesArbeitsblatt = Nothing

            If IsNothing(xlApp) Then
                Return False
            Else
                Try
                    ' If Open throws, the Excel instance is quit and released here, because the
                    ' later Finally block does not cover this Try.
                    aktivesArbeitsbuch = xlApp.Workbooks.Open(sourceFile)
                Catch ex As Exception
                    ergebnislog = "exceldateiOeffnen: " + ex.Message
                    xlApp.Quit()
                    ReleaseComObject(xlApp)
                    Return False
                End Try
                If IsNothing(aktivesArbeitsbuch) Then
                    Return False
                End If

                Try
                    If Me.dgvFeatHistory.RowCount > 0 Then
                        aktion = "dgvFeatHistory"
                        ' hier das Tabellenblatt "Feature Historie" öffnen
                        Try
                            ' Resetting to Nothing matters: the Worksheets indexer throws when no
                            ' sheet has that name, and the empty Catch swallows it. Without the
                            ' reset, the sheet from the previous grid would still be held, no new
                            ' sheet would be made, and the data would overwrite it.
                            aktivesArbeitsblatt = Nothing
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets("Feature Historie")
                            aktivesArbeitsblatt.Activate()
                        Catch
                        End Try
                        If IsNothing(aktivesArbeitsblatt) Then
                            ' neues tabellenblatt hinzufügen
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets.Add
                            aktivesArbeitsblatt.Name = "Feature Historie"
                        End If

                        ' Lets the form's message loop run before and after the clipboard work, so
                        ' the UI keeps redrawing during a long paste.
                        Application.DoEvents()
                        CopyGridToSheet(Me.dgvFeatHistory, xlApp, aktivesArbeitsbuch, aktivesArbeitsblatt)
                        Application.DoEvents()
                    End If
                    If Me.dgvDocHistory.RowCount > 0 Then
                        aktion = "dgvDocHistory"
                        ' hier das Tabellenblatt "Doc Historie" öffnen
                        Try
                            aktivesArbeitsblatt = Nothing
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets("Doc Historie")
                            aktivesArbeitsblatt.Activate()
                        Catch
                        End Try
                        If IsNothing(aktivesArbeitsblatt) Then
                            ' neues tabellenblatt hinzufügen
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets.Add
                            aktivesArbeitsblatt.Name = "Doc Historie"
                        End If
                        Application.DoEvents()
                        CopyGridToSheet(Me.dgvDocHistory, xlApp, aktivesArbeitsbuch, aktivesArbeitsblatt)
                        Application.DoEvents()
                    End If
                    If Me.dgvMasseneigenschaften.RowCount > 0 Then
                        aktion = "dgvMasseneigenschaften"
                        ' hier das Tabellenblatt "Masseneigenschaften" öffnen
                        Try
                            aktivesArbeitsblatt = Nothing
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets("Masseneigenschaften")
                            aktivesArbeitsblatt.Activate()
                        Catch
                        End Try
                        If IsNothing(aktivesArbeitsblatt) Then
                            ' neues tabellenblatt hinzufügen
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets.Add
                            aktivesArbeitsblatt.Name = "Masseneigenschaften"
                        End If
                        Application.DoEvents()
                        CopyGridToSheet(Me.dgvMasseneigenschaften, xlApp, aktivesArbeitsbuch, aktivesArbeitsblatt)

                        Application.DoEvents()
                    End If
                    If Me.dgvAllgemeines.RowCount > 0 Then
                        aktion = "dgvAllgemeines"
                        ' hier das Tabellenblatt "Allgemeines" öffnen
                        Try
                            aktivesArbeitsblatt = Nothing
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets("Allgemeines")
                            aktivesArbeitsblatt.Activate()
                        Catch
                        End Try
                        If IsNothing(aktivesArbeitsblatt) Then
                            ' neues tabellenblatt hinzufügen
                            aktivesArbeitsblatt = aktivesArbeitsbuch.Worksheets.Add
                            aktivesArbeitsblatt.Name = "Allgemeines"
                        End If

                        Application.DoEvents()
                        CopyGridToSheet(Me.dgvAllgemeines, xlApp, aktivesArbeitsbuch, aktivesArbeitsblatt)
                        Application.DoEvents()
                    End If

                    ' With alerts off, SaveAs overwrites an existing targetFile without asking,
                    ' instead of waiting for a dialog that nobody would see.
                    xlApp.DisplayAlerts = False
                    xlApp.Visible = False

                    ' xlOpenXMLWorkbook is the .xlsx format, so the output is written in that
                    ' format whatever the source file type was.
                    aktivesArbeitsbuch.SaveAs(targetFile, Excel.XlFileFormat.xlOpenXMLWorkbook)

                    aktivesArbeitsbuch.Close()
                    xlApp.Quit()
                Catch exc As Exception
                    ' On any failure while filling or saving, Excel is quit without saving. The
                    ' message joins the current grid name and the exception text with a line feed,
                    ' for example "Fehler in dgv dgvDocHistory" on one line and the error on the
                    ' next.
                    xlApp.DisplayAlerts = False
                    xlApp.Visible = False
                    xlApp.Quit()
                    ergebnislog = "Fehler in dgv " + aktion + Chr(10) + exc.Message
                    Return False
                Finally
                    ' Finally also runs after the Return False in the Catch. The sheet, workbook
                    ' and application references are released in that order. The two
                    ' collect-and-wait rounds let pending COM wrapper finalizers run, so the Excel
                    ' process can end.
                    ReleaseComObject(aktivesArbeitsblatt)
                    ReleaseComObject(aktivesArbeitsbuch)
                    ReleaseComObject(xlApp)
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                    GC.WaitForPendingFinalizers()

                End Try


            End If
            Return True
        End Function

        ''' <summary>
        ''' Copies one grid onto a worksheet through the clipboard. It always returns True. A
        ''' failure reaches the caller only as an exception, thrown after the retries are used up.
        ''' The ByRef parameters are never reassigned here.
        ''' </summary>
        Private Function CopyGridToSheet(dgv As DataGridView, ByRef xlApp As Excel.Application, ByRef workbook As Excel.Workbook, ByRef worksheet As Excel.Worksheet) As Boolean

            If dgv.RowCount > 0 Then

                ' Objekt für die Zwischenablage kopieren

                Dim rowHeadersVisible As Boolean = dgv.RowHeadersVisible
                ' Row headers are hidden during the copy so the clipboard data has no leading
                ' row-header column. With EnableAlwaysIncludeHeaderText, the first pasted row
                ' holds the column header texts. The original header visibility is put back right
                ' after.
                dgv.RowHeadersVisible = False
                dgv.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                dgv.SelectAll()
                ' GetClipboardContent is built from the current selection, which is why SelectAll
                ' comes first. The selection is cleared again so the grid does not stay
                ' highlighted.
                Dim dataObj As DataObject = dgv.GetClipboardContent()
                dgv.ClearSelection()
                dgv.RowHeadersVisible = rowHeadersVisible


                ' dataObj enthält nun alle Daten aus dem Datagrid

                Dim success As Boolean = False
                ' Despite its name, success is set True when an attempt fails, and that keeps the
                ' loop running. With count starting at 10, there are up to 10 attempts. A failure
                ' while count is 1 (the tenth try) is rethrown, and a clean attempt ends the loop
                ' at once.
                Dim count As Integer = 10
                Do
                    Application.DoEvents()
                    success = False
                    Try
                        If Not IsNothing(dataObj) Then
                            ' copy=False keeps the data only while this process runs. The
                            ' clipboard call itself retries up to 30 times, 300 ms apart, so one
                            ' outer attempt can wait about 9 seconds before an ExternalException
                            ' reaches the loop.
                            Clipboard.SetDataObject(dataObj, False, 30, 300)
                        End If
                    Catch ex As System.Runtime.InteropServices.ExternalException
                        success = True
                        If count <= 1 Then
                            Throw
                        End If
                    End Try
                    count -= 1
                Loop While (success = True) And (count > 0)

                ' The paste gets its own 10-attempt loop with the same inverted flag. Here any
                ' exception is retried, because Excel can reject calls briefly while it is busy.
                count = 10
                Do
                    Application.DoEvents()
                    success = False
                    Try

                        ' Selecting A1 makes it the active cell, and Worksheet.PasteSpecial pastes
                        ' at the active cell. The seventh argument, NoHTMLFormatting=True, drops
                        ' HTML formatting from the clipboard data. Select only works on the active
                        ' sheet, which the caller ensured by activating or adding it.
                        worksheet.Cells(1, 1).Select()
                        worksheet.PasteSpecial(Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, True)
                        worksheet.Cells(1, 1).Select()

                    Catch ex As Exception
                        success = True
                        If count <= 1 Then
                            Throw
                        End If
                    End Try
                    count -= 1
                Loop While (success = True) And (count > 0)

                ' Removes the grid data from the clipboard once it has been pasted.
                Clipboard.Clear()


            End If


            Return True
        End Function

        ''' <summary>
        ''' Releases one COM reference and swallows any error, so cleanup never throws. comObject is
        ''' passed ByVal, so setting it to Nothing affects only this local copy and not the caller's
        ''' variable.
        ''' </summary>
        Private Sub ReleaseComObject(comObject As Object)
            If Not (IsNothing(comObject)) Then
                Try
                    Marshal.ReleaseComObject(comObject)

                Catch
                Finally
                    comObject = Nothing
                    GC.Collect()
                End Try

            End If
        End Sub

        ''' <summary>
        ''' Opens the file named in a cell of a column titled "Pfad", using the program registered
        ''' for that file type. Nothing happens if the path does not exist. Double-clicking a header
        ''' (RowIndex -1) or an empty cell causes an exception that the empty Catch swallows.
        ''' </summary>
        Public Sub DgvCellDoubleClick(dgv As DataGridView, e As DataGridViewCellEventArgs)
            Try
                If dgv.Columns(e.ColumnIndex).HeaderText = "Pfad" Then
                    Dim filePath As String
                    filePath = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                    If File.Exists(filePath) Then
                        Process.Start(filePath)
                    End If
                End If
            Catch
            End Try

        End Sub


        ''' <summary>
        ''' Each of the four relays passes the grid that raised the event as sender, so one handler
        ''' serves all grids.
        ''' </summary>
        Private Sub RelayCellDoubleClick1(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFeatHistory.CellDoubleClick
            DgvCellDoubleClick(sender, e)

        End Sub

        Private Sub RelayCellDoubleClick2(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDocHistory.CellDoubleClick
            DgvCellDoubleClick(sender, e)

        End Sub

        Private Sub RelayCellDoubleClick3(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAllgemeines.CellDoubleClick
            DgvCellDoubleClick(sender, e)

        End Sub

        Private Sub RelayCellDoubleClick4(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMasseneigenschaften.CellDoubleClick
            DgvCellDoubleClick(sender, e)

        End Sub

        ''' <summary>
        ''' Toggles the sort on a header click. Clicking column A gives ascending, clicking A again
        ''' gives descending, and a third click gives ascending again, because only an ascending
        ''' sort on the same column is reversed. Clicking column B while A is sorted gives B
        ''' ascending and clears A's glyph.
        ''' </summary>
        Private Sub SortGeneralGridColumn(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvAllgemeines.ColumnHeaderMouseClick

            Dim newColumn As DataGridViewColumn = dgvAllgemeines.Columns(e.ColumnIndex)
            Dim oldColumn As DataGridViewColumn = dgvAllgemeines.SortedColumn
            Dim direction As ListSortDirection
            ' Sort the selected column.
            If Not oldColumn Is Nothing Then

                ' Sort the same column again, reversing the SortOrder.
                If oldColumn Is newColumn AndAlso dgvAllgemeines.SortOrder = SortOrder.Ascending Then
                    direction = ListSortDirection.Descending
                Else
                    ' Sort a new column and remove the old SortGlyph.
                    direction = ListSortDirection.Ascending
                    ' Also reached when the same column is currently sorted descending. The glyph
                    ' cleared here is then set again below, because oldColumn and newColumn are
                    ' the same column.
                    oldColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            Else
                direction = ListSortDirection.Ascending
            End If
            dgvAllgemeines.Sort(newColumn, direction)
            If direction = ListSortDirection.Ascending Then
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
        End Sub

        ''' <summary>
        ''' Same toggle rule as the Allgemeines grid, applied to the mass-properties grid.
        ''' </summary>
        Private Sub SortMassPropertiesColumn(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvMasseneigenschaften.ColumnHeaderMouseClick

            Dim newColumn As DataGridViewColumn = dgvMasseneigenschaften.Columns(e.ColumnIndex)
            Dim oldColumn As DataGridViewColumn = dgvMasseneigenschaften.SortedColumn
            Dim direction As ListSortDirection
            ' Sort the selected column.
            If Not oldColumn Is Nothing Then

                ' Sort the same column again, reversing the SortOrder.
                If oldColumn Is newColumn AndAlso dgvMasseneigenschaften.SortOrder = SortOrder.Ascending Then
                    direction = ListSortDirection.Descending
                Else
                    ' Sort a new column and remove the old SortGlyph.
                    direction = ListSortDirection.Ascending
                    oldColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            Else
                direction = ListSortDirection.Ascending
            End If
            dgvMasseneigenschaften.Sort(newColumn, direction)
            If direction = ListSortDirection.Ascending Then
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
        End Sub

        ''' <summary>
        ''' Same toggle rule, applied to the document history grid.
        ''' </summary>
        Private Sub SortDocHistoryColumn(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvDocHistory.ColumnHeaderMouseClick

            Dim newColumn As DataGridViewColumn = dgvDocHistory.Columns(e.ColumnIndex)
            Dim oldColumn As DataGridViewColumn = dgvDocHistory.SortedColumn
            Dim direction As ListSortDirection
            ' Sort the selected column.
            If Not oldColumn Is Nothing Then

                ' Sort the same column again, reversing the SortOrder.
                If oldColumn Is newColumn AndAlso dgvDocHistory.SortOrder = SortOrder.Ascending Then
                    direction = ListSortDirection.Descending
                Else
                    ' Sort a new column and remove the old SortGlyph.
                    direction = ListSortDirection.Ascending
                    oldColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            Else
                direction = ListSortDirection.Ascending
            End If
            dgvDocHistory.Sort(newColumn, direction)
            If direction = ListSortDirection.Ascending Then
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
        End Sub


        ''' <summary>
        ''' Same toggle rule, applied to the feature history grid.
        ''' </summary>
        Private Sub SortFeatHistoryColumn(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvFeatHistory.ColumnHeaderMouseClick

            Dim newColumn As DataGridViewColumn = dgvFeatHistory.Columns(e.ColumnIndex)
            Dim oldColumn As DataGridViewColumn = dgvFeatHistory.SortedColumn
            Dim direction As ListSortDirection
            ' Sort the selected column.
            If Not oldColumn Is Nothing Then

                ' Sort the same column again, reversing the SortOrder.
                If oldColumn Is newColumn AndAlso dgvFeatHistory.SortOrder = SortOrder.Ascending Then
                    direction = ListSortDirection.Descending
                Else
                    ' Sort a new column and remove the old SortGlyph.
                    direction = ListSortDirection.Ascending
                    oldColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            Else
                direction = ListSortDirection.Ascending
            End If
            dgvFeatHistory.Sort(newColumn, direction)
            If direction = ListSortDirection.Ascending Then
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
        End Sub


        Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
            ' The dialog receives the shared _settings object itself, and WriteSettings is called
            ' only when the dialog closes with OK. A form shown with ShowDialog is not disposed
            ' when it closes, so it is disposed here.
            Dim settingsForm As New formSettings(_settings)

            If settingsForm.ShowDialog() = DialogResult.OK Then
                _settings.WriteSettings()
            End If
            settingsForm.Dispose()

        End Sub


    End Class

End Namespace
