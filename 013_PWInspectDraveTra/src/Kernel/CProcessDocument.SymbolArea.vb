' Fills cells of an Excel export from SolidWorks custom and summary properties, and prepares
' balloon symbol areas on a drawing. Both property writers walk every defined name in the export
' workbook. Each resolves the name to a range on the export worksheet and writes the property
' whose name matches the defined name, ignoring case. The assembly variant reads the drawing, its
' referenced model and that model's configuration; the part variant reads only the given model.
' The balloon routine resolves balloon and arrow file names, gathers annotation data through
' CDrawingAnnotations in a fixed order, sorts it and compares symbol area sizes.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports Microsoft.Office.Interop
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices
Imports SolidWorksTools
Imports SolidWorks.Interop.swpublished
Imports PWLib.Icons
Imports PwSolidWorksHelper

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

#Region "Properties"
    ''' <summary>
    ''' Export target: its two accessors supply the worksheet and workbook the property writers
    ''' fill, and its raster column setting can force raster sorting of balloons.
    ''' </summary>
    Private m_ExcelExport As CExcelDocument
    ''' <summary>
    ''' Within this file, read only by the balloon routine, at each point where it would message the
    ''' user.
    ''' </summary>
    Private m_bQuiet As Boolean
    ''' <summary>
    ''' Handed to CollectAllObjectData to limit which drawing views are scanned for annotations.
    ''' </summary>
    Private m_ViewsToProcess As List(Of View)
#End Region

#Region "Methods"
    ''' <summary>
    ''' Writes drawing, model and configuration property values into export cells whose defined
    ''' names match them, and returns how many lookups or writes threw an exception; early exits
    ''' return 0.
    ''' </summary>
    Private Function SetPropertySymbolarea_ASSEMBLY(ByVal Doc As DrawingDoc) As Integer
        Dim lCountNotFound As Integer = 0
        Dim swModel As ModelDoc2
        Dim docPropMgr As CustomPropertyManager
        Dim docPropNames() As Object
        Dim oExcelWorksheet As Excel.Worksheet = m_ExcelExport.pWGWHgwXkb
        Dim oExcelWorkbook As Excel.Workbook = m_ExcelExport.EfkWtxvVHv
        Dim modelPropNames() As Object = Nothing
        Dim configPropNames As Object = Nothing
        Dim refModel As ModelDoc2
        Dim viewName As String
        Dim modelPropMgr As CustomPropertyManager = Nothing
        Dim configPropMgr As CustomPropertyManager = Nothing
        Dim propView As View
        Dim curView As View
        swModel = Doc
        ' An empty configuration name selects the document-level property set; names are fetched
        ' once and indexed by position against docPropMgr.Count below.
        docPropMgr = swModel.Extension.CustomPropertyManager("")
        docPropNames = docPropMgr.GetNames
        ' The sheet's property view name may match no view, in which case the fallback below
        ' applies.
        viewName = CType(Doc.GetCurrentSheet(), Sheet).CustomPropertyView
        'Get referenced model from view, when "PropertyView" is empty
        'or real model, when the propertyView was defined in the sheet
        propView = Nothing
        ' Linear scan over the sheet's views, stopping at the first whose name equals the property
        ' view name, or at the end of the list.
        curView = Doc.GetFirstView
        Dim blScanSheet1 As Boolean = True
        While blScanSheet1
            If (curView.Name = viewName) Then
                propView = curView
                blScanSheet1 = False
            End If
            If (blScanSheet1) Then
                curView = curView.GetNextView
                If (curView Is Nothing) Then
                    blScanSheet1 = False
                End If
            End If
        End While
        ' In the SolidWorks API GetFirstView returns the sheet itself, so the next view is the
        ' first real drawing view; a sheet without drawing views ends the method with 0.
        If (propView Is Nothing) Then
            propView = Doc.GetFirstView
            propView = propView.GetNextView
            If propView Is Nothing Then Return lCountNotFound
            refModel = propView.ReferencedDocument
        Else
            refModel = propView.ReferencedDocument
        End If
        ' The configuration shown in that view selects which configuration-specific property set
        ' is read below.
        Dim cfg As String = propView.ReferencedConfiguration
        If Not refModel Is Nothing Then
            modelPropMgr = refModel.Extension.CustomPropertyManager("")
            modelPropNames = modelPropMgr.GetNames
            configPropMgr = refModel.Extension.CustomPropertyManager(cfg)
            configPropNames = configPropMgr.GetNames
            ' Workbook defined names drive the whole export: each name identifies both the target
            ' cell and the property to put there.
            Dim nRows As Object = oExcelWorkbook.Names
            If nRows Is Nothing Then Return lCountNotFound
            If Not nRows.Count = 0 Then
                Dim j As Integer
                Dim propertyValue As String = ""
                Dim propertyValueReturn As String = ""
                Dim docProp As String
                Dim nCount As Integer = CLng(nRows.Count)
                Dim excelProp As String
                Dim SheetName As String
                ' Excel collections are 1-based, hence 1 To nCount.
                For zeile As Integer = 1 To nCount
                    SheetName = nRows(zeile).Name.ToString
                    excelProp = SheetName.ToUpper
                    Dim oCell As Excel.Range = Nothing
                    Try
                        ' A defined name that does not resolve to a range on the export worksheet
                        ' is skipped without being counted.
                        oCell = oExcelWorksheet.Range(SheetName)
                    Catch ex As Exception
                        Continue For
                    End Try
                    ' Plain match against drawing properties: defined name "Material" becomes
                    ' "MATERIAL" and matches a property "material"; Get3 with UseCached False
                    ' returns the evaluated value in its last argument, and that value is written.
                    ' The first match ends the loop.
                    For j = 0 To docPropMgr.Count - 1
                        Try
                            docProp = CType(docPropNames(j).ToUpper, String)
                            If excelProp = docProp Then
                                docPropMgr.Get3(CType(docPropNames(j), String), False, propertyValue, propertyValueReturn)
                                oCell.Value = propertyValueReturn
                                Exit For
                            End If
                        Catch ex As Exception
                            lCountNotFound += 1
                        End Try
                    Next
                    ' Model-level properties need the prefix: defined name
                    ' "Configuration.Material" becomes "CONFIGURATION.MATERIAL", which matches
                    ' model property "Material".
                    If Not modelPropMgr Is Nothing Then
                        For j = 0 To modelPropMgr.Count - 1
                            Try
                                docProp = "CONFIGURATION." & modelPropNames(j).ToUpper
                                If excelProp = docProp Then
                                    modelPropMgr.Get3(CType(modelPropNames(j), String), False, propertyValue, propertyValueReturn)
                                    oCell.Value = propertyValueReturn
                                    Exit For
                                End If
                            Catch ex As Exception
                                lCountNotFound += 1
                            End Try
                        Next
                    End If
                    ' Uses the same prefix as the model-level loop and runs after it, so when both
                    ' levels define a property, the configuration value overwrites the model value
                    ' in the cell.
                    If Not configPropMgr Is Nothing Then
                        For j = 0 To configPropMgr.Count - 1
                            Try
                                docProp = "CONFIGURATION." & configPropNames(j).ToUpper
                                If excelProp = docProp Then
                                    configPropMgr.Get3(CType(configPropNames(j), String), False, propertyValue, propertyValueReturn)
                                    oCell.Value = propertyValueReturn
                                    Exit For
                                End If
                            Catch ex As Exception
                                lCountNotFound += 1
                            End Try
                        Next
                    End If
                    'Buildtin- Properties
                    Try
                        ' BUILTIN: names map, in the listed order, to SummaryInfo indices 0
                        ' through 9 of the drawing itself, not of the referenced model; any other
                        ' name leaves the cell as the loops above set it.
                        If excelProp = "BUILTIN:NUMBEROFPAGES" Then
                            oCell.Value = swModel.SummaryInfo(0)
                        ElseIf excelProp = "BUILTIN:CATEGORIES" Then
                            oCell.Value = swModel.SummaryInfo(1)
                        ElseIf excelProp = "BUILTIN:TEMPLATE" Then
                            oCell.Value = swModel.SummaryInfo(2)
                        ElseIf excelProp = "BUILTIN:MANAGER" Then
                            oCell.Value = swModel.SummaryInfo(3)
                        ElseIf excelProp = "BUILTIN:REVISIONNUMBER" Then
                            oCell.Value = swModel.SummaryInfo(4)
                        ElseIf excelProp = "BUILTIN:APPLICATIONNAME" Then
                            oCell.Value = swModel.SummaryInfo(5)
                        ElseIf excelProp = "BUILTIN:AUTHOR" Then
                            oCell.Value = swModel.SummaryInfo(6)
                        ElseIf excelProp = "BUILTIN:TITLE" Then
                            oCell.Value = swModel.SummaryInfo(7)
                        ElseIf excelProp = "BUILTIN:SUBJECT" Then
                            oCell.Value = swModel.SummaryInfo(8)
                        ElseIf excelProp = "BUILTIN:KEYWORDS" Then
                            oCell.Value = swModel.SummaryInfo(9)
                        End If
                    Catch ex As Exception
                        lCountNotFound += 1
                    End Try
                Next
            End If
        End If
        ' Counts caught exceptions only; a defined name that matches nothing adds nothing.
        Return lCountNotFound
    End Function

    ''' <summary>
    ''' When m_bQuiet is set, no message is shown to the user; only the return value reports the
    ''' outcome.
    ''' </summary>
    Private Function TauscheBemassungeninBalloons(ArrowWasMoved As Boolean, PlusMinusFlag As Integer, OnlyWithGenuineType1 As Boolean, OnlyWithGenuineType2 As Boolean) As Boolean
        ' Returns True on success and also when the drawing has no suitable balloons. Returns
        ' False when the balloon files cannot be resolved or the size comparison fails.
        ' BalloonName and ArrowName are filled by reference before annotations are collected.
        Dim lBalloonFlag As Integer = IIf(qMjmG9jIhm(), -1, 5)
        Dim eErrorMessage As String = ""
        ' Document type and balloon type from the options select the balloon and arrow files; on
        ' failure, specific error text is shown in preference to the generic message.
        Dim oldDocType As String = rxGm5a1PSq().SolidWorksType
        Dim oldBalloonType As Integer = rxGm5a1PSq().SolidWorksBalloonType
        'The default values of balloonfilename and arrowfilename will be returned by reference
        If Not cPruefsymbole.GetBalloonFilename(oldDocType, oldBalloonType, BalloonName, ArrowName, eErrorMessage) Then
            If Not m_bQuiet Then
                If Not String.IsNullOrEmpty(eErrorMessage) Then
                    xJEm9HuqM4().SendMsgToUser2(eErrorMessage, eMsg.iError, eMsgSymbol.iBmpError)
                Else
                    xJEm9HuqM4().SendMsgToUser2("Die Exceldatei zum Abspeichern der Einzelteiledaten konnte nicht erstellt werden.", eMsg.iError, eMsgSymbol.iBmpError)
                End If
            End If
            Return False
        End If
        'Collect Data to be written
        Dim mDrawingAnnotations As New CDrawingAnnotations(Me, xJEm9HuqM4(), w5YmbOeHSK(), lBalloonFlag, BalloonName, ArrowName, CType(rxGm5a1PSq(), COptions), ArrowWasMoved, PlusMinusFlag)
        ' These three calls run in this order on one instance: selected object names first, then
        ' symbol blocks, then per-object data filtered by the two genuine-type flags and the view
        ' list.
        mDrawingAnnotations.GetSelectedObjectNames()
        mDrawingAnnotations.CollectSymbolBlocks()
        mDrawingAnnotations.CollectAllObjectData(OnlyWithGenuineType1, OnlyWithGenuineType2, m_ViewsToProcess)
        ' Having no balloons counts as nothing to do, so the user gets only a warning and the
        ' method still returns True.
        If mDrawingAnnotations.SymbolBlocks.Count = 0 Then
            If Not m_bQuiet Then
                xJEm9HuqM4().SendMsgToUser2("In der Zeichnung befinden sich keine Balloons, die das Hochstellen von Bemaßungen erlauben.", eMsg.iWarning, eMsgSymbol.iBmpError)
            End If
            Return True
        End If
        ' Raster sorting is forced on when the option is off but the export has no valid raster
        ' column, e.g. PosRasterCol = 0; otherwise the option value is used.
        Dim useRasterPosition As Boolean = rxGm5a1PSq().UseRasterPosition
        If Not useRasterPosition Then
            If m_ExcelExport.wIBW3Qa0FR().PosRasterCol < 1 Then useRasterPosition = True
        End If
        mDrawingAnnotations.SortSymbolBlocks(rxGm5a1PSq().NumberHorizontal, useRasterPosition)
        'Compare old and new size of symbol areas
        If Not Je0TOKv9Ld(mDrawingAnnotations.ColumnData, mDrawingAnnotations.ReferencedDocumentData, eErrorMessage) Then
            ' A message appears only when the comparison supplied error text and quiet mode is
            ' off, so False can also be returned silently.
            If Not (eErrorMessage = String.Empty) Then
                If Not m_bQuiet Then
                    xJEm9HuqM4().SendMsgToUser2("Beim Vergleichen der Größe der Symbolbereiche in Balloons und Stückliste sind Fehler aufgetretenFehlermeldung: " & eErrorMessage, eMsg.iError, eMsgSymbol.iBmpError)
                End If
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Part variant of the property writer: the same loop over defined names, but only against the
    ''' given model's document-level properties and summary info. It has no view lookup and no
    ''' CONFIGURATION. matching, and returns the count of caught exceptions, or 0 when the workbook
    ''' has no names.
    ''' </summary>
    Private Function SetPropertySymbolarea_Part(ByVal swModel As ModelDoc2) As Integer
        Dim lCountNotFound As Integer = 0
        Dim docPropMgr As CustomPropertyManager
        Dim docPropNames() As Object
        Dim oExcelWorksheet As Excel.Worksheet = m_ExcelExport.pWGWHgwXkb()
        Dim oExcelWorkbook As Excel.Workbook = m_ExcelExport.EfkWtxvVHv()
        docPropMgr = swModel.Extension.CustomPropertyManager("")
        docPropNames = docPropMgr.GetNames
        Dim SheetNames As Object = oExcelWorkbook.Names
        If SheetNames Is Nothing Then Return lCountNotFound
        If Not SheetNames.Count = 0 Then
            Dim propertyValue As String = ""
            Dim propertyValueReturn As String = ""
            Dim docProp As String
            Dim nCount As Integer = CLng(SheetNames.Count)
            Dim excelProp As String = ""
            For zeile As Integer = 1 To nCount
                Dim SheetName As String = SheetNames(zeile).Name.ToString
                excelProp = SheetName.ToUpper
                Dim oCell As Excel.Range = Nothing
                Try
                    ' A name that does not resolve on the export worksheet is skipped without
                    ' being counted.
                    oCell = oExcelWorksheet.Range(SheetName)
                Catch ex As Exception
                    Continue For
                End Try
                ' Case-insensitive match on the property name; the first match wins, and Get3 with
                ' UseCached False writes the evaluated value.
                For j As Integer = 0 To docPropMgr.Count - 1
                    Try
                        docProp = CType(docPropNames(j).ToUpper, String)
                        If excelProp = docProp Then
                            docPropMgr.Get3(CType(docPropNames(j), String), False, propertyValue, propertyValueReturn)
                            oCell.Value = propertyValueReturn
                            Exit For
                        End If
                    Catch ex As Exception
                        lCountNotFound += 1
                    End Try
                Next
                'Buildtin- Properties
                Try
                    ' Built-in names map by position to SummaryInfo 0 through 9, as in the
                    ' assembly writer, and overwrite any value set by the loop above.
                    If excelProp = "BUILTIN:NUMBEROFPAGES" Then
                        oCell.Value = swModel.SummaryInfo(0)
                    ElseIf excelProp = "BUILTIN:CATEGORIES" Then
                        oCell.Value = swModel.SummaryInfo(1)
                    ElseIf excelProp = "BUILTIN:TEMPLATE" Then
                        oCell.Value = swModel.SummaryInfo(2)
                    ElseIf excelProp = "BUILTIN:MANAGER" Then
                        oCell.Value = swModel.SummaryInfo(3)
                    ElseIf excelProp = "BUILTIN:REVISIONNUMBER" Then
                        oCell.Value = swModel.SummaryInfo(4)
                    ElseIf excelProp = "BUILTIN:APPLICATIONNAME" Then
                        oCell.Value = swModel.SummaryInfo(5)
                    ElseIf excelProp = "BUILTIN:AUTHOR" Then
                        oCell.Value = swModel.SummaryInfo(6)
                    ElseIf excelProp = "BUILTIN:TITLE" Then
                        oCell.Value = swModel.SummaryInfo(7)
                    ElseIf excelProp = "BUILTIN:SUBJECT" Then
                        oCell.Value = swModel.SummaryInfo(8)
                    ElseIf excelProp = "BUILTIN:KEYWORDS" Then
                        oCell.Value = swModel.SummaryInfo(9)
                    End If
                Catch ex As Exception
                    lCountNotFound += 1
                End Try
            Next
        End If
        ' Counts exceptions, not unmatched names.
        Return lCountNotFound
    End Function
#End Region
End Class
End Namespace
