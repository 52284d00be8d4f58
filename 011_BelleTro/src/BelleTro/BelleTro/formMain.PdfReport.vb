Imports DraveTraLibrary.clsSystemTools
Imports PdfFileWriter

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits Form

    ''' <summary>
    ''' Builds the overview report as one PDF with four tables, each starting on its own page. Table
    ''' failures are collected in ErrText, one line per table. False is returned only when the
    ''' document itself fails.
    ''' </summary>
    Private Function BuildReport(
        ByVal FilePath As String,
        ByRef ErrText As String
    ) As Boolean

        'Create the error string
        ErrText = ""

        'Create a new Pdf Document
        Try
            ' Sizes and positions in this report, including column widths, are in centimetres.
            _pdfDocument = New PdfDocument(
                PaperType.A3,
                True,
                UnitOfMeasure.cm,
                FilePath
            )
            _pdfDocument.Debug = False

            'Create a font that will be used to write in the document
            Dim TextFont As PdfFont = PdfFont.CreatePdfFont(
                _pdfDocument,
                "Arial",
                FontStyle.Regular,
                True
            )
            ' The bold font must be assigned before any table is written, because the title
            ' handlers read it when each table starts.
            _pdfFont = PdfFont.CreatePdfFont(
                _pdfDocument,
                "Arial",
                FontStyle.Bold,
                True
            )

            'Create string to note the errors
            Dim ErrTextAllg As String = ""
            Dim ErrTextMass As String = ""
            Dim ErrTextHist As String = ""
            Dim ErrTextFeaHist As String = ""

            'Draw the table of information
            Dim ResultAllg As Boolean = WriteGeneralTable(_pdfDocument, TextFont, Me.dgvAllgemeines, ErrTextAllg)
            ' Messages are separated by a newline only after the first, so ErrText never starts
            ' with a blank line.
            If ErrTextAllg <> "" Then
                If ErrText <> "" Then
                    ErrText = ErrText & vbNewLine
                End If
                ErrText = ErrText & "Error occured when outputing allgemeines table of the overview page: " & ErrTextAllg
            End If
            Dim ResultMass As Boolean = WriteMassTable(_pdfDocument, TextFont, Me.dgvMasseneigenschaften, ErrTextMass)
            If ErrTextMass <> "" Then
                If ErrText <> "" Then
                    ErrText = ErrText & vbNewLine
                End If
                ErrText = ErrText & "Error occured when outputing maßeigenschaften table of the overview page: " & ErrTextMass
            End If
            Dim ResultHistDoc As Boolean = WriteDocHistoryTable(_pdfDocument, TextFont, Me.dgvDocHistory, ErrTextHist)
            If ErrTextHist <> "" Then
                If ErrText <> "" Then
                    ErrText = ErrText & vbNewLine
                End If
                ErrText = ErrText & "Error occured when outputing history table (document) of the overview page: " & ErrTextHist
            End If
            Dim ResultHistFeat As Boolean = WriteFeatHistoryTable(_pdfDocument, TextFont, Me.dgvFeatHistory, ErrTextFeaHist)
            If ErrTextFeaHist <> "" Then
                If ErrText <> "" Then
                    ErrText = ErrText & vbNewLine
                End If
                ErrText = ErrText & "Error occured when outputing history table (feature) of the overview page: " & ErrTextFeaHist
            End If

            ' All four writers return False for an empty grid, so the file is only written when at
            ' least one table had rows. When every grid is empty, nothing is written and the
            ' function still returns True.
            If ResultAllg Or ResultMass Or ResultHistDoc Or ResultHistFeat Then
                _pdfDocument.CreateFile()
            End If
        Catch ex As Exception
            ' This replaces any table messages already collected in ErrText.
            ErrText = "Error occured when creating the overview page. Error details: " & ex.Message
            Return False
        End Try

        ' True is returned even when individual tables failed, so callers must check ErrText as
        ' well as the result.
        Return True

    End Function

    ''' <summary>
    ''' Draws the section title centred over the table. The baseline is raised by the font descent
    ''' plus 0.05 cm above the given top, so descenders stay clear of the table's top edge.
    ''' </summary>
    Private Sub DrawGeneralTableTitle(
        TableObj As PdfTable,
        ByVal NewPageTop As Double
    )

        ' Horizontal centre of the table area, used with centred justification.
        Dim XPos As Double = (0.5 * (TableObj.TableArea.Left + TableObj.TableArea.Right))

        'Adjust the YPos to compensate when drawing the text in case this is the first page of the table
        Dim YPos As Double = NewPageTop + _pdfFont.Descent(16) + 0.05

        'Print the section title
        TableObj.Contents.DrawText(
            _pdfFont, 16,
            XPos, YPos,
            TextJustify.Center,
            DrawStyle.Normal,
            Color.Black,
            "Allgemeine Informationen"
        )

    End Sub

    Private Sub DrawMassTableTitle(
        TableObj As PdfTable,
        ByVal NewPageTop As Double
    )

        Dim XPos As Double = (0.5 * (TableObj.TableArea.Left + TableObj.TableArea.Right))
        Dim YPos As Double = NewPageTop + _pdfFont.Descent(16) + 0.05

        TableObj.Contents.DrawText(
            _pdfFont, 16,
            XPos, YPos,
            TextJustify.Center,
            DrawStyle.Normal,
            Color.Black,
            "Maßeigenschaften"
        )

    End Sub

    Private Sub DrawDocHistoryTitle(
        TableObj As PdfTable,
        ByVal NewPageTop As Double
    )

        Dim XPos As Double = (0.5 * (TableObj.TableArea.Left + TableObj.TableArea.Right))
        Dim YPos As Double = NewPageTop + _pdfFont.Descent(16) + 0.05

        TableObj.Contents.DrawText(
            _pdfFont, 16,
            XPos, YPos,
            TextJustify.Center,
            DrawStyle.Normal,
            Color.Black,
            "Änderungsverlauf (Dokument)"
        )

    End Sub

    Private Sub DrawFeatHistoryTitle(
        TableObj As PdfTable,
        ByVal NewPageTop As Double
    )

        Dim XPos As Double = (0.5 * (TableObj.TableArea.Left + TableObj.TableArea.Right))
        Dim YPos As Double = NewPageTop + _pdfFont.Descent(16) + 0.05

        TableObj.Contents.DrawText(
            _pdfFont, 16,
            XPos, YPos,
            TextJustify.Center,
            DrawStyle.Normal,
            Color.Black,
            "Änderungsverlauf (Feature)"
        )

    End Sub

    ''' <summary>
    ''' Writes the general properties grid as a table on a new page, with highlighted cells. An
    ''' empty grid returns False with no error text, so it is not reported. A missing number or path
    ''' column returns False with a message.
    ''' </summary>
    Private Function WriteGeneralTable(
        ByVal DocFile As PdfDocument,
        ByVal TextFont As PdfFont,
        ByVal GridView As DataGridView,
        ByRef ErrText As String
    ) As Boolean

        'Create the error string
        ErrText = ""

        If GridView.RowCount = 0 Then
            Return False
        End If

        Dim Number_Column = FindColumnIndex(cNumberHeader, GridView)
        Dim Path_Column = FindColumnIndex(cPathHeader, GridView)

        'Throw an error if the member has not been found
        If Number_Column = -1 Or Path_Column = -1 Then
            ErrText = "One of the row of the table could not be found."
            Return False
        End If

        ' Each table has its own Try, so one table failing does not stop the others from being
        ' written.
        Try

            'Create a pdf page
            Dim SamplePage As New PdfPage(DocFile)

            'Create a table content
            Dim Contents As New PdfContents(SamplePage)

            'Create a table
            Dim TableObj As New PdfTable(
                SamplePage,
                Contents,
                TextFont,
                8
            )

            'Find the number of column in the grid
            Dim iVisibleColumns As Integer = 0
            ' Only visible columns get a width and a header, so the table has as many columns as
            ' the grid shows.
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    iVisibleColumns = iVisibleColumns + 1
                End If
            Next

            'Define the width of each columns
            Dim ColumnWidths(iVisibleColumns - 1) As Double
            ' At least two visible columns are needed. With fewer, these indexes throw and the
            ' table fails through the outer Catch.
            ColumnWidths(0) = 0.3
            ColumnWidths(1) = 1.5
            For indC = 2 To ColumnWidths.Length - 1 Step 1
                ColumnWidths(indC) = 1
            Next
            ' From index 8 on, this overrides the width of 1 set above. Example: 10 visible
            ' columns give 0.3, 1.5, six times 1, then 0.5 and 0.5.
            For indC = 8 To ColumnWidths.Length - 1 Step 1
                ColumnWidths(indC) = 0.5
            Next
            TableObj.SetColumnWidth(ColumnWidths)

            ' The handler draws the section title above the table top whenever the table starts.
            AddHandler TableObj.TableStartEvent, AddressOf DrawGeneralTableTitle

            'Define the style of the table
            TableObj.Borders.SetAllBorders(0.012, Color.DarkGray, 0.0025, Color.DarkGray)

            'Define the style of the header
            TableObj.DefaultHeaderStyle.Alignment = ContentAlignment.BottomLeft
            TableObj.DefaultHeaderStyle.MultiLineText = True
            TableObj.DefaultHeaderStyle.BackgroundColor = Color.FromArgb(37, 174, 110)
            TableObj.DefaultHeaderStyle.ForegroundColor = Color.White

            'Define the name of the columns' header
            Dim iCol As Integer = 0
            ' Header positions count visible columns only. The row loop below copies every cell
            ' after the path column, hidden or not. Headers and cells therefore line up only when
            ' no hidden column follows the path column.
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    TableObj.Header(iCol).Value = GridCol.HeaderText
                    iCol = iCol + 1
                End If
            Next

            'Define the style of the cells
            TableObj.DefaultCellStyle.Alignment = ContentAlignment.MiddleLeft
            TableObj.DefaultCellStyle.MultiLineText = True
            TableObj.DefaultCellStyle.TextBoxPageBreakLines = 1

            'Create Pink Cell style
            Dim PinkStyle As PdfTableStyle = TableObj.CellStyle
            PinkStyle.BackgroundColor = Color.Pink

            'Create Yellow Cell style
            Dim YellowStyle As PdfTableStyle = TableObj.CellStyle
            YellowStyle.BackgroundColor = Color.Yellow

            'Create Green Cell style
            Dim GreenStyle As PdfTableStyle = TableObj.CellStyle
            GreenStyle.BackgroundColor = Color.LightGreen

            For Each GridRow As DataGridViewRow In GridView.Rows
                If GridRow.Visible Then
                    ' A cell whose Value is Nothing makes ToString throw, which aborts the whole
                    ' table through the outer Catch.
                    Dim NumberText As String = GridRow.Cells(Number_Column).Value.ToString()
                    Dim PathText As String = GridRow.Cells(Path_Column).Value.ToString()

                    TableObj.Cell(0).Value = NumberText
                    ' The green flag on the number is taken from the grid cell's back colour, not
                    ' from its value.
                    If GridRow.Cells(Number_Column).Style.BackColor = Color.LightGreen Then
                        TableObj.Cell(0).Style = GreenStyle
                    Else
                        TableObj.Cell(0).Style = TableObj.CellStyle
                    End If
                    ' Cell 1 is first given the plain style so that only column 5 or 7 of this row
                    ' can turn it pink.
                    TableObj.Cell(1).Value = PathText
                    TableObj.Cell(1).Style = TableObj.CellStyle
                    ' Column 4 gets a plain style even when the grid has too few cells for the
                    ' loop below to reach it.
                    TableObj.Cell(4).Style = TableObj.CellStyle

                    'Loop for all columns
                    iCol = 2
                    ' Table columns 2 and up are filled from the grid cells after the path
                    ' column, in grid order. Grid cells before the path column, other than the
                    ' number, are never copied.
                    For indC = (Path_Column + 1) To GridRow.Cells.Count - 1 Step 1
                        ' Trim makes a value of only spaces count as empty, so it does not trigger
                        ' a highlight.
                        Dim Value As String = GridRow.Cells(indC).Value.ToString().Trim()
                        TableObj.Cell(iCol).Value = Value
                        TableObj.Cell(iCol).Style = TableObj.CellStyle

                        ' A non-empty value in column 4 is marked yellow. A non-empty value in
                        ' column 5 or 7 is marked pink, and so is the path in column 1.
                        If Not String.IsNullOrEmpty(CStr(TableObj.Cell(iCol).Value)) Then
                            If iCol = 4 Then
                                TableObj.Cell(iCol).Style = YellowStyle
                            ElseIf iCol = 5 Then
                                TableObj.Cell(iCol).Style = PinkStyle
                                TableObj.Cell(1).Style = PinkStyle
                            ElseIf iCol = 7 Then
                                TableObj.Cell(iCol).Style = PinkStyle
                                TableObj.Cell(1).Style = PinkStyle
                            End If
                        End If
                        iCol = iCol + 1
                    Next

                    'Draw the row in the PDF
                    Try
                        ' A row that fails to draw is skipped without any message, and the
                        ' remaining rows are still written.
                        TableObj.DrawRow(False)
                    Catch ex As Exception
                    End Try
                End If
            Next

            'Close the table
            TableObj.Close()

        Catch ex As Exception
            ErrText = "Error occured while creating the table. Error details: " & ex.Message
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the mass properties grid as a table on a new page, with no cell highlighting. It has
    ''' the same empty-grid and missing-column rules as the general table.
    ''' </summary>
    Private Function WriteMassTable(
        ByVal DocFile As PdfDocument,
        ByVal TextFont As PdfFont,
        ByVal GridView As DataGridView,
        ByRef ErrText As String
    ) As Boolean

        'Create the error string
        ErrText = ""

        If GridView.RowCount = 0 Then
            Return False
        End If

        Dim PropName_Column = FindColumnIndex(StringDecoder.StringLookup.GetString(5472), GridView)
        Dim Value_Column = FindColumnIndex(StringDecoder.StringLookup.GetString(5508), GridView)

        'Throw an error if the member has not been found
        If PropName_Column = -1 Or Value_Column = -1 Then
            ErrText = "One of the row of the table could not be found."
            Return False
        End If

        Try

            'Create a pdf page
            Dim SamplePage As New PdfPage(DocFile)

            'Create a table content
            Dim Contents As New PdfContents(SamplePage)

            'Create a table
            Dim TableObj As New PdfTable(
                SamplePage,
                Contents,
                TextFont,
                8
            )

            'Find the number of column in the grid
            Dim iVisibleColumns As Integer = 0
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    iVisibleColumns = iVisibleColumns + 1
                End If
            Next

            'Define the width of each columns
            Dim ColumnWidths(iVisibleColumns - 1) As Double
            ' Example: 5 visible columns give widths 0.2, 0.8, 0.3, 0.3, 0.3. Fewer than two
            ' visible columns throw here and the table fails.
            ColumnWidths(0) = 0.2
            ColumnWidths(1) = 0.8
            For indC = 2 To ColumnWidths.Length - 1 Step 1
                ColumnWidths(indC) = 0.3
            Next
            TableObj.SetColumnWidth(ColumnWidths)

            AddHandler TableObj.TableStartEvent, AddressOf DrawMassTableTitle

            'Define the style of the table
            TableObj.Borders.SetAllBorders(0.012, Color.DarkGray, 0.0025, Color.DarkGray)

            'Define the style of the header
            TableObj.DefaultHeaderStyle.Alignment = ContentAlignment.BottomLeft
            TableObj.DefaultHeaderStyle.MultiLineText = True
            TableObj.DefaultHeaderStyle.BackgroundColor = Color.FromArgb(37, 174, 110)
            TableObj.DefaultHeaderStyle.ForegroundColor = Color.White

            'Define the name of the columns' header
            Dim iCol As Integer = 0
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    TableObj.Header(iCol).Value = GridCol.HeaderText
                    iCol = iCol + 1
                End If
            Next

            'Define the style of the cells
            TableObj.DefaultCellStyle.Alignment = ContentAlignment.MiddleLeft
            TableObj.DefaultCellStyle.MultiLineText = True
            TableObj.DefaultCellStyle.TextBoxPageBreakLines = 1

            For Each GridRow As DataGridViewRow In GridView.Rows
                If GridRow.Visible Then
                    ' A Nothing value in any copied cell aborts the whole table through the outer
                    ' Catch.
                    Dim PropertyName As String = GridRow.Cells(PropName_Column).Value.ToString()
                    Dim PropertyValue As String = GridRow.Cells(Value_Column).Value.ToString()

                    TableObj.Cell(0).Value = PropertyName
                    TableObj.Cell(1).Value = PropertyValue

                    'Loop for all columns
                    iCol = 2
                    For indC = (Value_Column + 1) To GridRow.Cells.Count - 1 Step 1
                        Dim Value As String = GridRow.Cells(indC).Value.ToString()
                        TableObj.Cell(iCol).Value = Value
                        iCol = iCol + 1
                    Next

                    'Draw the row in the PDF
                    Try
                        TableObj.DrawRow(False)
                    Catch ex As Exception
                    End Try
                End If
            Next

            'Close the table
            TableObj.Close()

        Catch ex As Exception
            ErrText = "Error occured while creating the table. Error details: " & ex.Message
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the document change history grid as a table on a new page. It has the same empty-grid
    ''' and missing-column rules as the general table.
    ''' </summary>
    Private Function WriteDocHistoryTable(
        ByVal DocFile As PdfDocument,
        ByVal TextFont As PdfFont,
        ByVal GridView As DataGridView,
        ByRef ErrText As String
    ) As Boolean

        'Create the error string
        ErrText = ""

        If GridView.RowCount = 0 Then
            Return False
        End If

        Dim Number_Column = FindColumnIndex(cNumberHeader, GridView)
        Dim Path_Column = FindColumnIndex(cPathHeader, GridView)

        'Throw an error if the member has not been found
        If Number_Column = -1 Or Path_Column = -1 Then
            ErrText = "One of the row of the table could not be found."
            Return False
        End If

        Try

            'Create a pdf page
            Dim SamplePage As New PdfPage(DocFile)

            'Create a table content
            Dim Contents As New PdfContents(SamplePage)

            'Create a table
            Dim TableObj As New PdfTable(
                SamplePage,
                Contents,
                TextFont,
                8
            )

            'Find the number of column in the grid
            Dim iVisibleColumns As Integer = 0
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    iVisibleColumns = iVisibleColumns + 1
                End If
            Next

            'Define the width of each columns
            Dim ColumnWidths(iVisibleColumns - 1) As Double
            ' At least three visible columns are needed. Example: 5 give 0.2, 1.5, 1.5, 1, 1.
            ColumnWidths(0) = 0.2
            ColumnWidths(1) = 1.5
            ColumnWidths(2) = 1.5
            For indC = 3 To ColumnWidths.Length - 1 Step 1
                ColumnWidths(indC) = 1
            Next
            TableObj.SetColumnWidth(ColumnWidths)

            AddHandler TableObj.TableStartEvent, AddressOf DrawDocHistoryTitle

            'Define the style of the table
            TableObj.Borders.SetAllBorders(0.012, Color.DarkGray, 0.0025, Color.DarkGray)

            'Define the style of the header
            TableObj.DefaultHeaderStyle.Alignment = ContentAlignment.BottomLeft
            TableObj.DefaultHeaderStyle.MultiLineText = True
            TableObj.DefaultHeaderStyle.BackgroundColor = Color.FromArgb(37, 174, 110)
            TableObj.DefaultHeaderStyle.ForegroundColor = Color.White

            'Define the name of the columns' header
            Dim iCol As Integer = 0
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    TableObj.Header(iCol).Value = GridCol.HeaderText
                    iCol = iCol + 1
                End If
            Next

            'Define the style of the cells
            TableObj.DefaultCellStyle.Alignment = ContentAlignment.MiddleLeft
            TableObj.DefaultCellStyle.MultiLineText = True
            TableObj.DefaultCellStyle.TextBoxPageBreakLines = 1

            For Each GridRow As DataGridViewRow In GridView.Rows
                If GridRow.Visible Then
                    Dim NumberText As String = GridRow.Cells(Number_Column).Value.ToString()
                    Dim PathText As String = GridRow.Cells(Path_Column).Value.ToString()

                    TableObj.Cell(0).Value = NumberText
                    TableObj.Cell(1).Value = PathText

                    'Loop for all columns
                    iCol = 2
                    For indC = (Path_Column + 1) To GridRow.Cells.Count - 1 Step 1
                        Dim Value As String = GridRow.Cells(indC).Value.ToString()
                        TableObj.Cell(iCol).Value = Value
                        iCol = iCol + 1
                    Next

                    'Draw the row in the PDF
                    Try
                        TableObj.DrawRow(False)
                    Catch ex As Exception
                    End Try
                End If
            Next

            'Close the table
            TableObj.Close()

        Catch ex As Exception
            ErrText = "Error occured while creating the table. Error details: " & ex.Message
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the feature change history grid as a table on a new page. It has the same empty-grid
    ''' and missing-column rules as the general table.
    ''' </summary>
    Private Function WriteFeatHistoryTable(
        ByVal DocFile As PdfDocument,
        ByVal TextFont As PdfFont,
        ByVal GridView As DataGridView,
        ByRef ErrText As String
    ) As Boolean

        'Create the error string
        ErrText = ""

        If GridView.RowCount = 0 Then
            Return False
        End If

        Dim Number_Column = FindColumnIndex(cNumberHeader, GridView)
        Dim Path_Column = FindColumnIndex(cPathHeader, GridView)

        'Throw an error if the member has not been found
        If Number_Column = -1 Or Path_Column = -1 Then
            ErrText = "One of the row of the table could not be found."
            Return False
        End If

        Try

            'Create a pdf page
            Dim SamplePage As New PdfPage(DocFile)

            'Create a table content
            Dim Contents As New PdfContents(SamplePage)

            'Create a table
            Dim TableObj As New PdfTable(
                SamplePage,
                Contents,
                TextFont,
                8
            )

            'Find the number of column in the grid
            Dim iVisibleColumns As Integer = 0
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    iVisibleColumns = iVisibleColumns + 1
                End If
            Next

            'Define the width of each columns
            Dim ColumnWidths(iVisibleColumns - 1) As Double
            ' The widths are fixed for eight columns. Fewer than eight visible columns throw here
            ' and the table fails through the outer Catch.
            ColumnWidths(0) = 0.2
            ColumnWidths(1) = 1.3
            ColumnWidths(2) = 1.5
            ColumnWidths(3) = 1
            ColumnWidths(4) = 1.2
            ColumnWidths(5) = 1.5
            ColumnWidths(6) = 1.2
            ColumnWidths(7) = 1.5
            TableObj.SetColumnWidth(ColumnWidths)

            AddHandler TableObj.TableStartEvent, AddressOf DrawFeatHistoryTitle

            'Define the style of the table
            TableObj.Borders.SetAllBorders(0.012, Color.DarkGray, 0.0025, Color.DarkGray)

            'Define the style of the header
            TableObj.DefaultHeaderStyle.Alignment = ContentAlignment.BottomLeft
            TableObj.DefaultHeaderStyle.MultiLineText = True
            TableObj.DefaultHeaderStyle.BackgroundColor = Color.FromArgb(37, 174, 110)
            TableObj.DefaultHeaderStyle.ForegroundColor = Color.White

            'Define the name of the columns' header
            Dim iCol As Integer = 0
            For Each GridCol As DataGridViewColumn In GridView.Columns
                If GridCol.Visible Then
                    TableObj.Header(iCol).Value = GridCol.HeaderText
                    iCol = iCol + 1
                End If
            Next

            'Define the style of the cells
            TableObj.DefaultCellStyle.Alignment = ContentAlignment.MiddleLeft
            TableObj.DefaultCellStyle.MultiLineText = True
            TableObj.DefaultCellStyle.TextBoxPageBreakLines = 1

            For Each GridRow As DataGridViewRow In GridView.Rows
                If GridRow.Visible Then
                    Dim NumberText As String = GridRow.Cells(Number_Column).Value.ToString()
                    Dim PathText As String = GridRow.Cells(Path_Column).Value.ToString()

                    TableObj.Cell(0).Value = NumberText
                    TableObj.Cell(1).Value = PathText

                    'Loop for all columns
                    iCol = 2
                    For indC = (Path_Column + 1) To GridRow.Cells.Count - 1 Step 1
                        Dim Value As String = GridRow.Cells(indC).Value.ToString()
                        TableObj.Cell(iCol).Value = Value
                        iCol = iCol + 1
                    Next

                    'Draw the row in the PDF
                    Try
                        TableObj.DrawRow(False)
                    Catch ex As Exception
                    End Try
                End If
            Next

            'Close the table
            TableObj.Close()

        Catch ex As Exception
            ErrText = "Error occured while creating the table. Error details: " & ex.Message
            Return False
        End Try

        Return True

    End Function

End Class
End Namespace
