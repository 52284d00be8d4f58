' Builds a SolidWorks general table listing coordinate points, replacing any table this class
' inserted earlier. InsertCoordinateTable deletes the annotation kept in Note_EL, creates a new
' table, fills it from the point list, and stores the new table's annotation back in Note_EL so
' the next call can find and remove it. Drawings get one row per point under a header row of seven
' column titles. Parts, assemblies and every other document type get a transposed table: seven
' rows with titles in column 0 and one column per point. Option Strict Off lets the code compare
' strings with numbers and index Object results late-bound.
Option Strict Off
Option Explicit On

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class CoordTool
    ''' <summary>
    ''' Annotation of the table from the previous call, or Nothing before the first insert; it is
    ''' the only link between calls and is what lets each call remove the old table before adding a
    ''' new one.
    ''' </summary>
    Dim Note_EL As Annotation

#Region "ctTable"
    ''' <summary>
    ''' Each entry of d is one point and must hold at least seven elements, indexed 0 to 6: element
    ''' 0 and element 5 are written unchanged, elements 1 to 4 go through CSeparator, element 4 is
    ''' compared numerically, and element 6 may be empty. A list of three points gives data rows 1
    ''' to 3 in a drawing, or data columns 1 to 3 in the other path.
    ''' </summary>
    Private Sub InsertCoordinateTable(d As List(Of String()))
        ' Compares the model's document type against swDocumentTypes_e, so only drawings take the
        ' first branch and every other type falls to Case Else.
        Select Case ctModelDoc.GetType

            Case swDocumentTypes_e.swDocDRAWING
                Dim TableExists As Boolean
                Dim preferenceValue As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
                If Not Note_EL Is Nothing Then
                    ' Select2 returns False when the stored annotation can no longer be selected,
                    ' for example after the user deleted the table, and in that case nothing is
                    ' deleted.
                    TableExists = Note_EL.Select2(False, -1)
                End If
                If TableExists = True Then
                    Dim ta As TableAnnotation
                    Dim selectionMgr As SelectionMgr = SelectionManager
                    ta = selectionMgr.GetSelectedObject6(1, -1)
                    ' EditDelete removes whatever is selected, here the previous table, so
                    ' repeated calls replace the table instead of stacking copies on the sheet.
                    ctModelDoc.EditDelete()
                End If
                Dim swDraw As DrawingDoc = _solidWorksApp.ActiveDoc
                Dim Table As TableAnnotation
                Dim TableTempl As String
                Dim TableTemplA As Boolean = False
                'Is the drawing table template existing?
                If IO.File.Exists(Settings.sTableTemplate) Then
                    TableTemplA = True
                End If
                If TableTemplA = True Then
                    TableTempl = Settings.sTableTemplate
                    ctModelDoc.ClearSelection2(True)
                    ' Creates one header row and seven columns. The stored corner setting is
                    ' zero-based while the API anchor values start at 1, so a setting of 0 is
                    ' passed as 1.
                    Table = ctModelDoc.Extension.InsertGeneralTableAnnotation(Settings.bLinkToAnchor, 0, 0, Settings.iAnchorCorner + 1, TableTempl, 1, 7)
                Else
                    Table = ctModelDoc.Extension.InsertGeneralTableAnnotation(Settings.bLinkToAnchor, 0, 0, Settings.iAnchorCorner + 1, "", 1, 7)
                End If

                ' Reserves row 0 as the header, which is why every data row below is written at
                ' index loop index + 1.
                Table.SetHeader(1, 1)

                Dim tableAnn As Annotation
                tableAnn = Table.GetAnnotation

                'Position is set relative to sheet corner.
                If Not Settings.bLinkToAnchor Then
                    Dim shpAnn As Annotation, firstView As View
                    shpAnn = NoteCol(1)(1)
                    firstView = swDraw.GetFirstView
                    Dim var As Double() = CType(swDraw.GetCurrentSheet, Sheet).GetProperties
                    Dim x As Double = var(5), y As Double = var(6)
                    tableAnn.SetPosition(x, y, 0)
                End If

                ' Runs after the manual position above, for both anchored and unanchored tables.
                ApplyAnchorSettings(Table)

                ' The annotation and its table feature both get the same name.
                tableAnn.SetName("swPlot")
                Table.GeneralTableFeature.GetFeature.Name = "swPlot"
                Table.TitleVisible = False

                ' tf stays Nothing when a template is used, which later skips all per-cell
                ' formatting so the template's own text style is kept.
                Dim tf As TextFormat = Nothing

                Dim dblMaxWidth1 As Double, dblMaxWidth2 As Double
                Dim dblMaxWidth3 As Double, dblMaxWidth4 As Double
                Dim dblMaxWidth5 As Double, dblMaxWidth6 As Double
                Dim dblMaxWidth7 As Double                          'Modification: NEW COLUMN

                If TableTemplA = False Then
                    Dim AnnT2 As Annotation
                    AnnT2 = Table.GetAnnotation

                    ' The table's default format is read, changed to the configured point size and
                    ' the Arial typeface, and then written back to the whole table and to each
                    ' header cell.
                    tf = Table.GetTextFormat
                    tf.CharHeightInPts = Settings.iTableCharHeight
                    tf.TypeFaceName = "Arial"
                    Table.SetTextFormat(0, tf)
                    Table.SetColumnTitle(0, Settings.sTableC1)
                    Table.SetColumnTitle(1, Settings.sTableC2)
                    Table.SetColumnTitle(2, Settings.sTableC3)
                    Table.SetColumnTitle(3, Settings.sTableC4)
                    Table.SetColumnTitle(4, Settings.sTableC5)
                    Table.SetColumnTitle(5, Settings.sTableC6)
                    Table.SetColumnTitle(6, Settings.sTableC7)

                    'Testing Table.SetCellTextFormat. Confirmed that SetTextformat is needed.
                    Table.SetCellTextFormat(0, 0, 0, tf)
                    Table.SetCellTextFormat(0, 1, 0, tf)
                    Table.SetCellTextFormat(0, 2, 0, tf)
                    Table.SetCellTextFormat(0, 3, 0, tf)
                    Table.SetCellTextFormat(0, 4, 0, tf)
                    Table.SetCellTextFormat(0, 5, 0, tf)
                    Table.SetCellTextFormat(0, 6, 0, tf)

                    ' Each column starts at the measured width of its own title text.
                    dblMaxWidth1 = MeasureTextWidth(Settings.sTableC1)
                    dblMaxWidth2 = MeasureTextWidth(Settings.sTableC2)
                    dblMaxWidth3 = MeasureTextWidth(Settings.sTableC3)
                    dblMaxWidth4 = MeasureTextWidth(Settings.sTableC4)
                    dblMaxWidth5 = MeasureTextWidth(Settings.sTableC5)
                    dblMaxWidth6 = MeasureTextWidth(Settings.sTableC6)
                    dblMaxWidth7 = MeasureTextWidth(Settings.sTableC7)          'Modification: NEW COLUMN

                    ' The configured widths are integers divided by 1000 to reach the API's metre
                    ' units, and the larger of that value and the measured title width is kept.
                    ' Example: a title measuring 0.012 with a setting of 20 gives 0.020, while a
                    ' setting of 8 gives 0.008, so 0.012 stays.
                    If Settings.iTableWH1 / 1000 > dblMaxWidth1 Then
                        dblMaxWidth1 = Settings.iTableWH1 / 1000
                    End If
                    If Settings.iTableWH2 / 1000 > dblMaxWidth2 Then
                        dblMaxWidth2 = Settings.iTableWH2 / 1000
                    End If
                    If Settings.iTableWH3 / 1000 > dblMaxWidth3 Then
                        dblMaxWidth3 = Settings.iTableWH3 / 1000
                    End If
                    If Settings.iTableWH4 / 1000 > dblMaxWidth4 Then
                        dblMaxWidth4 = Settings.iTableWH4 / 1000
                    End If
                    If Settings.iTableWH5 / 1000 > dblMaxWidth5 Then
                        dblMaxWidth5 = Settings.iTableWH5 / 1000
                    End If
                    If Settings.iTableWH6 / 1000 > dblMaxWidth6 Then
                        dblMaxWidth6 = Settings.iTableWH6 / 1000
                    End If
                    If Settings.iTableWH7 / 1000 > dblMaxWidth7 Then
                        dblMaxWidth7 = Settings.iTableWH7 / 1000
                    End If

                    Table.SetColumnWidth(0, dblMaxWidth1, 0)
                    Table.SetColumnWidth(1, dblMaxWidth2, 0)
                    Table.SetColumnWidth(2, dblMaxWidth3, 0)
                    Table.SetColumnWidth(3, dblMaxWidth4, 0)
                    Table.SetColumnWidth(4, dblMaxWidth5, 0)
                    Table.SetColumnWidth(5, dblMaxWidth6, 0)
                    Table.SetColumnWidth(6, dblMaxWidth7, 0)

                    Dim tbRowHeight As Integer = Settings.iTableRowHeight
                    ' Sets the height of rows 0 to 6 whatever the number of points; the same
                    ' thousandths conversion applies, so a setting of 5 gives 0.005.
                    Table.SetRowHeight(0, (tbRowHeight) / 1000, 0)
                    Table.SetRowHeight(1, (tbRowHeight) / 1000, 0)
                    Table.SetRowHeight(2, (tbRowHeight) / 1000, 0)
                    Table.SetRowHeight(3, (tbRowHeight) / 1000, 0)
                    Table.SetRowHeight(4, (tbRowHeight) / 1000, 0)
                    Table.SetRowHeight(5, (tbRowHeight) / 1000, 0)
                    Table.SetRowHeight(6, (tbRowHeight) / 1000, 0)
                End If

                Dim T1Rot As Boolean = False
                Dim TabColumn7 As Boolean = False                   'Modification: NEW COLUMN
                ' An empty list skips the loop, which leaves only the header row; the visibility
                ' rules below still run.
                For TableRowLoopIndex As Integer = 0 To d.Count - 1
                    ' Every point after the first adds a row. The first point adds a row only when
                    ' the table holds just the header; a template that already has a data row has
                    ' that row filled instead.
                    If TableRowLoopIndex >= 1 Then
                        Table.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, TableRowLoopIndex + 1)
                    ElseIf Table.RowCount = 1 Then
                        Table.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, TableRowLoopIndex + 1)
                    End If
                    Table.Item(TableRowLoopIndex + 1, 0) = d(TableRowLoopIndex)(0)

                    ' Elements 1 to 3 are written in every case, each passed through CSeparator.
                    Table.Item(TableRowLoopIndex + 1, 1) = CSeparator(d(TableRowLoopIndex)(1))
                    Table.Item(TableRowLoopIndex + 1, 2) = CSeparator(d(TableRowLoopIndex)(2))
                    Table.Item(TableRowLoopIndex + 1, 3) = CSeparator(d(TableRowLoopIndex)(3))
                    ' With Option Strict Off the string is converted to a number for this test, so
                    ' element 4 must hold numeric text. A zero value leaves the cell blank, and
                    ' any non-zero value sets T1Rot, which later decides whether column 4 is
                    ' shown.
                    If d(TableRowLoopIndex)(4) <> 0 Then
                        Table.Item(TableRowLoopIndex + 1, 4) = CSeparator(d(TableRowLoopIndex)(4))
                        T1Rot = True
                    Else
                        Table.Item(TableRowLoopIndex + 1, 4) = ""
                    End If

                    Table.Item(TableRowLoopIndex + 1, 5) = d(TableRowLoopIndex)(5)
                    ' An empty seventh element leaves the cell untouched. Any non-empty one sets
                    ' TabColumn7, which later keeps column 6 visible.
                    If d(TableRowLoopIndex)(6) <> "" Then
                        Table.Item(TableRowLoopIndex + 1, 6) = d(TableRowLoopIndex)(6)
                        TabColumn7 = True
                    End If

                    ' Data cells get the same text format as the header, but only when the table
                    ' was built without a template.
                    If Not tf Is Nothing Then
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 0, 0, tf)
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 1, 0, tf)
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 2, 0, tf)
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 3, 0, tf)
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 4, 0, tf)
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 5, 0, tf)
                        Table.SetCellTextFormat(TableRowLoopIndex + 1, 6, 0, tf)
                    End If

                    ' Repeats the row height for each data row, because rows past index 6 were not
                    ' covered by the fixed block above.
                    If TableTemplA = False Then
                        Dim tbRowHeight As Integer
                        tbRowHeight = Settings.iTableRowHeight
                        Table.SetRowHeight(TableRowLoopIndex + 1, (tbRowHeight) / 1000, 0)
                    End If

                Next TableRowLoopIndex
                ' When bTableV7 is True, column 6 is always hidden. When it is False, column 6 is
                ' shown only if at least one point had a non-empty seventh element.
                If Not Settings.bTableV7 Then 'Modification: NEW COLUMN
                    If TabColumn7 = True Then
                        Table.ColumnHidden(6) = False
                    Else
                        Table.ColumnHidden(6) = True
                    End If
                Else
                    Table.ColumnHidden(6) = Settings.bTableV7
                End If

                ' Column 5 and columns 1 to 3 follow their settings directly, and column 0 is
                ' never hidden.
                Table.ColumnHidden(5) = Settings.bTableV6
                ' Column 4 follows the same rule as column 6: when bTableV5 is True it is hidden,
                ' otherwise it is shown only if some point had a non-zero fourth-index value.
                If Not Settings.bTableV5 Then
                    If T1Rot = True Then
                        Table.ColumnHidden(4) = False
                    Else
                        Table.ColumnHidden(4) = True
                    End If
                Else
                    Table.ColumnHidden(4) = Settings.bTableV5
                End If

                Table.ColumnHidden(3) = Settings.bTableV4
                Table.ColumnHidden(2) = Settings.bTableV3
                Table.ColumnHidden(1) = Settings.bTableV2

                ' Rebuilds the document so the new table and its hidden columns are shown before
                ' the annotation is stored.
                ctModelDoc.EditRebuild3()
                ' Saved for the next call, which will select and delete this table.
                Note_EL = Table.GetAnnotation


                'Part and assembly mode.
            Case Else
                Dim preferenceValue As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
                Dim TableExists As Boolean
                If Not Note_EL Is Nothing Then
                    ' Same replace-on-repeat logic as the drawing path: a table that can still be
                    ' selected is deleted before the new one is built.
                    TableExists = Note_EL.Select2(False, -1)
                End If
                Dim TablePoint(2) As Double
                If TableExists = True Then
                    Dim selectionMgr As SelectionMgr = SelectionManager
                    Dim ta As TableAnnotation
                    ta = selectionMgr.GetSelectedObject6(1, -1)
                    Dim TableAnn As Annotation

                    TableAnn = ta.GetAnnotation
                    Dim TablepointVar1 As Double() = TableAnn.GetPosition()
                    ctModelDoc.EditDelete()
                End If
                Dim TableAnn2 As Annotation
                Dim tatblT As String = ""
                AddinState.GetDataPath("ParameterSet", tatblT)
                Dim sfileT As String
                Dim TableAnn1 As TableAnnotation
                Dim TableTemplA As Boolean = False
                'Is the drawing table template existing?
                If IO.File.Exists(Settings.sTableTemplate) Then
                    TableTemplA = True
                End If
                Dim TemplA As Boolean = True
                ' TemplA is forced to False here, so the table is created with 7 rows and 1
                ' column, and each point becomes a new column rather than a row.
                TemplA = False 'setting table to default orientation.


                If TableTemplA = True Then
                    sfileT = Settings.sTableTemplate
                    ctModelDoc.ClearSelection2(True)
                    If TemplA = True Then
                        ' The row and column arguments swap between the two orientations: 1 row by
                        ' 7 columns when TemplA is True, 7 rows by 1 column when it is False.
                        TableAnn1 = ctModelDoc.Extension.InsertGeneralTableAnnotation(Settings.bLinkToAnchor, 0, 0, Settings.iAnchorCorner + 1, sfileT, 1, 7)
                    Else
                        TableAnn1 = ctModelDoc.Extension.InsertGeneralTableAnnotation(Settings.bLinkToAnchor, 0, 0, Settings.iAnchorCorner + 1, sfileT, 7, 1)
                    End If
                Else
                    If TemplA = True Then
                        TableAnn1 = ctModelDoc.Extension.InsertGeneralTableAnnotation(Settings.bLinkToAnchor, 0, 0, Settings.iAnchorCorner + 1, "", 1, 7)
                    Else
                        TableAnn1 = ctModelDoc.Extension.InsertGeneralTableAnnotation(Settings.bLinkToAnchor, 0, 0, Settings.iAnchorCorner + 1, "", 7, 1)
                    End If
                End If

                ' In this path the anchor settings are applied before the bounding-box position
                ' below, the reverse of the drawing path.
                ApplyAnchorSettings(TableAnn1)

                TableAnn2 = TableAnn1.GetAnnotation
                TableAnn2.SetName("swPlot")
                TableAnn1.GeneralTableFeature.GetFeature.Name = "swPlot"
                ' Declared as Object so the box array returned by GetBox or GetPartBox can be
                ' indexed late-bound under Option Strict Off.
                Dim PlotOrig As Object = Nothing 'This method should be redundant.
                Dim PlotOrigX As Double = 0.0, PlotOrigY As Double = 0.0, PlotOrigZ As Double = 0.0
                Dim swSketchPoint(8) As SketchPoint, swSketchSegment(12) As SketchSegment
                ' Elements 3, 1 and 2 of the box array are passed to SetPosition as its x, y and z
                ' arguments, in that order. Document types that are neither assembly nor part keep
                ' the position the insert call gave them.
                If ctModelDoc.GetType = swDocumentTypes_e.swDocASSEMBLY Then
                    PlotOrig = CType(ctModelDoc, AssemblyDoc).GetBox(0)
                    PlotOrigZ = PlotOrig(3)
                    PlotOrigY = PlotOrig(2)
                    PlotOrigX = PlotOrig(1)
                    TableAnn2.SetPosition(PlotOrigZ, PlotOrigX, PlotOrigY)
                End If
                If ctModelDoc.GetType = swDocumentTypes_e.swDocPART Then
                    ' Same mapping as the assembly case, taken from the part's box.
                    PlotOrig = CType(ctModelDoc, PartDoc).GetPartBox(True)
                    PlotOrigZ = PlotOrig(3)
                    PlotOrigY = PlotOrig(2)
                    PlotOrigX = PlotOrig(1)
                    TableAnn2.SetPosition(PlotOrigZ, PlotOrigX, PlotOrigY)
                End If

                Dim tf As TextFormat = Nothing

                'Standard table format requires rows to be constructed.
                If TableTemplA = False Then
                    TableAnn1.GetAnnotation()
                    ' As in the drawing path, the text format is changed only when there is no
                    ' template; otherwise tf stays Nothing and per-cell formatting is skipped.
                    tf = TableAnn1.GetTextFormat
                    tf.CharHeightInPts = Settings.iTableCharHeight
                    tf.TypeFaceName = "Arial"
                    TableAnn1.SetTextFormat(0, tf)
                    If TemplA = True Then
                        ' Used only when TemplA is True. This sets the same column-title header,
                        ' widths and row heights as the drawing path.
                        TableAnn1.SetHeader(1, 1)
                        TableAnn1.SetColumnTitle(0, Settings.sTableC1)
                        TableAnn1.SetColumnTitle(1, Settings.sTableC2)
                        TableAnn1.SetColumnTitle(2, Settings.sTableC3)
                        TableAnn1.SetColumnTitle(3, Settings.sTableC4)
                        TableAnn1.SetColumnTitle(4, Settings.sTableC5)
                        TableAnn1.SetColumnTitle(5, Settings.sTableC6)
                        TableAnn1.SetColumnTitle(6, Settings.sTableC7)
                        'Testing TableAnn1.SetCellTextFormat. Confirmed that SetTextformat is needed.
                        TableAnn1.SetCellTextFormat(0, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(0, 1, 0, tf)
                        TableAnn1.SetCellTextFormat(0, 2, 0, tf)
                        TableAnn1.SetCellTextFormat(0, 3, 0, tf)
                        TableAnn1.SetCellTextFormat(0, 4, 0, tf)
                        TableAnn1.SetCellTextFormat(0, 5, 0, tf)
                        TableAnn1.SetCellTextFormat(0, 6, 0, tf)
                        Dim dblMaxWidth1 As Double, dblMaxWidth2 As Double
                        Dim dblMaxWidth3 As Double, dblMaxWidth4 As Double
                        Dim dblMaxWidth5 As Double, dblMaxWidth6 As Double
                        Dim dblMaxWidth7 As Double
                        dblMaxWidth1 = MeasureTextWidth(Settings.sTableC1)
                        dblMaxWidth2 = MeasureTextWidth(Settings.sTableC2)
                        dblMaxWidth3 = MeasureTextWidth(Settings.sTableC3)
                        dblMaxWidth4 = MeasureTextWidth(Settings.sTableC4)
                        dblMaxWidth5 = MeasureTextWidth(Settings.sTableC5)
                        dblMaxWidth6 = MeasureTextWidth(Settings.sTableC6)
                        dblMaxWidth7 = MeasureTextWidth(Settings.sTableC7)

                        If Settings.iTableWH1 / 1000 > dblMaxWidth1 Then
                            dblMaxWidth1 = Settings.iTableWH1 / 1000
                        End If
                        If Settings.iTableWH2 / 1000 > dblMaxWidth2 Then
                            dblMaxWidth2 = Settings.iTableWH2 / 1000
                        End If
                        If Settings.iTableWH3 / 1000 > dblMaxWidth3 Then
                            dblMaxWidth3 = Settings.iTableWH3 / 1000
                        End If
                        If Settings.iTableWH4 / 1000 > dblMaxWidth4 Then
                            dblMaxWidth4 = Settings.iTableWH4 / 1000
                        End If
                        If Settings.iTableWH5 / 1000 > dblMaxWidth5 Then
                            dblMaxWidth5 = Settings.iTableWH5 / 1000
                        End If
                        If Settings.iTableWH6 / 1000 > dblMaxWidth6 Then
                            dblMaxWidth6 = Settings.iTableWH6 / 1000
                        End If
                        If Settings.iTableWH7 / 1000 > dblMaxWidth7 Then
                            dblMaxWidth7 = Settings.iTableWH7 / 1000
                        End If
                        TableAnn1.SetColumnWidth(0, dblMaxWidth1, 0)
                        TableAnn1.SetColumnWidth(1, dblMaxWidth2, 0)
                        TableAnn1.SetColumnWidth(2, dblMaxWidth3, 0)
                        TableAnn1.SetColumnWidth(3, dblMaxWidth4, 0)
                        TableAnn1.SetColumnWidth(4, dblMaxWidth5, 0)
                        TableAnn1.SetColumnWidth(5, dblMaxWidth6, 0)
                        TableAnn1.SetColumnWidth(6, dblMaxWidth7, 0)
                        Dim tbRowHeight As Integer = Settings.iTableRowHeight
                        TableAnn1.SetRowHeight(0, (tbRowHeight) / 1000, 0)
                        TableAnn1.SetRowHeight(1, (tbRowHeight) / 1000, 0)
                        TableAnn1.SetRowHeight(2, (tbRowHeight) / 1000, 0)
                        TableAnn1.SetRowHeight(3, (tbRowHeight) / 1000, 0)
                        TableAnn1.SetRowHeight(4, (tbRowHeight) / 1000, 0)
                        TableAnn1.SetRowHeight(5, (tbRowHeight) / 1000, 0)
                        TableAnn1.SetRowHeight(6, (tbRowHeight) / 1000, 0)
                    Else
                        ' In the transposed layout the titles go down column 0, one per row, so
                        ' Item(row, 0) holds the title for field row.
                        TableAnn1.SetHeader(1, 0)
                        TableAnn1.Item(0, 0) = Settings.sTableC1
                        TableAnn1.Item(1, 0) = Settings.sTableC2
                        TableAnn1.Item(2, 0) = Settings.sTableC3
                        TableAnn1.Item(3, 0) = Settings.sTableC4
                        TableAnn1.Item(4, 0) = Settings.sTableC5
                        TableAnn1.Item(5, 0) = Settings.sTableC6
                        TableAnn1.Item(6, 0) = Settings.sTableC7
                        ' Formats each title cell in column 0 to match.
                        TableAnn1.SetCellTextFormat(0, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(1, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(2, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(3, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(4, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(5, 0, 0, tf)
                        TableAnn1.SetCellTextFormat(6, 0, 0, tf)
                    End If
                End If

                Dim TabRotated As Boolean = False
                Dim TabColumn7 As Boolean = False
                Dim i As Integer
                ' The loop index i is the point's position in d, and that point is written to
                ' column i + 1 in the transposed layout or to row i + 1 otherwise.
                For i = 0 To d.Count - 1
                    ' Used only when TemplA is True. It fills rows exactly as the drawing path
                    ' does, but repeats the row heights and visibility settings on every pass.
                    If TemplA = True Then
                        If i >= 1 Then
                            TableAnn1.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, i + 1)
                        ElseIf TableAnn1.RowCount = 1 Then
                            TableAnn1.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, i + 1)
                        End If

                        TableAnn1.Item(i + 1, 0) = d(i)(0)

                        TableAnn1.Item(i + 1, 1) = CSeparator(d(i)(1))
                        TableAnn1.Item(i + 1, 2) = CSeparator(d(i)(2))
                        TableAnn1.Item(i + 1, 3) = CSeparator(d(i)(3))
                        If d(i)(4) <> 0 Then
                            TableAnn1.Item(i + 1, 4) = CSeparator(d(i)(4))
                            TabRotated = True
                        Else
                            TableAnn1.Item(i + 1, 4) = ""
                        End If

                        TableAnn1.Item(i + 1, 5) = d(i)(5)
                        If d(i)(6) <> "" Then
                            TableAnn1.Item(i + 1, 6) = d(i)(6)
                            TabColumn7 = True
                        End If

                        If Not tf Is Nothing Then
                            TableAnn1.SetCellTextFormat(i + 1, 0, 0, tf)
                            TableAnn1.SetCellTextFormat(i + 1, 1, 0, tf)
                            TableAnn1.SetCellTextFormat(i + 1, 2, 0, tf)
                            TableAnn1.SetCellTextFormat(i + 1, 3, 0, tf)
                            TableAnn1.SetCellTextFormat(i + 1, 4, 0, tf)
                            TableAnn1.SetCellTextFormat(i + 1, 5, 0, tf)
                            TableAnn1.SetCellTextFormat(i + 1, 6, 0, tf)
                        End If
                        If TableTemplA = False Then
                            Dim tbRowHeight As Integer = Settings.iTableRowHeight
                            TableAnn1.SetRowHeight(0, (tbRowHeight) / 1000, 0)
                            TableAnn1.SetRowHeight(1, (tbRowHeight) / 1000, 0)
                            TableAnn1.SetRowHeight(2, (tbRowHeight) / 1000, 0)
                            TableAnn1.SetRowHeight(3, (tbRowHeight) / 1000, 0)
                            TableAnn1.SetRowHeight(4, (tbRowHeight) / 1000, 0)
                            TableAnn1.SetRowHeight(5, (tbRowHeight) / 1000, 0)
                            TableAnn1.SetRowHeight(6, (tbRowHeight) / 1000, 0)
                        End If

                        ' The visibility rules are re-applied on every pass. TabRotated and
                        ' TabColumn7 only ever change from False to True, so the last pass
                        ' reflects all points.
                        If Not Settings.bTableV7 Then
                            If TabColumn7 = True Then
                                TableAnn1.ColumnHidden(6) = False
                            Else
                                TableAnn1.ColumnHidden(6) = True
                            End If
                        Else
                            TableAnn1.ColumnHidden(6) = Settings.bTableV7
                        End If

                        TableAnn1.ColumnHidden(5) = Settings.bTableV6
                        If Not Settings.bTableV5 Then
                            If TabRotated = False Then
                                TableAnn1.ColumnHidden(4) = True
                            Else
                                TableAnn1.ColumnHidden(4) = False
                            End If
                        Else
                            TableAnn1.ColumnHidden(4) = Settings.bTableV5
                        End If

                        TableAnn1.ColumnHidden(3) = Settings.bTableV4
                        TableAnn1.ColumnHidden(2) = Settings.bTableV3
                        TableAnn1.ColumnHidden(1) = Settings.bTableV2

                    Else
                        ' Every point after the first adds a column. The first point adds a column
                        ' only when the table has just the title column; otherwise an existing
                        ' template column is filled.
                        If i >= 1 Then
                            TableAnn1.InsertColumn(4, i + 1, i + 1)
                        ElseIf TableAnn1.ColumnCount = 1 Then
                            TableAnn1.InsertColumn(4, i + 1, i + 1)
                        End If

                        ' Same field mapping as the drawing rows, but written down column i + 1:
                        ' row 0 holds the raw element 0, rows 1 to 4 go through CSeparator, row 5
                        ' is written raw, and row 6 is optional.
                        TableAnn1.Item(0, i + 1) = d(i)(0)
                        TableAnn1.Item(1, i + 1) = CSeparator(d(i)(1))
                        TableAnn1.Item(2, i + 1) = CSeparator(d(i)(2))
                        TableAnn1.Item(3, i + 1) = CSeparator(d(i)(3))
                        ' Again a numeric comparison under Option Strict Off. A non-zero value
                        ' fills row 4 and marks rotation as present.
                        If d(i)(4) <> 0 Then
                            TableAnn1.Item(4, i + 1) = CSeparator(d(i)(4))
                            TabRotated = True
                        Else
                            TableAnn1.Item(4, i + 1) = ""
                        End If

                        TableAnn1.Item(5, i + 1) = d(i)(5)
                        If d(i)(6) <> "" Then
                            TableAnn1.Item(6, i + 1) = d(i)(6)
                            TabColumn7 = True
                        End If

                        ' Formats the seven cells of the new column only when there is no
                        ' template.
                        If Not tf Is Nothing Then
                            TableAnn1.SetCellTextFormat(0, i + 1, 0, tf)
                            TableAnn1.SetCellTextFormat(1, i + 1, 0, tf)
                            TableAnn1.SetCellTextFormat(2, i + 1, 0, tf)
                            TableAnn1.SetCellTextFormat(3, i + 1, 0, tf)
                            TableAnn1.SetCellTextFormat(4, i + 1, 0, tf)
                            TableAnn1.SetCellTextFormat(5, i + 1, 0, tf)
                            TableAnn1.SetCellTextFormat(6, i + 1, 0, tf)
                        End If


                        ' The same hide rules as the drawing columns, applied to rows 1 to 6, with
                        ' row 0 always shown. Because this sits inside the loop, an empty point
                        ' list leaves every row visible. The flags only turn True, so the state
                        ' after the last point covers all points.
                        If Not Settings.bTableV7 Then
                            If TabColumn7 = True Then
                                TableAnn1.RowHidden(6) = False
                            Else
                                TableAnn1.RowHidden(6) = True
                            End If
                        Else
                            TableAnn1.RowHidden(6) = Settings.bTableV7
                        End If

                        TableAnn1.RowHidden(5) = Settings.bTableV6
                        If Not Settings.bTableV5 Then
                            If TabRotated = False Then
                                TableAnn1.RowHidden(4) = True
                            Else
                                TableAnn1.RowHidden(4) = False
                            End If
                        Else
                            TableAnn1.RowHidden(4) = Settings.bTableV5
                        End If

                        TableAnn1.RowHidden(3) = Settings.bTableV4
                        TableAnn1.RowHidden(2) = Settings.bTableV3
                        TableAnn1.RowHidden(1) = Settings.bTableV2
                    End If
                Next

                ' Stored so the next call can delete this table. This path does not rebuild the
                ' document before returning.
                Note_EL = TableAnn1.GetAnnotation

        End Select

    End Sub
#End Region

End Class
