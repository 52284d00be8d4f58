Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel
    Partial Public Class CProcessDocument
        ''' <summary>Zone letters of the sheet rows and zone numbers of its columns.</summary>
        Private Sub FillZoneSymbols()
            ' Row i gets the letter Chr(65 + i) in column 0 and the number i + 1 in column 1, so i
            ' = 0 gives "A" and "1", and i = 2 gives "C" and "3".
            For i As Integer = 0 To UBound(aZoneSymbols, 1)
                aZoneSymbols(i, 0) = Chr(65 + i)
                aZoneSymbols(i, 1) = CStr(i + 1)
            Next
            ' Both columns of each row hold the same number text, so row 4 holds "5" and "5".
            For i As Integer = 0 To UBound(aZoneNumbers, 1)
                aZoneNumbers(i, 0) = CStr(i + 1)
                aZoneNumbers(i, 1) = CStr(i + 1)
            Next
        End Sub

        ''' <summary>
        ''' Inserts the inspection symbols of the current sheet (drawing) or of the model, numbered
        ''' and sorted as the options say, and writes the inspection plan (Q-DAS, Excel, Word).
        ''' Unlicensed, at most DEMO_SYMBOL_COUNTER_LIMIT symbols are inserted.
        ''' </summary>
        Private Sub PrimaryView()
            ' Drawings and models both get this same limit, which is -1 when IsOptimized is set.
            Dim limit As Integer = If(IsOptimized, -1, SwAddin.DEMO_SYMBOL_COUNTER_LIMIT)
            Dim errorMessage As String = ""
            If DocType = swDocumentTypes_e.swDocDRAWING Then
                Dim drawing As DrawingDoc = CType(swDoc, DrawingDoc)
                ' This resolves the balloon and arrow names before the annotation object is built
                ' from them; if it fails, its message becomes the exception and nothing is
                ' inserted.
                If Not cPruefsymbole.GetBalloonFilename(m_Options.OptDataFolder, m_Options.OptBalloonType, m_sBalloonname, m_sArrowname, errorMessage) Then
                    Throw New Exception(errorMessage)
                End If
                ' The last two arguments are whether every sheet feeds one shared inspection plan,
                ' and the number of sheets.
                Dim annotations As New CDrawingAnnotations(Me, swApp, swDoc, limit, BalloonName, ArrowName, m_Options, m_Options.OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN, drawing.GetSheetCount)
                ' The steps run in order: selected names, symbol blocks, object data, then
                ' sorting, which the plan's column data depends on.
                annotations.GetSelectedObjectNames()
                annotations.CollectSymbolBlocks()
                ' The first flag is set in symbol-only mode, or when elements are not searched on
                ' the sheet and a drawing view list exists. The second flag is cleared only in
                ' table-only mode.
                annotations.CollectAllObjectData(m_Options.OptSymbolonly Or (m_Options.OptFindElementsOnSheet = False And Not IsNothing(m_ListDrawingViews)), Not m_Options.OptTableonly, m_ListDrawingViews)
                annotations.SortSymbolBlocks(m_Options.OptRowSortAscending, m_Options.OptRowSortByPOSCol)
                If Not m_Options.OptSymbolonly Then
                    WriteInspectionPlan(annotations.ColumnData, annotations.ReferencedDocumentData)
                End If
            Else
                ' Models get a style file and style name instead of balloon and arrow names.
                If Not cPruefsymbole.GetBalloonFilenameModel(m_OptionsModel.OptDataFolder, m_OptionsModel.OptBalloonType, m_sStyleFile, m_sStylename, errorMessage) Then
                    Throw New Exception(errorMessage)
                End If
                Dim annotations As New CModelAnnotations(Me, swApp, swDoc, limit, StyleFile, StyleName, m_OptionsModel)
                ' Symbols and annotations are collected and compared first. Data is then read,
                ' invalid entries are dropped and ids are set, and only after that are the symbols
                ' inserted.
                annotations.CollectSymbolAnnotations()
                annotations.CollectAnnotations(False)
                annotations.CompareSymbolsAndAnnotations()
                annotations.GetDataFromAnnotations()
                annotations.RemoveInvalidAnnotationsFromDict(False)
                annotations.SetIdValues()
                annotations.InsertInspectionSymbols()
            End If
        End Sub

        ''' <summary>Writes the plan's rows into the export files the options ask for.</summary>
        Private Sub WriteInspectionPlan(ByVal columnData As CColumnData, ByVal referencedData As CReferencedDocumentData)
            ' CurrentOptions returns Object, so the option members below are resolved late-bound
            ' at run time.
            Dim options As Object = CurrentOptions()
            Dim outputFolder As String = options.OptOutputFolder
            ' The document's own folder is used when that flag is set or no output folder is
            ' configured.
            If options.OptUseDocumentOutputFolder Or String.IsNullOrEmpty(outputFolder) Then
                outputFolder = IO.Path.GetDirectoryName(swDoc.GetPathName())
            End If
            ' For output folder "out" and document "P1.SLDDRW", this gives "out\P1".
            Dim baseName As String = IO.Path.Combine(outputFolder, IO.Path.GetFileNameWithoutExtension(swDoc.GetPathName()))
            If options.OptQDASExport Then
                ' Q-DAS receives the output folder rather than the base name.
                Dim qdas As New cQDAS(options.OptQDASMappingFile, outputFolder, referencedData, columnData)
                qdas.ExportData()
            End If
            If options.OptUseXLS Then
                ' The template is resolved against the current document to get the workbook's file
                ' name.
                Dim fileName As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swDoc, options.OptExcelExportFilenameTemplate, True)
                Balloons = New CExcelDocument(Me, options.OptXLSTemplate, options.OptDataFolder, fileName, baseName, options.OptMaxExcelWordWindow, False, False)
                Balloons.Start()
                ' Both arrays start as Nothing, and this method does not read them after
                ' UpdateDocument.
                Dim oldPositions As Integer(,) = Nothing
                Dim oldTestMethods As String(,) = Nothing
                Balloons.UpdateDocument(swDoc, False, oldPositions, oldTestMethods)
                Dim excelColumns As COfficeOptions = Balloons.OfficeOptions
                ' Positions go to the position column that the template options define.
                Balloons.WritePositions(excelColumns.PosCol, ToColumn(columnData.PosCol))
                ' Only text columns that the template maps to a column above 0 are written.
                For Each column As KeyValuePair(Of Integer, List(Of String)) In TextColumns(excelColumns, columnData)
                    Balloons.WriteTestMethods(column.Key, ToColumn(column.Value))
                Next
                Dim resultText As String = ""
                ' The result text is not read afterwards.
                Balloons.SaveWorkbook(resultText)
                Balloons.CloseAll(m_bSilent)
                Balloons = Nothing
            End If
            ' Word export follows the same steps as Excel, using WordOptions, AddNewPositions and
            ' AddNewTestMethod.
            If options.OptUseWord Then
                Dim fileName As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swDoc, options.OptWordExportFilenameTemplate, True)
                Arrows = New CWordDocument(Me, options.OptWordTemplate, options.OptDataFolder, fileName, baseName, options.OptMaxExcelWordWindow, False, False)
                Arrows.Start()
                Dim oldPositions As Integer(,) = Nothing
                Dim oldTestMethods As String(,) = Nothing
                Arrows.UpdateDocument(swDoc, False, oldPositions, oldTestMethods)
                Dim wordColumns As COfficeOptions = Arrows.WordOptions
                Arrows.AddNewPositions(wordColumns.PosCol, ToColumn(columnData.PosCol))
                For Each column As KeyValuePair(Of Integer, List(Of String)) In TextColumns(wordColumns, columnData)
                    Arrows.AddNewTestMethod(column.Key, ToColumn(column.Value))
                Next
                Dim resultText As String = ""
                Arrows.Save(resultText)
                Arrows.Close(m_bSilent)
                Arrows = Nothing
            End If
        End Sub

        ''' <summary>The plan's text columns by the column the template gives them (0: none).</summary>
        Private Shared Function TextColumns(ByVal columns As COfficeOptions, ByVal columnData As CColumnData) As List(Of KeyValuePair(Of Integer, List(Of String)))
            ' The six pairs always come in this order: nominal, tolerance, second tolerance,
            ' position raster, inspection, test method.
            Dim result As New List(Of KeyValuePair(Of Integer, List(Of String)))
            result.Add(New KeyValuePair(Of Integer, List(Of String))(columns.NomCol, columnData.NomCol))
            result.Add(New KeyValuePair(Of Integer, List(Of String))(columns.TolCol, columnData.TolCol))
            result.Add(New KeyValuePair(Of Integer, List(Of String))(columns.Tol2Col, columnData.Tol2Col))
            result.Add(New KeyValuePair(Of Integer, List(Of String))(columns.PosRasterCol, columnData.PosRasterCol))
            result.Add(New KeyValuePair(Of Integer, List(Of String))(columns.InspectionCol, columnData.InspectionCol))
            result.Add(New KeyValuePair(Of Integer, List(Of String))(columns.TestMethodCol, columnData.TestMethodCol))
            ' Keys of 0 or less are dropped, so NomCol = 3 and TolCol = 0 keep only the nominal
            ' column.
            Return result.Where(Function(column) column.Key > 0).ToList()
        End Function

        ''' <summary>A list as the one-column array the writers take.</summary>
        Private Shared Function ToColumn(Of T)(ByVal values As List(Of T)) As T(,)
            ' Math.Max keeps at least one row. Three values give bounds (0 To 2, 0 To 0), and an
            ' empty list gives a single cell holding the type's default value.
            Dim result(Math.Max(values.Count, 1) - 1, 0) As T
            For i As Integer = 0 To values.Count - 1
                result(i, 0) = values(i)
            Next
            Return result
        End Function

        ''' <summary>
        ''' The inspection blocks of the drawing: those of the current sheet, or of every sheet
        ''' when allSheets is set.
        ''' </summary>
        Private Shared Function GetInspectionBlocks(ByVal drawing As DrawingDoc, ByVal allSheets As Boolean) As List(Of SketchBlockInstance)
            Dim blocks As New List(Of SketchBlockInstance)
            ' GetViews gives one array per sheet, and the first view of each array is the sheet
            ' itself.
            Dim sheets As Object = drawing.GetViews()
            If IsNothing(sheets) Then Return blocks
            Dim currentSheet As String = CType(drawing.GetCurrentSheet(), Sheet).GetName()
            For Each sheetViews As Object In sheets
                If IsNothing(sheetViews) Then Continue For
                Dim sheetView As View = CType(sheetViews(0), View)
                ' Unless allSheets is set, a sheet is skipped when its sheet view's name differs
                ' from the current sheet's name.
                If Not allSheets AndAlso sheetView.GetName2() <> currentSheet Then Continue For
                ' The sheet view is included in this loop, so blocks in the sheet's own sketch
                ' count as well.
                For Each viewObject As Object In sheetViews
                    Dim sketch As Sketch = CType(CType(viewObject, View).GetSketch(), Sketch)
                    If IsNothing(sketch) Then Continue For
                    Dim instances As Object = sketch.GetSketchBlockInstances()
                    If IsNothing(instances) Then Continue For
                    For Each instance As SketchBlockInstance In instances
                        ' StartsWith is case-sensitive here, so a prefix spelled with different
                        ' letter case is skipped.
                        If instance.Name.StartsWith(INSP_BLOCKNAME_PREFIX) Then blocks.Add(instance)
                    Next
                Next
            Next
            Return blocks
        End Function

        ''' <summary>Writes the test method from the plan into the blocks numbered position.</summary>
        Friend Shared Function StoreTestMethod(ByVal drawing As DrawingDoc, ByVal allSheets As Boolean, ByVal position As String, ByVal testMethod As String) As Boolean
            Dim stored As Boolean = False
            ' Every block with that position is updated, not only the first, and False is returned
            ' when none matches.
            For Each block As SketchBlockInstance In GetInspectionBlocks(drawing, allSheets)
                ' The attribute is compared as text, so "4" does not match "04".
                If block.GetAttributeValue(Cnames.Index) = position Then
                    block.SetAttributeValue(Cnames.BlockTestMethod, testMethod)
                    stored = True
                End If
            Next
            Return stored
        End Function

        ''' <summary>Renumbers the blocks numbered oldPosition to newPosition.</summary>
        Friend Shared Function UpdatePositionNumber(ByVal drawing As DrawingDoc, ByVal allSheets As Boolean, ByVal oldPosition As String, ByVal newPosition As Integer) As Boolean
            Dim updated As Boolean = False
            ' All blocks matching oldPosition are renumbered. Renumbering "4" to 7 and then "7" to
            ' 8 moves both the renumbered block and any block that already had 7, so the order of
            ' calls matters.
            For Each block As SketchBlockInstance In GetInspectionBlocks(drawing, allSheets)
                If block.GetAttributeValue(Cnames.Index) = oldPosition Then
                    ' The new number is stored as text, so 7 becomes "7".
                    block.SetAttributeValue(Cnames.Index, CStr(newPosition))
                    updated = True
                End If
            Next
            Return updated
        End Function
    End Class
End Namespace
