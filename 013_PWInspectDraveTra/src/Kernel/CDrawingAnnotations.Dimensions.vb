' Turns SolidWorks drawing dimensions into inspection characteristics, each marked by a symbol
' block whose attributes carry the item's data. ProcessDisplayDimension looks for an existing
' block in m_ListSymbolBlocks by item name and sheet. If one exists, it refreshes the tolerance
' data and writes it back to the block. If not, and creation is allowed, it asks for the text and
' inserts a new block. In both cases AddColumnEntry feeds m_ColumnData, and InsertInspectionBlock
' registers new blocks in m_ListSymbolBlocks, so later lookups find them. The shared helpers at
' the end resolve view names and referenced files, collect reference items, read a feature's text
' and select sheets.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.IO
Imports PWInspect.DraveTra.GeneralToleranceTables


Namespace PWInspect.Kernel
Partial Public Class CDrawingAnnotations


	Private Function ProcessDisplayDimension(drawing As SolidWorks.Interop.sldworks.DrawingDoc,
ByVal documentName As String,
ByVal createNew As Boolean,
ByVal sheetName As String,
ByVal viewName As String,
ByVal referenceName As String,
 ByRef brokenViewData As cBrokenViewData,
ByVal displayDim As SolidWorks.Interop.sldworks.DisplayDimension) As Boolean

		' The result stays True unless an existing block with a numeric index is updated. A
		' non-numeric index, a new insert, or a skipped dimension (no block and createNew False)
		' all return True.
		Dim result As Boolean = True
		Dim posX As Double
		Dim posY As Double
		Dim posZ As Double
		Dim itemName As String
		Dim dimName As String
		Dim angle As Double = 0
		' Computes the symbol position and angle from the annotation and the alignment options.
		' Only the create-new branch uses posX/posY/posZ and angle; the existing-block branch
		' takes its zone from the block's own position.
		CProcessDocument.GetPosForTEXT(displayDim.GetAnnotation, displayDim.Inspection, Options.OptPSAlign, Options.OptBlockScaleDec, Options.OptBalloonType, Options.OptPSRotate, Options.OptAlignXOffset, Options.OptAlignYOffset, posX, posY, posZ, angle, m_oModelDoc)
		dimName = CType(displayDim.GetDimension, Dimension).FullName
		' The lookup key drops drawing-name parts from the full dimension name, while dimName gets
		' a separator and the view name appended. dimName is used only as the dialog title and
		' selection name.
		itemName = ValuesWithoutInspDrawingNames(dimName)
		dimName = dimName & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036) & viewName
		' The same late-bound drawing method runs again before returning, so every path, including
		' the skipped ones, calls it twice.
		CallByName(drawing, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16004), CallType.Method)
		Dim dimItem As New CDimItem(Options.OptDimFormat)
		Dim formatText As String
		Dim genTol As String
		Dim genTolClass As String
		Dim block As SolidWorks.Interop.sldworks.SketchBlockInstance = Nothing
		If (FindInspectionBlock(sheetName, itemName, block)) Then
			'Annotation is assigned to inspection characteristic
			Dim sheet As SolidWorks.Interop.sldworks.Sheet
			Dim point As SolidWorks.Interop.sldworks.MathPoint
			Dim view As SolidWorks.Interop.sldworks.View
			sheet = drawing.GetCurrentSheet
			point = block.InstancePosition
			view = drawing.ActiveDrawingView
			Dim sheetX As Double
			Dim sheetY As Double
			' The block position is in view space, but GetDrawingZone expects sheet coordinates.
			' The position is therefore transformed through the active view first.
			CProcessDocument.TransformViewToSheet(sheet, view, point.ArrayData(0), point.ArrayData(1), sheetX, sheetY)
			Dim zone As String = sheet.GetDrawingZone(sheetX, sheetY)
			Dim indexText As String = block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042))
			If IsNumeric(indexText) Then
				Dim index As Integer
				' A numeric text such as " 12" becomes 12 and is written back below as "12", so
				' the stored index is normalised.
				index = Convert.ToInt32(indexText)
				result = False
				formatText = block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16072))
				' Format, GenTol and GenTolClass are copied only when non-empty, so the defaults
				' from the CDimItem constructor survive blank attributes. TestMethod is copied
				' whenever it is not Nothing, including an empty string.
				If Not formatText Is Nothing Then
					If formatText <> "" Then
						dimItem.Format = formatText
					End If
				End If
				genTol = block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16172))
				If Not genTol Is Nothing Then
					If genTol <> "" Then
						dimItem.GenTol = genTol
					End If
				End If
				genTolClass = block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16188))
				If Not genTolClass Is Nothing Then
					If genTolClass <> "" Then
						dimItem.GenTolClass = genTolClass
					End If
				End If
				Dim testMethod As String = block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16094))
				If Not testMethod Is Nothing Then
					dimItem.TestMethod = testMethod
				End If
				Dim tolFlag As Boolean = False
				' GetTolInfo fills dimItem and tolFlag from the live dimension. The column entry
				' and the attributes written below therefore reflect the current drawing, not the
				' old block values.
				m_oParent.GetTolInfo(documentName, sheetName, referenceName, drawing, displayDim, dimItem, tolFlag)
				AddColumnEntry(index, dimItem, zone, tolFlag)
				block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042), index.ToString)
				block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16118), dimItem.Text)
				block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16136), dimItem.TolText)
				block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16154), dimItem.TolType)
				block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16172), dimItem.GenTol)
				block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16188), dimItem.GenTolClass)
			Else
				' An unusable index only warns the user, unless running silently. No column entry
				' is added and the block is left unchanged.
				If m_oParent.Silent = False Then
					SwApp.SendMsgToUser2(My.Resources.MSGTXTINVALIDINDEX & indexText, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
				End If
			End If
		Else
			If createNew Then
				Dim tolFlag As Boolean = False
				m_oParent.GetTolInfo(documentName, sheetName, referenceName, drawing, displayDim, dimItem, tolFlag)
				' For a new item the zone comes from the computed symbol position, which is
				' already in sheet coordinates.
				Dim zone As String = CType(drawing.GetCurrentSheet, SolidWorks.Interop.sldworks.Sheet).GetDrawingZone(posX, posY)
				' The new item's index comes from GetNextIndex and is used both for the column
				' entry (added inside AskDimensionText) and for the block's index attribute.
				Dim index As Integer = GetNextIndex("")
				AskDimensionText(index, dimName, dimName, dimItem, zone, tolFlag)
				InsertInspectionBlock(sheetName, viewName, referenceName, brokenViewData, posX, posY, posZ, angle, index, itemName, dimItem.Text, dimItem.TolText, CStr(dimItem.TolType), dimItem.GenTol, dimItem.GenTolClass, dimItem.Format, dimItem.TestMethod)
			End If
		End If

		CallByName(drawing, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16004), CallType.Method)
		block = Nothing
		Return result

	End Function

   ''' <summary>
   ''' Inserts the main symbol block, stores all item data as block attributes, optionally adds and
   ''' groups a sub-block, then registers the symbol in m_ListSymbolBlocks. If the sub-block cannot be
   ''' inserted, the main block stays in the drawing with its attributes but is not registered, and
   ''' False is returned.
   ''' </summary>
   Private Function InsertInspectionBlock(sheetName As String,
viewName As String,
referenceName As String,
 ByRef brokenViewData As cBrokenViewData,
ByVal posX As Double,
ByVal posY As Double,
ByVal posZ As Double,
ByVal angle As Double,
ByVal index As Integer,
ByVal itemName As String,
ByVal text As String,
ByVal tolText As String,
ByVal tolType As String,
ByVal genTol As String,
ByVal genTolClass As String,
 formatText As String,
ByVal testMethod As String) As Boolean

		Dim result As Boolean
		Dim subBlock As SolidWorks.Interop.sldworks.SketchBlockInstance = Nothing
		Dim block As SolidWorks.Interop.sldworks.SketchBlockInstance = Nothing
		result = False

		Dim point As SolidWorks.Interop.sldworks.MathPoint
		Dim x As Double = posX
		Dim y As Double = posY
		Dim z As Double = posZ
		Dim blockAngle As Double = 0
		' x, y, z and blockAngle are passed as variables rather than the parameters. Whatever the
		' insert call leaves in them is what the coordinates and angle below use.
		block = cPruefsymbole.InsertBlockSWX(SwApp, DrawingDocument, brokenViewData, BalloonFilename, x, y,
			  z _
			  , Options.OptBlockScaleDec, blockAngle, m_oOptions.OptLayerName, m_oParent.Silent)
		If Not IsNothing(block) Then
			' Every item field goes into a named attribute. CollectReferenceItems and
			' ProcessDisplayDimension later read these attributes back from the block.
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042), index.ToString)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940), itemName)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16118), text)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16136), tolText)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16154), tolType)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16172), genTol)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16188), genTolClass)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16072), formatText)
			block.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16094), testMethod)
			'Insert Sub-Block
			If Not String.IsNullOrEmpty(ArrowFilename) Then
				' Position and angle are reset from the original inputs, so the sub-block is
				' inserted at the requested point and not at whatever the first insert left in x,
				' y, z.
				x = posX
				y = posY
				z = posZ
				blockAngle = 0
				subBlock = cPruefsymbole.InsertBlockSWX(SwApp, DrawingDocument, brokenViewData, ArrowFilename, x, y,
					 z _
					 , Options.OptBlockScaleDec, blockAngle, m_oOptions.OptLayerName, m_oParent.Silent)
				If IsNothing(subBlock) Then
					GoTo ender
				End If
				' Both blocks are selected by name, the second with append True, and a late-bound
				' drawing method is then called on the selection.
				Dim selectName As String = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16524) & block.Name
				ModelDocument.Extension.SelectByID2(selectName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16538), 0.1389556019684, 0.1357425091893, 0, False, 0, Nothing, 0)
				selectName = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16524) & subBlock.Name
				ModelDocument.Extension.SelectByID2(selectName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16538), 0.145048566219, 0.1464051966278, 0, True, 0, Nothing, 0)
				CallByName(DrawingDocument, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16568), CallType.Method, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16612))
			End If
			' The point is built from x, y, z as left by the last insert call and is applied only
			' to the sub-block. The main block keeps the position its own insert gave it.
			Dim coords(2) As Double
			coords(0) = x
			coords(1) = y
			coords(2) = z
			point = mathUtil.CreatePoint(coords)
			' The angle lock is released so the rotation can be set, then restored on the main
			' block. The rotation is the requested angle minus blockAngle as returned by the last
			' insert.
			block.LockAngle = False
			block.Angle = angle - blockAngle
			block.LockAngle = True
			If Not IsNothing(subBlock) Then
				subBlock.LockAngle = False
				subBlock.Angle = angle - blockAngle
				subBlock.InstancePosition = point
			End If
			'Add inspection marker to List

			Dim symbol As New CInspectionSymbols
			symbol.Pos = index
			symbol.Sheetname = sheetName
			' FindInspectionBlock compares this field, together with the sheet name, against the
			' name callers pass. A block is found only if callers pass its name in this underline
			' form.
			symbol.ItemSelectionName = ValuesWithUnderline(itemName)
			symbol.ItemName = itemName
			symbol.ListText = ""
			symbol.ViewName = viewName
			symbol.BlockInstance = block
			m_ListSymbolBlocks.Add(symbol)
			result = True
		End If

ender:

		Return result

	End Function

	''' <summary>
	''' The dialog only edits dimItem. The column entry is added afterwards whether or not the
	''' dialog was shown or accepted.
	''' </summary>
	Private Sub AskDimensionText(ByVal index As Integer,
ByVal title As String,
ByVal selectName As String,
ByRef dimItem As CDimItem,
 zone As String,
ByVal tolFlag As Boolean)

		' Prompting needs the option on, no earlier cancel-all and a non-silent run. Once a dialog
		' sets CancelAsk, later calls skip straight to AddColumnEntry.
		If Options.OptDimask And m_oParent.CancelAsk = False And m_oParent.Silent = False Then
			' Schnittstelle für Dimensionsbezeichnungen fragen:
			Dim dialog As New ps_dimtext
			dialog.Text = title
			dialog.Label1.Text = My.Resources.TXTNOM
			dialog.Label2.Text = My.Resources.TXTTOL
			dialog.Label3.Text = My.Resources.TXTTOL2
			dialog.TextBox1.Text = dimItem.Text
			dialog.TextBox2.Text = dimItem.TolText
			dialog.TextBox3.Text = dimItem.Tol2Text
			' The dimension is selected by its name so it is highlighted while the dialog is open.
			ModelDocument.ClearSelection2(True)
			ModelDocument.Extension.SelectByID2(selectName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16420), 0, 0, 0, False, -1, Nothing, 0)
		 ' On Cancel the texts keep the values GetTolInfo produced. Only OK copies the three
		 ' edited boxes back.
		 If dialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
				dimItem.Text = dialog.TextBox1.Text
				dimItem.TolText = dialog.TextBox2.Text
				dimItem.Tol2Text = dialog.TextBox3.Text
			End If
			m_oParent.CancelAsk = dialog.CancelAsk
		End If
		AddColumnEntry(index, dimItem, zone, tolFlag)

	End Sub

	Private Sub AddColumnEntry(ByVal index As Integer,
 ByRef dimItem As CDimItem,
ByVal zone As String,
ByVal tolFlag As Boolean)

		' A tolerance marker is added to the column row only when tolFlag is True; otherwise the
		' marker stays empty.
		Dim marker As String = ""
		If tolFlag = True Then
			marker = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16226)
		End If
		m_ColumnData.Add(index, dimItem.Text, dimItem.TolText, dimItem.Tol2Text, zone, dimItem.TestMethod, marker, dimItem)

	End Sub
	Private Function FindInspectionBlock(ByVal sheetName As String, ByVal selectionName As String, ByRef block As SketchBlockInstance) As Boolean
		'Return True if block is found
		'Block is returned in block

		block = Nothing

		Try
			Dim symbol As CInspectionSymbols
			' First throws when nothing matches. The empty Catch turns that into "not found",
			' leaving block as Nothing. When several symbols match, the earliest one added wins.
			symbol = (From item In m_ListSymbolBlocks Where item.ItemSelectionName = selectionName And item.Sheetname = sheetName).First
			If Not IsNothing(symbol) Then
				block = symbol.BlockInstance
			End If
		Catch
		End Try

		Return Not IsNothing(block)

	End Function

	''' <summary>
	''' Returns True for a missing annotation. It returns False only when every primitive count
	''' checked on the display data is zero.
	''' </summary>
	Private Function HasDisplayData(ByVal annotation As Annotation) As Boolean

		Dim result As Boolean = True

		If Not annotation Is Nothing Then
			Dim data As DisplayData
			data = annotation.GetDisplayData
			If data.GetLineCount <= 0 Then
				If data.GetArcCount <= 0 Then
					If data.GetEllipseCount <= 0 Then
						If data.GetParabolaCount <= 0 Then
							If data.GetTriangleCount <= 0 Then
								If data.GetArrowHeadCount <= 0 Then
									If data.GetPolygonCount <= 0 Then
										If data.GetPolyLineCount <= 0 Then
											If data.GetTriangleCount <= 0 Then
												If data.GetTextCount <= 0 Then
													result = False
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If
		Return result
	End Function
	''' <summary>
	''' Returns False when the dimension should not become its own item, and True otherwise,
	''' including on any exception.
	''' </summary>
	Private Function IsSingleDimension(ByVal swdim As Object, ByVal TextToSearch As String) As Boolean

		Dim r As Boolean = True
		Dim SearchText As String
		Dim SearchTextP As Long
		' falls Kettenmaß erkannt wird, Teile bleiben erhalten, Maß wird daraus abgeleitet
		Dim c1, c2 As String
		c1 = ""
		c2 = ""


		Try
			Dim TextOld As String
			TextOld = CStr(CallByName(swdim, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15648), CallType.Get))
			SearchText = Trim(CStr(CallByName(swdim, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16640), CallType.Get)))
			r = True


			' A three-character prefix on the old text marks a reference dimension at a repeat
			' marking, which is excluded.
			If Left(TextOld, 3) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15954) Then
				' Referenzmaß bei Wiederholungsmarkierung
				r = False
			End If


			If r = True Then
				If SearchText.Length > 2 Then
					' A marker with a digit directly on each side is taken as a chain dimension
					' and excluded. For example, a digit, the marker, then a digit gives False.
					' When there is no marker, c1 and c2 stay "", IsNumeric fails and the result
					' stays True.
					SearchTextP = InStr(SearchText, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16658))
					If SearchTextP <> 0 Then
						SearchText = Replace(SearchText, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16664), "")
						SearchTextP = InStr(SearchText, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16658))
						' If the marker ends up as the first character, Mid gets a start of 0 and
						' throws, and the Catch returns True.
						c1 = Mid(SearchText, SearchTextP - 1, 1)
						c2 = Mid(SearchText, SearchTextP + 1, 1)
					End If
					If IsNumeric(c1) And IsNumeric(c2) Then
						r = False
					End If
				End If
			End If

		Catch ex As System.Exception
			r = True
		End Try
		Return r

	End Function
 Public Shared Function GetViewName(ByVal swView As SolidWorks.Interop.sldworks.View, ByRef viewname_display As String) As String
    '*******************************************************************
    ' Input:    swView    (dispatch pointer)
    ' Output:   viewname_display (ByRef)
    '
    ' Purpose:  Function gets the view name, based on its type.
    '
    ' Dependency: Must be in a drawing
    '
    ' Pre-condition:    Document must be a drawing
    ' Post-condition:   None   
    '*******************************************************************

    viewname_display = ""
    If IsNothing(swView) Then
      Return ""
    End If

    ' The display name is always GetName2, even when the returned name differs.
    viewname_display = swView.GetName2
    Select Case swView.Type
      Case swDrawingViewTypes_e.swDrawingSheet
        Return swView.GetName2
      ' Only projected views return GetUniqueName; every other type, listed or not, returns
      ' GetName2.
      Case swDrawingViewTypes_e.swDrawingProjectedView
        Return swView.GetUniqueName
      Case swDrawingViewTypes_e.swDrawingStandardView
        Return swView.GetName2
      Case swDrawingViewTypes_e.swDrawingSectionView
        Return swView.GetName2
      Case swDrawingViewTypes_e.swDrawingDetailView
        Return swView.GetName2
      Case swDrawingViewTypes_e.swDrawingAuxiliaryView
        Return swView.GetName2
      Case swDrawingViewTypes_e.swDrawingNamedView
        Return swView.GetName2
      Case swDrawingViewTypes_e.swDrawingRelativeView
        Return swView.GetName2
    End Select
    Return swView.GetName2

  End Function
  Public Shared Function GetReferencedDocumentFileName(ByVal swView As SolidWorks.Interop.sldworks.View, ByRef swRefModel As SolidWorks.Interop.sldworks.ModelDoc2) As String
    '*******************************************************************
    ' Input:    swView    (dispatch pointer)
    ' Output:   swRefModel (ModelDoc2) ByRef
    '
    ' Purpose:  Function gets the file name of the document referenced by the view.
    '
    ' Dependency: Must be in a drawing
    '
    ' Pre-condition:    Document must be a drawing
    ' Post-condition:   None   
    '*******************************************************************
    Dim viewname As String

    swRefModel = Nothing
    If IsNothing(swView) Then
      Return ""
    End If

    viewname = String.Empty
    ' A projected view is resolved through its base view to find the model.
    If (swView.Type = swDrawingViewTypes_e.swDrawingProjectedView) Then
      swRefModel = CType(swView.GetBaseView, SolidWorks.Interop.sldworks.View).ReferencedDocument
    Else
      swRefModel = swView.ReferencedDocument
    End If

    If Not IsNothing(swRefModel) Then
      ' Returns just the file name with its extension, or an empty string when no model is
      ' referenced. swRefModel is Nothing in that case.
      viewname = Path.GetFileName(swRefModel.GetPathName)
    Else
      viewname = String.Empty
    End If

    Return viewname

  End Function

  Private Sub CollectReferenceItems(ByVal drawing As SolidWorks.Interop.sldworks.DrawingDoc, ByRef items As List(Of String))
		If IsNothing(drawing) Then
			Exit Sub
		End If
		If IsNothing(items) Then
			Exit Sub
		End If

		' Reference items carry the current drawing's name instead of the one stored in the
		' attribute.
		Dim drawingName = System.IO.Path.GetFileNameWithoutExtension(CType(drawing, ModelDoc2).GetPathName)

		' Only views on the active sheet are scanned.
		Dim views = CType(drawing.GetCurrentSheet, SolidWorks.Interop.sldworks.Sheet).GetViews
		Dim viewName As String

		If Not IsNothing(views) Then

			For x As Integer = 0 To UBound(views)
				Dim view As SolidWorks.Interop.sldworks.View
				Dim blocks As Object
				Dim block As SolidWorks.Interop.sldworks.SketchBlockInstance
				view = views(x)
				viewName = view.GetName2
				blocks = CType(view.GetSketch, Sketch).GetSketchBlockInstances

				If Not IsNothing(blocks) Then

					For y As Integer = 0 To UBound(blocks)
						block = blocks(y)
						Dim text As String = block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940))
						' Only blocks whose stored item name starts with the reference prefix
						' (compared in upper case) are collected. The prefix is cut off,
						' separators are rewritten, and the view name is appended. For example, a
						' 10-character name keeps its last 7 characters before the view name is
						' added.
						If UCase(Left(block.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940)), 3)) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15954) Then
							' Referenzmaß bei Wiederholungsmarkierung
							text = text.Substring(3)
							text = text.Replace(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16670), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036))
							text = text.Replace(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16682), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16694))
							text = cPruefsymbole.SetCurrentDrawingName(drawingName, text, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16700))
							items.Add(text & viewName)
						End If
					Next
				End If

			Next

		End If
	End Sub

	Private Function ReadFeatureText() As String

		Dim text As String = ""
		Dim feature As Feature = ModelDocument.FirstFeature
		' Walks the feature tree from the first feature and stops at the first feature with the
		' searched name. It returns "" when no such feature exists.
		Do Until IsNothing(feature)
			If feature.Name = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16720) Then
				text = CStr(CallByName(CallByName(feature.GetSpecificFeature, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16736), CallType.Get, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16764)), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16780), CallType.Get))
				Exit Do
			End If
			feature = feature.GetNextFeature
		Loop
		Return text

	End Function
	Private Sub ActivateFirstSheet(ByVal drawing As SolidWorks.Interop.sldworks.DrawingDoc)

		' With two or more sheets the first name returned is activated. A single sheet is left as
		' it is.
		If drawing.GetSheetCount > 1 Then
			Dim sheetNames = drawing.GetSheetNames
			If Not IsNothing(sheetNames) Then
				drawing.ActivateSheet(sheetNames(0))
			End If
		End If

	End Sub
	Private Function IsInList(ByVal list As List(Of String), ByVal name As String, ByVal filterActive As Boolean) As Boolean
		Dim result As Boolean
		' With the filter off every name counts as listed, so IsInList returns True even for an
		' empty or absent name.
		If filterActive = True Then
			result = list.Contains(name)
		Else
			result = True
		End If
		Return result
	End Function

End Class

End Namespace
