' RefreshCoordData rebuilds the list of coordinate notes from the open SolidWorks document and
' reconciles it with the rows in the coordinate file at pathstring. It deletes notes that lost
' their attachment, sorts the rest by key, and for each note with a matching row it works out the
' attached entity again and builds a part, assembly or drawing CoordInfo. Where those coordinates
' differ from the row, it writes the recomputed ones to ctPathstringTemp. Notes without a row are
' deleted, and if either side is empty the base note and all coordinate notes go. Then each note
' is renamed, given new text and a balloon, and the file is rewritten. NoteCol is a 1-based
' Collection of {key, annotation} pairs, and _coordRows is a list of string arrays, both shared by
' the whole pass.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.IO

Partial Public Class CoordTool
	''' <summary>
	''' Holds the annotation whose name contains "BaseCoordNote"; it is reset on each refresh, and
	''' if several match, the last one scanned wins; it is deleted only when notes or rows are
	''' empty.
	''' </summary>
	Private baseNote As Annotation
	Public Sub RefreshCoordData(pathstring As String)
		' An empty path skips the whole refresh, leaving NoteCol and the document untouched.
		If Not pathstring = String.Empty Then

			' Both are cleared so the scan below rebuilds NoteCol from scratch instead of
			' appending to entries from an earlier refresh.
			baseNote = Nothing
			NoteCol.Clear()
			' In a drawing the annotations belong to each view, so views are walked and then the
			' annotations of each; other document types walk the model's annotation list directly.
			If ctModelDoc.GetType = swDocumentTypes_e.swDocDRAWING Then
				Dim swView As View = CType(ctModelDoc, DrawingDoc).GetFirstView
				While Not swView Is Nothing

					Dim annot As Annotation = swView.GetFirstAnnotation3
					While Not annot Is Nothing

						Dim name As String = annot.GetName
						If name.Contains("BaseCoordNote") Then
							baseNote = annot
						End If
						Dim isOk As Boolean = False
						If name.Contains("#CoordNote") Then
							' A note is kept only with a non-null first attached entity and not
							' dangling; the stored key is the name without the marker, so
							' "#CoordNote12" gives "12"; any failed check, including no attached
							' entities at all, sets isOk True, which here means delete.
							If annot.GetAttachedEntities3 IsNot Nothing AndAlso CType(annot.GetAttachedEntities3, Object())(0) IsNot Nothing And Not annot.IsDangling Then
								Dim objEintrag(1) As Object
								objEintrag(0) = name.Replace("#CoordNote", "")
								objEintrag(1) = annot
								NoteCol.Add(objEintrag)
								isOk = False
							Else
								'#CoordNote has no attached Entity. It is useless or broken an has to be deleted
								isOk = True
							End If
						End If
						If isOk Then
							'Delete broken or useless note
							Dim swAnnotDel As Annotation = annot
							' The next annotation is fetched before the current one is deleted, so
							' the walk continues rather than starting from a removed annotation.
							annot = annot.GetNext3
							swAnnotDel.Select2(False, -1)
							ctModelDoc.DeleteSelection(True)
						Else
							annot = annot.GetNext3
						End If

					End While

					swView = swView.GetNextView
				End While
			Else
				Dim annot As Annotation = ctModelDoc.GetFirstAnnotation2
				While Not annot Is Nothing

					Dim name As String = annot.GetName
					If name.Contains("BaseCoordNote") Then
						baseNote = annot
					End If
					Dim isOk As Boolean = False
					If name.Contains("#CoordNote") Then
						Dim attEnt() As Object = annot.GetAttachedEntities3
						If Not IsNothing(attEnt) Then
							If Not attEnt(0) Is Nothing And Not annot.IsDangling Then
								Dim objEintrag(1) As Object
								objEintrag(0) = name.Replace("#CoordNote", "")
								objEintrag(1) = annot
								NoteCol.Add(objEintrag)
								isOk = False
							Else
								'#CoordNote has no attached Entity. It is useless or broken an has to be deleted
								isOk = True
							End If
						Else
							' A coordinate note with no attached-entity array at all is marked for
							' deletion, like one whose first entity is missing.
							isOk = True
						End If
					End If
					If isOk Then
						'Delete broken or useless note
						Dim swAnnotDel As Annotation = annot
						annot = annot.GetNext3
						swAnnotDel.Select2(False, -1)
						ctModelDoc.DeleteSelection(True)
					Else
						annot = annot.GetNext3
					End If

				End While

			End If

			' Pairwise swap sort: when a later key is smaller, it is inserted before position i
			' and its old slot, shifted to ii + 1 by the insert, is removed; for example keys
			' "3","1" become "1","3"; non-numeric keys parse as 0 and are also ordered with
			' StrComp.
			For i = 1 To NoteCol.Count
				For ii = i + 1 To NoteCol.Count
					Dim objA = NoteCol(i)
					Dim objB = NoteCol(ii)
					Dim iA As Integer
					Dim iB As Integer
					Dim b0 As Boolean = Integer.TryParse(objA(0), iA)
					Dim b1 As Boolean = Integer.TryParse(objB(0), iB)
					'ambiguous: iA vs AA[A...]
					If iA > iB Then
						NoteCol.Add(objB, Before:=i)
						NoteCol.Remove(ii + 1)
					End If
					If Not b0 Or Not b1 Then
						If StrComp(objA(0), objB(0)) = 1 Then
							NoteCol.Add(objB, Before:=i)
							NoteCol.Remove(ii + 1)
						End If
					End If
				Next
			Next
			' With no notes the coordinate file is deleted before reading; if deletion fails the
			' message is shown, _cancelRequested is set and the refresh stops.
			If NoteCol.Count = 0 Then
				Try
					File.Delete(pathstring)
				Catch ex As Exception
					_solidWorksApp.SendMsgToUser(ex.Message)
					_cancelRequested = True
					Return
				End Try
			End If
			_coordRows.Clear()
			Dim strAlias As String = String.Empty
			' From their use below, row columns are key, X, Y, Z, depth, a value that may be
			' "#NA", and an optional feature name in column 6.
			_coordRows = ReadAttachmentRows(pathstring, strAlias)
			If Settings.bFilter = True Then
				RemoveDuplicateNotes()
			End If
			Dim noNoteMatch As Boolean = False
			Dim uData As New List(Of String())
			' Reconciliation runs only when both rows and notes exist; otherwise the Else branch
			' removes the base note and every coordinate note.
			If _coordRows.Count > 0 And NoteCol.Count > 0 Then
				Dim notFound As New Collection
				' For a row that has no note, a "#NA" in column 5 is filled from the row above;
				' otherwise a "#NA" in the row below is filled from this row.
				For i = 0 To _coordRows.Count - 1
					Dim found As Boolean = False

					Dim dEintrag As Object = _coordRows(i)
					For iV = 1 To NoteCol.Count
						If NoteCol(iV)(0) = dEintrag(0) Then
							found = True
							Exit For
						End If
					Next
					If found = False Then
						If dEintrag(5) = "#NA" And i - 1 >= 0 Then
							'Get value from item above
							_coordRows(i)(5) = _coordRows(i - 1)(5)
						Else
							If i + 1 <= _coordRows.Count - 1 Then
								If _coordRows(i + 1)(5) = "#NA" Then 'Also change from bottom and take value from item below in case #NA returns nothing in Szene
									_coordRows(i + 1)(5) = _coordRows(i)(5)
								End If
							End If
						End If
						notFound.Add(dEintrag)
					End If
				Next

				' Notes are walked backwards so that NoteCol.Remove([iF]) below does not shift
				' entries not yet visited; rows are also scanned from the end, and the first match
				' found there is used.
				For [iF] = NoteCol.Count To 1 Step -1
					noNoteMatch = False
					Dim intBaseData = NoteCol([iF])
					For iD = _coordRows.Count - 1 To 0 Step -1
						Dim strBaseData = _coordRows(iD)
						If intBaseData(0) = strBaseData(0) Then
							Dim uD(6) As String
							Dim swAnnot As Annotation = intBaseData(1)
							noNoteMatch = True
							' arvType(0) selects the case below; nNoteAttachPos stays (0,0,0) when
							' the annotation is not a Note.
							Dim arvData() As Object = swAnnot.GetAttachedEntities3
							Dim arvType() As Integer = swAnnot.GetAttachedEntityTypes
							Dim arvCount As Integer = swAnnot.GetAttachedEntityCount3
							Dim swNote As Note = swAnnot.GetSpecificAnnotation
							Dim nNoteAttachPos(2) As Double
							If swNote IsNot Nothing Then
								nNoteAttachPos = swNote.GetAttachPos
							End If
							Dim oColData As New ColData

							Select Case arvType(0)
								Case swSelectType_e.swSelVERTICES
									Dim swVertex As Vertex = arvData(0)
									If Not swVertex Is Nothing Then
										swVertex.Select2(False, -1)
										oColData.selEntity = swVertex
										oColData.selType = swSelectType_e.swSelVERTICES
										oColData.selPoint = New Double(2) {}
									End If
								' For an edge, SelectMidpoint replaces the selection with a
								' midpoint; if that point equals the note's attach position within
								' IsNearlyEqual, the note is recorded as on the midpoint
								' (swSelPOINTREFS with the point object), otherwise as on the edge
								' at the attach position.
								Case swSelectType_e.swSelEDGES
									Dim swEdge As Edge = arvData(0)
									If Not swEdge Is Nothing Then
										Dim swEntity As Entity = swEdge
										Dim isOK As Boolean = False
										swEntity.Select2(False, -1)
										ctModelDoc.SelectMidpoint()
										If SelectionManager.GetSelectedObjectType3(1, -1) = swSelectType_e.swSelPOINTREFS Then
											Dim oEdgePoint As EdgePoint = SelectionManager.GetSelectedObject6(1, -1)
											If Not oEdgePoint Is Nothing Then
												Dim nEpPos(2) As Double
												oEdgePoint.GetPointCoordinates(nEpPos(0), nEpPos(1), nEpPos(2))
												If IsNearlyEqual(nEpPos(0), nNoteAttachPos(0)) And _
											 IsNearlyEqual(nEpPos(1), nNoteAttachPos(1)) And _
											 IsNearlyEqual(nEpPos(2), nNoteAttachPos(2)) Then
													isOK = True
													swEntity.Select2(False, -1)
													oColData.selEntity = swEdge
													oColData.selType = swSelectType_e.swSelPOINTREFS
													oColData.selPoint = nNoteAttachPos
													oColData.oEdgePoint = oEdgePoint
												End If
											End If
										End If
										If SelectionManager.GetSelectedObjectType3(1, -1) = swSelectType_e.swSelSKETCHPOINTS Then
											Dim oSketchpoint As SketchPoint = SelectionManager.GetSelectedObject6(1, -1)
											If Not oSketchpoint Is Nothing Then
												Dim nSPPos(2) As Double
												nSPPos(0) = oSketchpoint.X
												nSPPos(1) = oSketchpoint.Y
												nSPPos(2) = oSketchpoint.Z
												If IsNearlyEqual(nSPPos(0), nNoteAttachPos(0)) And _
											 IsNearlyEqual(nSPPos(1), nNoteAttachPos(1)) And _
											 IsNearlyEqual(nSPPos(2), nNoteAttachPos(2)) Then
													isOK = True
													swEntity.Select2(False, -1)
													oColData.selEntity = swEdge
													oColData.selType = swSelectType_e.swSelPOINTREFS
													oColData.selPoint = nNoteAttachPos
													oColData.oSketchPoint = oSketchpoint
												End If
											End If
										End If

										If Not isOK Then
											swEntity.Select2(False, -1)
											oColData.selEntity = swEdge
											oColData.selType = swSelectType_e.swSelEDGES
											oColData.selPoint = nNoteAttachPos
										End If
									End If

								' Plain sketch points are recorded with the external sketch point
								' type and a zero point.
								Case swSelectType_e.swSelSKETCHPOINTS
									Dim swSPoint As SketchPoint = arvData(0)
									swSPoint.Select2(False, -1)
									oColData.selEntity = swSPoint
									oColData.selType = swSelectType_e.swSelEXTSKETCHPOINTS
									oColData.selPoint = {0, 0, 0}
								Case swSelectType_e.swSelEXTSKETCHPOINTS
									Dim swExtSPoint As SketchPoint = arvData(0)
									swExtSPoint.Select2(False, -1)
									oColData.selEntity = swExtSPoint
									oColData.selType = swSelectType_e.swSelEXTSKETCHPOINTS
									oColData.selPoint = {0, 0, 0}
								Case swSelectType_e.swSelSKETCHSEGS
									Dim swSSeg As SketchSegment = arvData(0)
									swSSeg.Select2(False, -1)
									oColData.selEntity = swSSeg
									oColData.selType = swSelectType_e.swSelSKETCHSEGS
									oColData.selPoint = nNoteAttachPos
								Case swSelectType_e.swSelEXTSKETCHSEGS
									Dim swExtSSeg As SketchSegment = arvData(0)
									swExtSSeg.Select2(False, -1)
									oColData.selEntity = swExtSSeg
									oColData.selType = swSelectType_e.swSelEXTSKETCHSEGS
									oColData.selPoint = nNoteAttachPos
								' Datum points and point references both resolve to the feature's
								' RefPoint and are recorded as datum points.
								Case swSelectType_e.swSelDATUMPOINTS
									Dim swFeat As Feature = arvData(0)
									If Not swFeat Is Nothing Then
										Dim swRefPoint As RefPoint = swFeat.GetSpecificFeature2
										swFeat.Select2(False, -1)
										oColData.selEntity = swRefPoint
										oColData.selType = swSelectType_e.swSelDATUMPOINTS
										oColData.selPoint = New Double(2) {}
									End If
								Case swSelectType_e.swSelPOINTREFS
									Dim swFeat As Feature = arvData(0)
									If Not swFeat Is Nothing Then
										Dim swRefPoint As RefPoint = swFeat.GetSpecificFeature2
										swFeat.Select2(False, -1)
										oColData.selEntity = swRefPoint
										oColData.selType = swSelectType_e.swSelDATUMPOINTS
										oColData.selPoint = New Double(2) {}
									End If
							End Select
							' In assemblies the component comes from the entity itself, except for
							' sketch types, where it comes from the current selection made by
							' Select2 above; in drawings the view comes from the selection, or
							' from the annotation's owner when none is found and OwnerType is 0.
							Select Case ctModelDoc.GetType
								Case swDocumentTypes_e.swDocASSEMBLY
									If Not oColData.selType = swSelectType_e.swSelSKETCHPOINTS And _
								 Not oColData.selType = swSelectType_e.swSelEXTSKETCHPOINTS And _
								 Not oColData.selType = swSelectType_e.swSelSKETCHSEGS And _
								 Not oColData.selType = swSelectType_e.swSelEXTSKETCHSEGS Then
										oColData.oComponent = oColData.selEntity.GetComponent
									Else
										oColData.oComponent = SelectionManager.GetSelectedObjectsComponent3(1, -1)
									End If
								Case swDocumentTypes_e.swDocDRAWING
									oColData.oView = SelectionManager.GetSelectedObjectsDrawingView2(1, -1)
									If oColData.oView Is Nothing And swAnnot.OwnerType = 0 Then
										oColData.oView = swAnnot.Owner
									End If
								Case swDocumentTypes_e.swDocPART
							End Select

							Dim oFeat As Feature
							' Column 6 is optional; when present and non-empty it names the
							' coordinate system feature passed to the CoordInfo.
							If UBound(_coordRows(iD)) = 6 Then
								If Not _coordRows(iD)(6) = "" Then 'Feature
									oFeat = FindFeatureByName(_coordRows(iD)(6))
								Else
									oFeat = Nothing
								End If
							Else
								oFeat = Nothing
							End If
							' The selection is cleared after the view or component has been read
							' from it, before CoordInfo.Init runs.
							ctModelDoc.ClearSelection2(True)
							Dim coordInfo As BaseCoordInfo = Nothing
							' Document types 1, 2 and 3 are part, assembly and drawing; any other
							' type moves on to the next row without a result.
							Select Case ctModelDoc.GetType
								Case 1
									coordInfo = New PartCoordInfo(_solidWorksApp, ctModelDoc, Settings, oColData, oFeat, coordCol)
									coordInfo.Init(False)
								Case 2
									coordInfo = New AssemblyCoordInfo(_solidWorksApp, ctModelDoc, Settings, oColData, oFeat, coordCol)
									coordInfo.Init(False)
								Case 3
									coordInfo = New DrawingCoordInfo(_solidWorksApp, ctModelDoc, Settings, oColData, oFeat, coordCol)
									coordInfo.Init(False)
								Case Else
									Continue For
							End Select
							If Not coordInfo Is Nothing Then
								' Values are compared after rounding to the document's detailing
								' digits; for example with 2 digits X = 10.004 rounds to 10 and
								' matches a stored "10", so the file text is kept; if any axis
								' differs, all four rounded values are written.
								Dim Digits As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
								If Not Math.Round(coordInfo.X, Digits) = strBaseData(1) Or
								Not Math.Round(coordInfo.Y, Digits) = strBaseData(2) Or
								Not Math.Round(coordInfo.Z, Digits) = strBaseData(3) Or
								Not Math.Round(coordInfo.Depth, Digits) = strBaseData(4) Then
									'värden gefunden die abweichen
									uD(1) = Math.Round(coordInfo.X, Digits)
									uD(2) = Math.Round(coordInfo.Y, Digits)
									uD(3) = Math.Round(coordInfo.Z, Digits)
									uD(4) = Math.Round(coordInfo.Depth, Digits)
								Else
									uD(1) = _coordRows(iD)(1)
									uD(2) = _coordRows(iD)(2)
									uD(3) = _coordRows(iD)(3)
									uD(4) = _coordRows(iD)(4)
								End If
								uD(0) = _coordRows(iD)(0)
								uD(5) = _coordRows(iD)(5)
								If UBound(_coordRows(iD)) = 6 Then
									uD(6) = _coordRows(iD)(6)
								Else
									uD(6) = ""
								End If
								uData.Add(uD)
								' Only the first matching row from the end produces an output row
								' for this note.
								Exit For
							End If
						End If

					Next

					' A note with no matching row is deleted, and it is removed from NoteCol only
					' if it could be selected.
					If noNoteMatch = False Then
						'Kein Eintrag in der Auswahl also löschen
						Dim swAnnot As Annotation = intBaseData(1)
						If swAnnot.Select2(False, -1) = True Then
							ctModelDoc.EditDelete()
							NoteCol.Remove([iF])
						End If
					End If
				Next

				' The temporary file receives one row for each note that matched.
				WriteCoordFile(ctPathstringTemp, uData)

			Else
				' If selecting the base note throws, the refresh ends here, before any notes are
				' deleted.
				If Not IsNothing(baseNote) Then
					Try
						baseNote.Select2(False, -1)
					Catch ex As Exception
						Return
					End Try
					ctModelDoc.EditDelete()
				End If
				ctModelDoc.ClearSelection2(True)
				Dim gefunden As Boolean = False
				Dim ii As Boolean = False
				' All notes are added to one selection and deleted together; only those that could
				' be selected are dropped from NoteCol.
				For i As Integer = NoteCol.Count To 1 Step -1
					Dim swAnnot As Annotation = NoteCol(i)(1)
					If Not swAnnot Is Nothing Then
						ii = swAnnot.Select2(True, -1)
						gefunden = gefunden Or ii
						If ii Then
							NoteCol.Remove(i)
						End If
					End If
				Next
				If gefunden = True Then
					ctModelDoc.EditDelete()
				End If


				If Not ctModelDoc.GetPathName = "" Then
					Dim strNoteRefData = ctModelDoc.GetPathName.Substring(0, ctModelDoc.GetPathName.LastIndexOf(Path.DirectorySeparatorChar)) & "\$$$$" & ctDocument & ".swnote"
				End If

			End If

			Dim uData1 As New List(Of String())
			Dim nCol As Integer
			Dim nRow As Integer

			' The i-th note is paired with row i - 1 by position, so this step relies on rows and
			' notes being in the same order and count.
			uData1 = ReadAttachmentRows(pathstring, strAlias)
			If uData1.Count > 0 Then
				nCol = 0
				nRow = 0
				For i As Integer = NoteCol.Count To 1 Step -1
					' Display mode 1 uses the full label text with balloon arguments (0, 6); other
					' modes show only the number with (1, 0).
					If Settings.iAnzeige = 1 Then
						nCol = 0
						nRow = 6
					Else
						nCol = 1
						nRow = 0
					End If
					Dim [iN] As Integer = 0
					' With bNum the note is renumbered by its position; otherwise its stored key
					' is used, which must convert to an Integer.
					If Settings.bNum Then
						[iN] = i
					Else
						[iN] = NoteCol(i)(0)
					End If
					Dim noteAnnotation As Annotation = NoteCol(i)(1)
					If IsNothing(noteAnnotation) Then
						NoteCol.Remove(i)
						Continue For
					End If
					' Renaming keeps the "#CoordNote" prefix so the next refresh parses this
					' number back as the key.
					noteAnnotation.SetName("#CoordNote" & [iN].ToString)


					' The Note object is taken from the selection; if none comes back, the entry
					' is dropped instead of being given text.
					noteAnnotation.Select2(False, -1)
					Dim coordNote As SolidWorks.Interop.sldworks.Note = SelectionManager.GetSelectedObject(1)
					If IsNothing(coordNote) Then
						NoteCol.Remove(i)
						Continue For
					End If

					Dim nIndex As Integer = i - 1
					Dim aeintraguData() As String = uData1(nIndex)
					aeintraguData(0) = [iN]

					Dim strText As String
					If Settings.iAnzeige = 1 Then
						Dim pnt3d() As Double = {aeintraguData(1), aeintraguData(2), aeintraguData(3)}
						strText = BuildLabelFromRow(aeintraguData, CInt(aeintraguData(0)), 0)
					Else
						strText = FormatNumber(CInt(aeintraguData(0)), Settings.eNumberFormat, 1)
					End If
					coordNote.SetText(strText)

					' In number mode the balloon style file is loaded from the locale settings
					' folder; if it loads, the style is applied and the text set again, otherwise
					' a plain balloon is used.
					If Settings.iAnzeige <> 1 Then
						Dim strBSname As String = ""
						AddinState.GetDataPath("LOCALESETTINGS", strBSname)

						Dim strBalloonStylefn As String
						strBalloonStylefn = IO.Path.Combine(strBSname, "PWCoordNumber.sldbln")

						If File.Exists(strBalloonStylefn) = True Then
							If CBool(noteAnnotation.LoadStyle(strBalloonStylefn)) = True Then
								noteAnnotation.SetStyleName("PWCoordNumber")
								coordNote.SetText(strText)
							Else
								coordNote.SetBalloon(nCol, nRow)    'überschreibt den Text....
							End If
						Else
							coordNote.SetBalloon(nCol, nRow)    'überschreibt den Text....
						End If

					Else
						coordNote.SetBalloon(nCol, nRow)
					End If

					' The new key and the note's annotation are written back so NoteCol matches
					' the renamed notes.
					NoteCol(i)(0) = aeintraguData(0)
					NoteCol(i)(1) = coordNote.GetAnnotation
				Next

				WriteCoordFile(ctPathstringTemp, uData1)
				ctModelDoc.ClearSelection2(True)

				' On a click-triggered refresh the rows are read again and, depending on settings,
				' exported to Excel and/or a SolidWorks table.
				If AddinState.bClickRefresh Then
					_coordRows.Clear()
					_coordRows = ReadAttachmentRows(pathstring, strAlias)
					If _coordRows.Count > 0 Then


						If Settings.bExcel = True Then
							ExportToExcel(_coordRows)
						End If

						If Settings.bTable = True Then
							CreateSWTable2(_coordRows)
						End If


					End If
				End If
				_coordRows.Clear()


				' A rebuild is requested only when the document is not opened view-only.
				If ctModelDoc.IsOpenedViewOnly = False Then
					ctModelDoc.EditRebuild3()
				End If
			End If


		End If

	End Sub
	''' <summary>
	''' True when f lies strictly within 1e-13 of d; for example 1.0 and 1.0 + 1e-14 match, while
	''' 1.0 and 1.0 + 1e-12 do not.
	''' </summary>
	Private Function IsNearlyEqual(ByVal d As Double, ByVal f As Double) As Boolean
		Dim aError As Double = 0.0000000000001
		If f > d - aError And f < d + aError Then
			Return True
		Else
			Return False
		End If


	End Function
	'Zurückgegeben wird das Feature Objekt
	Private Function FindFeatureByName(ByVal d As String) As Feature
		' Returns the coordinate system ("CoordSys") with exactly this name, or Nothing when there is
		' no feature manager or no match.
		Dim ret As Feature
		Dim swModelDoc As Object
		Dim swFeatMngr As FeatureManager = Nothing
		Dim swFeature As Feature

		Select Case ctModelDoc.GetType
			Case swDocumentTypes_e.swDocPART
				swFeatMngr = ctModelDoc.FeatureManager
			Case swDocumentTypes_e.swDocASSEMBLY
				swFeatMngr = ctModelDoc.FeatureManager
			Case swDocumentTypes_e.swDocDRAWING
				' For a drawing, the first view of the first sheet is used; when its Type is 2 it
				' is replaced by its base view, and the referenced model's features are searched.
				Dim tView As View = CType(ctModelDoc, DrawingDoc).GetViews(0)(1)
				If tView.Type = 2 Then
					tView = tView.GetBaseView
				End If
				swModelDoc = CType(tView.ReferencedDocument, ModelDoc)
				swFeatMngr = swModelDoc.FeatureManager
			Case Else

		End Select

		If swFeatMngr Is Nothing Then
			ret = Nothing
		Else
			' ret is reset on each non-matching feature, and the loop stops at the first match, so
			' a match is never overwritten.
			For Each swFeature In swFeatMngr.GetFeatures(True)

				If swFeature.GetTypeName2 = "CoordSys" And _
					swFeature.Name = d Then
					ret = swFeature
					Exit For
				Else
					ret = Nothing
				End If
			Next
		End If

		Return ret
	End Function
End Class
