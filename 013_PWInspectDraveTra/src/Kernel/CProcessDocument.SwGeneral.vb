' Turns SolidWorks annotations (geometric tolerances, datum tags, datum targets, weld symbols and
' notes) into the add-in's item objects. Each Get...Info routine reads the annotation's name and
' text, builds one display string, clears the tolerance fields and, except GetGeneralInfo, hands
' the item to a matching Format... routine along with the sheet and view names. BeginProcessing
' runs PrimaryView once for the document, or once per sheet of a drawing when the options ask for
' several inspection plans. It then returns the drawing to the sheet that was active before. Under
' OTHER_VARIANT, ExportEachATable flattens annotation data into parallel column arrays for the
' gExcel and gEasyWorks targets and an OLE test export.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports PWInspect.DraveTra.PWSwOle

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

#If OTHER_VARIANT Then
    ''' <summary>
    ''' Returns True only when refMsg is still empty at the end. A Nothing or empty dictionary
    ''' returns False while refMsg stays empty.
    ''' </summary>
    Private Function ExportEachATable(
                                ByVal oAnnotDic As Dictionary(Of String, CAnnoData),
                                ByVal refDocD As CReferencedDocumentData,
                                ByRef refMsg As String) As Boolean

        ' Cleared first so the final IsNullOrEmpty check reflects only messages set during this
        ' call.
        refMsg = ""

        If IsNothing(oAnnotDic) Then
            Return False
        ElseIf 0 = oAnnotDic.Count Then
            Return False
        End If

        ' Each array is n x 1, a single column, so it can be written as one column block by
        ' SetColumnData. Row i in every array belongs to the same annotation: with 3 entries, rows
        ' 0 to 2 line up across all six arrays.
        Dim PosArray(oAnnotDic.Count - 1, 0) As Integer

        Dim NomArray(oAnnotDic.Count - 1, 0) As String
        Dim TolArray(oAnnotDic.Count - 1, 0) As String
        Dim TolBArray(oAnnotDic.Count - 1, 0) As String
        Dim InspectionArray(oAnnotDic.Count - 1, 0) As String
        Dim TestMethodArray(oAnnotDic.Count - 1, 0) As String

        Dim OleTestColumn As CColumnData

        OleTestColumn = New CColumnData

        Dim nCount As Integer = 0

        ' Rows follow the dictionary's key enumeration order. The shared nCount keeps position,
        ' nominal, tolerance, inspection and method values on the same row.
        For Each key As String In oAnnotDic.Keys

            ' These locals are reinitialized to empty on every pass, so a value GetColumnData
            ' leaves unset stays empty instead of carrying over from the previous entry.
            Dim _NominalValueString As String = String.Empty
            Dim _Toleranz As String = String.Empty
            Dim _Tol2Text As String = String.Empty
            Dim _Inspection As String = String.Empty
            Dim _TestMethod As String = String.Empty

            Dim _AnnoData As CAnnoData

            _AnnoData = oAnnotDic(key)

            PosArray(nCount, 0) = _AnnoData.id

            CModelAnnotations.GetColumnData(_AnnoData, _NominalValueString, _Toleranz, _Tol2Text, _Inspection, _TestMethod)

            NomArray(nCount, 0) = _NominalValueString
            TolArray(nCount, 0) = _Toleranz
            TolBArray(nCount, 0) = _Tol2Text
            InspectionArray(nCount, 0) = _Inspection
            TestMethodArray(nCount, 0) = _TestMethod

            ' The OLE column gets ids and data items only under EXPORT_EXCEL, the same flag that
            ' guards the export block below.
            If gPowerPack.EXPORT_EXCEL Then
                OleTestColumn.PosCol.Add(_AnnoData.id)
                OleTestColumn.ObjectDataCol.Add(_AnnoData.DataItem)
            End If

            nCount += 1
        Next

        ' Both targets can be enabled at once, in which case each receives the same arrays.
        If gPowerPack.OPEN_EXCEL Then
            gExcel.SetColumnData(gExcel.BubbleData.PosCol, PosArray)
            gExcel.SetColumnData(gExcel.BubbleData.NomCol, NomArray)
            gExcel.SetColumnData(gExcel.BubbleData.TolCol, TolArray)
            gExcel.SetColumnData(gExcel.BubbleData.Tol2Col, TolBArray)
            gExcel.SetColumnData(gExcel.BubbleData.InspectionCol, InspectionArray)
            gExcel.SetColumnData(gExcel.BubbleData.TestMethodCol, TestMethodArray)
        End If

        If gPowerPack.OPEN_EASYWORKS Then
            gEasyWorks.SetColumnData(gEasyWorks.BubbleData.PosCol, PosArray)
            gEasyWorks.SetColumnData(gEasyWorks.BubbleData.NomCol, NomArray)
            gEasyWorks.SetColumnData(gEasyWorks.BubbleData.TolCol, TolArray)
            gEasyWorks.SetColumnData(gEasyWorks.BubbleData.Tol2Col, TolBArray)
            gEasyWorks.SetColumnData(gEasyWorks.BubbleData.InspectionCol, InspectionArray)
            gEasyWorks.SetColumnData(gEasyWorks.BubbleData.TestMethodCol, TestMethodArray)
        End If

        ' Export needs both the flag and a referenced document. Init must run before
        ' ValidateRefDocData and ExportData. A validation message, or an exception message that
        ' overwrites refMsg, makes the function return False.
        If gPowerPack.EXPORT_EXCEL AndAlso Not IsNothing(refDocD) Then
            Try
                mOleTestExportData.Init(refDocD, OleTestColumn)
                If mOleTestExportData.ValidateRefDocData(refMsg) Then
                    mOleTestExportData.ExportData()
                End If
            Catch ex As System.Exception
                refMsg = "Failed to create balloons. " & ex.Message
            End Try
        End If

        Return String.IsNullOrEmpty(refMsg)

    End Function
#End If

    ''' <summary>
    ''' Any document other than a drawing is processed once by PrimaryView, with no sheet handling.
    ''' </summary>
    Public Sub BeginProcessing()

        If Not Me.DocType() = SolidWorks.Interop.swconst.swDocumentTypes_e.swDocDRAWING Then

            PrimaryView()

        Else

            Dim swDraw As SolidWorks.Interop.sldworks.DrawingDoc = Me.swDoc
            ' The active sheet's name is kept so it can be reactivated after the loop has moved
            ' through the sheets.
            Dim orgSheetname As String = swDraw.GetCurrentSheet.GetName

            ' The per-sheet loop runs only when OptAllSheets equals
            ' ALL_SHEETS_SEVERAL_INSPECTIONPLANS. Any other setting processes just the current
            ' sheet.
            If CurrentOptions().OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SEVERAL_INSPECTIONPLANS And (CurrentOptions().OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN) = False Then

                ' Starting at the first sheet lets SheetNext walk the sheets in order. PrimaryView
                ' runs before each advance, so with 3 sheets it processes sheets 1, 2 and 3, and
                ' SheetNext is called three times.
                ActivateFirstSheet(swDraw)

                For sheetindex As Integer = 1 To swDraw.GetSheetCount
                    PrimaryView()
                    swDraw.SheetNext()
                Next

            Else

                PrimaryView()

            End If

            ' Runs in both branches, so the user is left on the sheet that was active before
            ' processing.
            swDraw.ActivateSheet(orgSheetname)

        End If

    End Sub

    ''' <summary>
    ''' If either object is Nothing, or the Gtol has no text, the method returns without changing
    ''' GTOLItem.
    ''' </summary>
    Public Sub GetGTOLInfo(ByVal langindex As Integer,
                           ByVal ReferencedDocumentFileName As String,
                           ByVal sheetname As String,
                           ByVal viewname As String,
                           ByVal swGtol As SolidWorks.Interop.sldworks.Gtol,
                           ByRef GTOLItem As CGTOLItem)

        If IsNothing(swGtol) Then Exit Sub
        If IsNothing(GTOLItem) Then Exit Sub

        Dim numTexts As Integer = swGtol.GetTextCount

        If numTexts >= 1 Then

            Dim swAnnot As Annotation = CType(swGtol.GetAnnotation(), Annotation)

            GTOLItem.ModelName = ReferencedDocumentFileName
            GTOLItem.Name = swAnnot.GetName

            Dim GTOLText As cGTOLData = Nothing

            For i As Integer = 0 To numTexts - 1

                Dim mystring As String = swGtol.GetTextAtIndex(i)

                ' A text containing "<MOD-TOL>" (any case) starts a new cGTOLData. Later texts
                ' without the marker are appended to that entry's TextExt, and texts before the
                ' first marker are dropped. For example, texts "A<MOD-TOL>", "x" and "B<MOD-TOL>"
                ' yield two entries, the first with TextExt "x" and the second with "".
                If mystring.IndexOf("<MOD-TOL>", 0, StringComparison.CurrentCultureIgnoreCase) >= 0 Then

                    ' if toz data exist add it to the collection
                    If Not IsNothing(GTOLText) Then
                        ' The previous entry is completed, with its modifying symbols resolved,
                        ' only when the next marker shows its text has ended.
                        GTOLText.TextExt = GTOLItem.ResolveModifyingSymbols(GTOLText.TextExt)
                        GTOLItem.GTOLData.Add(GTOLText)
                    End If

                    GTOLText = New cGTOLData
                    ' Text uses the caller's language index, while GERText and ENText always use
                    ' indices 0 and 1.
                    GTOLText.Text = TranslatePlaceholder(mystring, langindex, GTOLText.K2009)
                    GTOLText.GERText = TranslatePlaceholder(mystring, 0, GTOLText.K2009)
                    GTOLText.ENText = TranslatePlaceholder(mystring, 1, GTOLText.K2009)
                    GTOLText.TextExt = ""

                Else
                    If Not IsNothing(GTOLText) Then
                        GTOLText.TextExt += mystring
                    End If
                End If

            Next

            ' if toz data exist add it to the collection
            If Not IsNothing(GTOLText) Then
                GTOLText.TextExt = GTOLItem.ResolveModifyingSymbols(GTOLText.TextExt)
                GTOLItem.GTOLData.Add(GTOLText)
            End If

            ' General tolerance fields are cleared before formatting, so FormatGTOLItemText does
            ' not see values from earlier use of the item.
            GTOLItem.GenTol = ""
            GTOLItem.GenTolClass = ""

            FormatGTOLItemText(sheetname, viewname, GTOLItem)

        End If

    End Sub

    Public Sub GetDatumInfo(ByVal ReferencedDocumentFileName As String,
                            ByVal sheetname As String,
                            ByVal viewname As String,
                            ByVal DatumTagx As SolidWorks.Interop.sldworks.DatumTag,
                            ByRef DatumItemx As CDatumItem)

        ' A missing annotation gives an empty Name; the label becomes Text and all tolerance
        ' fields are cleared before formatting.
        Dim swAnnot As Annotation = DatumTagx.GetAnnotation()

        DatumItemx.ModelName = ReferencedDocumentFileName

        If swAnnot IsNot Nothing Then
            DatumItemx.Name = swAnnot.GetName()
        Else
            DatumItemx.Name = ""
        End If

        DatumItemx.Text = DatumTagx.GetLabel()
        DatumItemx.TolText = ""
        DatumItemx.Tol2Text = ""
        DatumItemx.TolType = ""
        DatumItemx.GenTol = ""
        DatumItemx.GenTolClass = ""

        FormatDatumItemText(sheetname, viewname, DatumItemx)

    End Sub

    Public Sub GetDatumTargetInfo(ByVal ReferencedDocumentFileName As String,
                                  ByVal sheetname As String,
                                  ByVal viewname As String,
                                  ByVal DatumTarget As SolidWorks.Interop.sldworks.DatumTargetSym,
                                  ByRef oDatumTargetItem As cDatumTargetItem)

        ' The name falls back to empty when the datum target has no annotation, matching
        ' GetDatumInfo.
        Dim swAnnot As Annotation = DatumTarget.GetAnnotation()

        oDatumTargetItem.ModelName = ReferencedDocumentFileName

        If swAnnot IsNot Nothing Then
            oDatumTargetItem.Name = swAnnot.GetName()
        Else
            oDatumTargetItem.Name = ""
        End If

        ' Up to three reference labels are collected, and each non-empty one is prefixed with a
        ' line feed, so the text starts with vbLf. Labels "A", "" and "C" give vbLf & "A" & vbLf &
        ' "C".
        Dim pureTXT As String = ""
        oDatumTargetItem.DatumReferenceLabel1 = DatumTarget.GetDatumReferenceLabel(0)
        oDatumTargetItem.DatumReferenceLabel2 = DatumTarget.GetDatumReferenceLabel(1)
        oDatumTargetItem.DatumReferenceLabel3 = DatumTarget.GetDatumReferenceLabel(2)
        If Not String.IsNullOrEmpty(oDatumTargetItem.DatumReferenceLabel1) Then
            pureTXT &= vbLf & oDatumTargetItem.DatumReferenceLabel1
        End If
        If Not String.IsNullOrEmpty(oDatumTargetItem.DatumReferenceLabel2) Then
            pureTXT &= vbLf & oDatumTargetItem.DatumReferenceLabel2
        End If
        If Not String.IsNullOrEmpty(oDatumTargetItem.DatumReferenceLabel3) Then
            pureTXT &= vbLf & oDatumTargetItem.DatumReferenceLabel3
        End If

        ' A rectangle joins both area sizes with " x ", as in "10 x 5". Circles and all other
        ' shapes use the first size, and only when it is non-empty. Shapes that are neither
        ' rectangle nor circle are labelled as parallel lines. For None, AreaShape is cleared and
        ' AreaSize is left as it was.
        Dim TargetShape As Integer = DatumTarget.GetTargetShape()
        If swDatumTargetShape_e.swDatumTargetTypeNone <> TargetShape Then     ' multiple datum targets (more than one shaper) do not have an area size. based on the data, they do not have a unique target shape
            Dim AreaSizeText As String = DatumTarget.GetTargetAreaSize(0)
            If swDatumTargetShape_e.swDatumTargetRectangle = TargetShape Then
                Dim AreaSizeText2nd As String = DatumTarget.GetTargetAreaSize(1)
                oDatumTargetItem.AreaSize = AreaSizeText & " x " & AreaSizeText2nd
                oDatumTargetItem.AreaShape = CRes.DT_SHAPE_C_RECTANGLE
            Else
                If Not String.IsNullOrEmpty(AreaSizeText) Then
                    oDatumTargetItem.AreaSize = AreaSizeText
                End If
                If swDatumTargetShape_e.swDatumTargetCircle = TargetShape Then
                    oDatumTargetItem.AreaShape = CRes.DT_SHAPE_C_CIRCLE
                Else
                    oDatumTargetItem.AreaShape = CRes.DT_SHAPE_C_PARALLEL_LINE
                End If
            End If
        Else
            oDatumTargetItem.AreaShape = ""
        End If
        oDatumTargetItem.Text = pureTXT
        oDatumTargetItem.TolText = ""
        oDatumTargetItem.Tol2Text = ""
        oDatumTargetItem.TolType = ""
        oDatumTargetItem.GenTol = ""
        oDatumTargetItem.GenTolClass = ""

        FormatDatumTargetText(sheetname, viewname, oDatumTargetItem)

    End Sub

    Public Sub GetWeldInfo(ByVal ReferencedDocumentFileName As String,
                           ByVal sheetname As String,
                           ByVal viewname As String,
                           ByVal swWeld As SolidWorks.Interop.sldworks.WeldSymbol,
                           ByRef oWeld As cWeldItem)

        Dim swAnnot As Annotation = swWeld.GetAnnotation()

        oWeld.ModelName = ReferencedDocumentFileName

        If swAnnot IsNot Nothing Then
            oWeld.Name = swAnnot.GetName()
        Else
            oWeld.Name = ""
        End If

        ' Segments are appended in a fixed order. Each one is preceded by LINETEXT_SEPERATOR only
        ' when text already exists, so the result never starts with a separator.
        Dim pureTXT As String = ""

        ' Only field and flush welds add a label; other values add nothing.
        Dim swFW As Integer = swWeld.GetFieldWeld()
        Select Case swFW
            Case swWeldSymbolFieldWeldTypes_e.swFieldWeld
                pureTXT &= CRes.WELD_FIELDWELD_C_FIELDWELD
            Case swWeldSymbolFieldWeldTypes_e.swFlushWeld
                pureTXT &= CRes.WELD_FIELDWELD_C_FLUSH
        End Select

        If swWeld.GetPeripheral() Then
            If Not String.IsNullOrEmpty(pureTXT) Then
                pureTXT &= LINETEXT_SEPERATOR
            End If
            pureTXT &= CRes.WELD_PERIPHERAL_C_
        End If

        ' Each of the three listed symmetry values adds a segment, including an explicit "none"
        ' label.
        Dim swSy As Integer = swWeld.GetSymmetric()
        Select Case swSy
            Case swWeldSymbolSymmetricTypes_e.swWeldSymmetric
                If Not String.IsNullOrEmpty(pureTXT) Then
                    pureTXT &= LINETEXT_SEPERATOR
                End If
                pureTXT &= CRes.WELD_SYMMETRY_C_SYMMETRIC
            Case swWeldSymbolSymmetricTypes_e.swWeldSymmetricAllAround
                If Not String.IsNullOrEmpty(pureTXT) Then
                    pureTXT &= LINETEXT_SEPERATOR
                End If
                pureTXT &= CRes.WELD_SYMMETRY_C_SYMMETRICALLAROUND
            Case swWeldSymbolSymmetricTypes_e.swWeldSymmetricNone
                If Not String.IsNullOrEmpty(pureTXT) Then
                    pureTXT &= LINETEXT_SEPERATOR
                End If
                pureTXT &= CRes.WELD_SYMMETRY_C_NONE
        End Select

        ' A staggered weld adds "STAGGERED " followed by the arrow-side and other-side texts
        ' joined by " / "; "3" and "5" give "STAGGERED 3 / 5". Both texts are stored on oWeld even
        ' when empty.
        If swWeld.GetStagger() Then
            If Not String.IsNullOrEmpty(pureTXT) Then
                pureTXT &= LINETEXT_SEPERATOR
            End If
            pureTXT &= "STAGGERED "
            oWeld.WELDStaggerTextAbove = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineArrowSide)
            If Not String.IsNullOrEmpty(oWeld.WELDStaggerTextAbove) Then
                pureTXT &= oWeld.WELDStaggerTextAbove
            End If
            oWeld.WELDStaggerTextBelow = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineOtherSide)
            If Not String.IsNullOrEmpty(oWeld.WELDStaggerTextBelow) Then
                If Not String.IsNullOrEmpty(oWeld.WELDStaggerTextAbove) Then
                    pureTXT &= " / "
                End If
                pureTXT &= oWeld.WELDStaggerTextBelow
            End If
        End If

        ' The end-tail text is appended after the process label even when it is empty. The
        ' reference flag is checked only when a process is present.
        If swWeld.GetProcess() Then
            If Not String.IsNullOrEmpty(pureTXT) Then
                pureTXT &= LINETEXT_SEPERATOR
            End If
            oWeld.WELDProcessText = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineEndTail)
            pureTXT &= CRes.WELD_PROCESS_C_ & oWeld.WELDProcessText
            If swWeld.GetProcessReference() Then
                If Not String.IsNullOrEmpty(pureTXT) Then
                    pureTXT &= LINETEXT_SEPERATOR
                End If
                pureTXT &= CRes.WELD_PROCESS_C_REFERENCE
            End If
        End If

        ' GetContour(True) reads the contour above and GetContour(False) the one below. Only
        ' contours other than None produce a segment.
        Dim swAboveC As Integer = swWeld.GetContour(True)
        Dim swBelowC As Integer = swWeld.GetContour(False)
        If swAboveC <> swWeldSymbolContourTypes_e.swWeldContourNone Then
            If Not String.IsNullOrEmpty(pureTXT) Then
                pureTXT &= LINETEXT_SEPERATOR
            End If
            oWeld.WELDContourAbove = GetWeldContourText(swAboveC)
            pureTXT &= CRes.WELD_CONTOUR_C_ABOVE & oWeld.WELDContourAbove
        End If
        If swBelowC <> swWeldSymbolContourTypes_e.swWeldContourNone Then
            If Not String.IsNullOrEmpty(pureTXT) Then
                pureTXT &= LINETEXT_SEPERATOR
            End If
            oWeld.WELDContourBelow = GetWeldContourText(swBelowC)
            pureTXT &= CRes.WELD_CONTOUR_C_BELOW & oWeld.WELDContourBelow
        End If

        ' All four side texts are stored on oWeld. The symbol segment appears when any of them is
        ' non-empty: the label and a line feed, then the non-empty ones joined by " / " in the
        ' order left above, left below, right above, right below.
        oWeld.WELDLeftTextAbove = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineLeft1)
        oWeld.WELDLeftTextBelow = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineLeft2)
        oWeld.WELDRightTextAbove = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineRight1)
        oWeld.WELDRightTextBelow = swWeld.GetText(swWeldSymbolLineTypes_e.swWeldSymbolLineRight2)
        If Not String.IsNullOrEmpty(oWeld.WELDLeftTextAbove) Or Not String.IsNullOrEmpty(oWeld.WELDLeftTextBelow) Or Not String.IsNullOrEmpty(oWeld.WELDRightTextAbove) Or Not String.IsNullOrEmpty(oWeld.WELDRightTextBelow) Then
            If Not String.IsNullOrEmpty(pureTXT) Then
                pureTXT &= LINETEXT_SEPERATOR
            End If
            pureTXT &= CRes.WELD_SYMBOL_C_ & vbLf
            Dim out As String = oWeld.WELDLeftTextAbove
            If Not String.IsNullOrEmpty(oWeld.WELDLeftTextBelow) Then
                If Not String.IsNullOrEmpty(out) Then out &= " / "
                out &= oWeld.WELDLeftTextBelow
            End If
            If Not String.IsNullOrEmpty(oWeld.WELDRightTextAbove) Then
                If Not String.IsNullOrEmpty(out) Then out &= " / "
                out &= oWeld.WELDRightTextAbove
            End If
            If Not String.IsNullOrEmpty(oWeld.WELDRightTextBelow) Then
                If Not String.IsNullOrEmpty(out) Then out &= " / "
                out &= oWeld.WELDRightTextBelow
            End If
            pureTXT &= out
        End If

        oWeld.Text = pureTXT
        oWeld.TolText = ""
        oWeld.Tol2Text = ""
        oWeld.TolType = ""
        oWeld.GenTol = ""
        oWeld.GenTolClass = ""

        FormatWeldText(sheetname, viewname, oWeld)

    End Sub

    ''' <summary>
    ''' Maps a contour type to its resource text, and any value not listed maps to the unknown
    ''' label.
    ''' </summary>
    Private Function GetWeldContourText(ByVal contourType As swWeldSymbolContourTypes_e) As String

        Select Case contourType
            Case swWeldSymbolContourTypes_e.swWeldContourNone
                Return CRes.WELD_CONTOUR_C_NONE
            Case swWeldSymbolContourTypes_e.swWeldContourFlat
                Return CRes.WELD_CONTOUR_C_FLAT
            Case swWeldSymbolContourTypes_e.swWeldContourConvex
                Return CRes.WELD_CONTOUR_C_CONVEX
            Case swWeldSymbolContourTypes_e.swWeldContourConcave
                Return CRes.WELD_CONTOUR_C_CONCAVE
            Case Else
                Return CRes.WELD_CONTOUR_C_UNKNOWN
        End Select

    End Function

    ''' <summary>
    ''' A Nothing annotation leaves the item unchanged. This routine sets no ModelName or Tol2Text
    ''' and calls no formatter.
    ''' </summary>
    Public Sub GetGeneralInfo(ByVal annox As SolidWorks.Interop.sldworks.Annotation,
                              ByRef GeneralItemx As CGeneralItem)

        If Not IsNothing(annox) Then

            Dim PureString As String = ""

            Dim Annotype As Integer = annox.GetType()

            Dim swDATUMTARGET As DatumTargetSym
            Dim swNote As Note

            ' Datum target texts are joined with line feeds and no trailing one, so three texts
            ' give t0 LF t1 LF t2. Types other than datum target and note keep an empty Text but
            ' still get their Name.
            If Annotype = swAnnotationType_e.swDatumTargetSym Then
                swDATUMTARGET = annox.GetSpecificAnnotation()
                Dim numTexts As Integer = swDATUMTARGET.GetTextCount
                For i As Integer = 0 To numTexts - 1
                    PureString &= swDATUMTARGET.GetTextAtIndex(i)
                    If i < numTexts - 1 Then
                        PureString &= vbLf
                    End If
                Next
            ElseIf Annotype = swAnnotationType_e.swNote Then
                swNote = annox.GetSpecificAnnotation()
                PureString = swNote.GetText
            End If

            GeneralItemx.Name = annox.GetName()
            GeneralItemx.Text = PureString
            GeneralItemx.TolText = ""
            GeneralItemx.TolType = ""
            GeneralItemx.GenTol = ""
            GeneralItemx.GenTolClass = ""

        End If

    End Sub

    ''' <summary>
    ''' Returns False only when ignore_driven_notes is set and ModifyBalloonText reports the note as
    ''' driven. In that case the item is not filled or formatted. Non-note annotations always return
    ''' True, with empty text.
    ''' </summary>
    Public Function GetTextInfo(ByVal ReferencedDocumentFileName As String,
                                ByVal ignore_driven_notes As Boolean,
                                ByVal sheetname As String,
                                ByVal viewname As String,
                                ByVal annox As SolidWorks.Interop.sldworks.Annotation,
                                ByRef TextItemx As CTextItem) As Boolean

        Dim Annotype As Integer = annox.GetType(), swNote As Note
        Dim PureString As String = ""
        Dim _IsDrivenNote As Boolean

        ' Set before the early return, so these two values are on the item even when False is
        ' returned.
        TextItemx.K2009 = 310
        TextItemx.K2004 = 0

        If Annotype = swAnnotationType_e.swNote Then

            swNote = annox.GetSpecificAnnotation()
            _IsDrivenNote = ModifyBalloonText(swNote, PureString)

            If ignore_driven_notes And _IsDrivenNote Then
                Return False
            End If

        End If

        ' VB6_LINEBREAK sequences are replaced before single carriage returns become line feeds,
        ' so the second replacement only sees the carriage returns left after the first.
        PureString = PureString.Replace(VB6_LINEBREAK, LINETEXT_SEPERATOR)
        PureString = PureString.Replace(vbCr, vbLf)

        TextItemx.ModelName = ReferencedDocumentFileName
        TextItemx.Name = annox.GetName()
        TextItemx.Text = PureString
        TextItemx.TolText = ""
        TextItemx.Tol2Text = ""
        TextItemx.TolType = ""
        TextItemx.GenTol = ""
        TextItemx.GenTolClass = ""

        FormatText(sheetname, viewname, TextItemx)

        Return True

    End Function

End Class
End Namespace
