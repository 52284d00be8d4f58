Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swdocumentmgr
Imports PWInspect.DraveTra.PWInspect.Tools
Imports PWInspect.DraveTra.PWInspect.Dialogs
Imports PWInspect.DraveTra.PWInspect.BalloonSorting
Imports PWInspect.DraveTra.PWInspect.Model
Imports PwSwTools
Imports DraveTraLibrary.DraveTra.Tools.MathLib
Imports PwSwLib

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

#Region " Eigenschaften "

	Private m_WordExport As CWordDocument
	Private m_ExcelAnnotationIds As Integer(,)
	Private m_ExcelTestMethods As String(,)
	Private m_WordAnnotationIds As Integer(,)
	Private m_WordTestMethods As String(,)

#End Region

#Region " Methoden der Klasse "

#If OTHER_VARIANT Then
	''' <summary>
	''' Fills the field  with the model properties
	''' </summary>
	''' <param name="ModelDoc">Modeldoc2</param>
	''' <remarks></remarks>
	Private Sub FillFields(ModelDoc As ModelDoc2)
		Dim objarray() As Object
		Dim objarray2() As Object

		Dim swModelDoc As ModelDoc2
		Dim swCustPropMgr As CustomPropertyManager
		Dim WordDoc As Microsoft.Office.Interop.Word.Document
		Dim objFields As Object
		Dim objVariables As Microsoft.Office.Interop.Word.Variables
		Dim objVariable As Microsoft.Office.Interop.Word.Variable
		Dim findvariable As Microsoft.Office.Interop.Word.Variable

		Dim ValOut As String = ""
		Dim ResolvedValOut As String = ""
		Dim FieldValue As String = ""
		Dim PropName As String = ""
		Dim i As Integer
		Dim fieldcount As Integer
		Dim lookuppos As Long
		Dim matchfound As String


		WordDoc = m_WordExport.WordDocument()		'get a variable pointing to the doc in memory for word
		swModelDoc = ModelDoc				'get a variable to point to current sw doc
		swCustPropMgr = swModelDoc.Extension.CustomPropertyManager("")			'get props for the current doc
		objarray = swCustPropMgr.GetNames									'Belongs to SwCustPropMgr

		'Try to Get Fields - Seems only possible to get them one at a time
		objFields = WordDoc.Fields()
		' Word field collections start at 1, so this runs from 1 to Count. The displayed result
		' text of each field is checked against every custom property name.
		For i = 1 To CInt(objFields.Count())
			FieldValue = objFields.Item(i).Result.Text.ToString
			' This indexes objarray from GetNames but is bounded by the manager's Count, so both
			' must describe the same set of properties.
			For fieldcount = 0 To swCustPropMgr.Count - 1
				PropName = objarray(fieldcount).ToString
				' LastIndexOf > -1 is a case-sensitive substring test. A property named "REV"
				' matches any field whose text merely contains "REV", and one field can feed
				' several variables.
				lookuppos = FieldValue.LastIndexOf(PropName)
				If lookuppos > -1 Then
					objVariables = WordDoc.Variables()
					findvariable = Nothing
					For Each objVariable In objVariables
						' Names are compared upper-cased, so an existing variable "Material" is
						' reused for the property "MATERIAL" instead of a second one being added.
						If objVariable.Name.ToString.ToUpper = objarray(fieldcount).ToUpper Then
							findvariable = objVariable
							Exit For
						End If
					Next
					' The variable is created on first use. Later fields and later runs then find
					' it and overwrite its value rather than add a duplicate.
					If findvariable Is Nothing Then
						findvariable = WordDoc.Variables().Add(objarray(fieldcount))

					End If
					' Get3 returns both the raw text and the resolved value. Only the resolved
					' value is written to the Word variable.
					swCustPropMgr.Get3(objarray(fieldcount), False, ValOut, ResolvedValOut)		' Gets the corresponding value from the SW-props and put it in the Word-var.
					If findvariable IsNot Nothing Then
						findvariable.Value = ResolvedValOut

					End If
				End If
			Next

			objVariables = Nothing
			Dim checkmatch As Long = -1
			matchfound = ""
			' Only the first matching branch applies to a field, so the order is significant. For
			' example, text holding both "NUMBER OF SHEETS" and "SHEET NUMBER" skips the Sheet
			' Usage branch and ends up as Sheet Number with index 8.
			If FieldValue.LastIndexOf("DIE FILENAME VON PART 1") > -1 Then
				checkmatch = 0
				matchfound = "Model Part1"

			ElseIf FieldValue.LastIndexOf("DIE FILENAME VON PART 2") > -1 Then
				checkmatch = 1
				matchfound = "Model Part2"

			ElseIf FieldValue.LastIndexOf("DIE FILENAME VON PART 3") > -1 Then
				checkmatch = 2
				matchfound = "Model Part3"

			ElseIf FieldValue.LastIndexOf("DIE FILENAME VON PART 4") > -1 Then
				checkmatch = 3
				matchfound = "Model Part4"

			ElseIf FieldValue.LastIndexOf("DIE FILENAME VON PART 5") > -1 Then
				checkmatch = 4
				matchfound = "Model Part5"

			ElseIf FieldValue.LastIndexOf("DIE FILENAME VON PART 6") > -1 Then
				checkmatch = 5
				matchfound = "Model Part6"

			ElseIf FieldValue.LastIndexOf("NUMBER OF SHEETS") > -1 And FieldValue.LastIndexOf("SHEET NUMBER") = -1 Then
				checkmatch = 6
				matchfound = "Sheet Usage"

			ElseIf FieldValue.LastIndexOf("NUMBER OF THIS SHEET") > -1 And FieldValue.LastIndexOf("TOTAL NUMBER OF SHEETS") = -1 Then
				checkmatch = 7
				matchfound = "Sheet Number"

			ElseIf FieldValue.LastIndexOf("SHEET NUMBER") > -1 Then
				checkmatch = 8
				matchfound = "Sheet Number"

			ElseIf FieldValue.LastIndexOf("TOTAL NUMBER OF SHEETS") > -1 Then
				checkmatch = 9
				matchfound = "Sheet Usage"

			End If
			' An empty matchfound means none of the fixed texts occurred, and no variable is
			' touched for this field.
			If (matchfound <> "") Then
				objVariables = WordDoc.Variables()
				findvariable = Nothing
				For Each objVariable In objVariables
					If objVariable.Name.ToString.ToUpper = matchfound.ToUpper() Then
						findvariable = objVariable
						Exit For
					End If
				Next
				If findvariable Is Nothing Then
					findvariable = WordDoc.Variables().Add(matchfound)
				End If
				If findvariable IsNot Nothing Then
					findvariable.Value = objarray2(checkmatch)
				End If
			End If
		Next i

		' Fields are updated only after every variable has been set, so each field shows the final
		' values. ShowCodes False switches the display from codes back to results.
		If WordDoc.Fields().Count > 0 Then
			objFields = WordDoc.Fields

			For Each ofield In objFields
				ofield.Update()
				ofield.ShowCodes = False
			Next
		End If

	End Sub


#End If
	''' <summary>
	''' Legt die Anmerkungen der PS-Balloons für die Suchseite des akt. Modells
	''' fest. Bei gefundenem Symbol, wo kein Balloon vorhanden ist, wird eine
	''' Anmerkung eingefügt.
	''' </summary>
	''' <param name="ValidSymbols">Dictionary mit allen Anmerkungen. Es werden
	''' nur die gültigen Anmerkungen betrachtet.</param>
	''' <param name="InvalidSymbols">Dictionary mit allen Symboldaten. Es werden
	''' nur die nicht erkennbaren Symbole betrachtet.</param>
	''' <remarks></remarks>
	Public Sub GetAnnotationsForSearchPage(ByRef ValidSymbols As Dictionary(Of String, CAnnoData), ByRef InvalidSymbols As Dictionary(Of String, CAnnoData))

		'************************************************************************************
		'*	Immer nur die Symbole im aktuellen Blatt betrachten
		'************************************************************************************
		Dim mannos As CModelAnnotations = New CModelAnnotations(Me, swApp, swDoc, -1, StyleFile, StyleName, m_OptionsModel)

		' Every early Return leaves the ByRef arguments as the caller passed them.
		mannos.CollectSymbolAnnotations()
		If mannos.SymbolAnnotations.Count = 0 Then Return

		' InvalidSymbols is assigned before the annotation check, so it can be filled while
		' ValidSymbols stays unchanged.
		InvalidSymbols = mannos.CorruptSymbolAnnotations
		mannos.CollectAnnotations(False)
		If mannos.Annotations.Count = 0 Then Return

		mannos.CompareSymbolsAndAnnotations()
		mannos.GetDataFromAnnotations()
		mannos.RemoveInvalidAnnotationsFromDict(False)
		If mannos.Annotations.Count = 0 Then Return
		ValidSymbols = mannos.Annotations


	End Sub

	''' <summary>
	''' Löscht alle PS-Balloons im SW-Dokument
	''' </summary>
	''' <remarks></remarks>
	Public Sub DeletePSAnnotations()
		Dim annChecker As CModelAnnotations
		annChecker = New CModelAnnotations(Me, swApp, swDoc, -1, StyleFile, StyleName, m_OptionsModel)
		annChecker.CollectSymbolAnnotations()
		annChecker.DeleteSymbolAnnotations()
	End Sub


	''' <summary>
	''' Zentriert das übergebene Inspektionssymbol
	''' </summary>
	''' <param name="swSymbolAnno">SymbolAnnotation</param>
	''' <remarks></remarks>
	Public Sub AlignPSAnnotation(swSymbolAnno As Annotation)
		If Not IsNothing(swSymbolAnno) Then
			AlignInspectionSymbols(swSymbolAnno)
		End If
	End Sub


	''' <summary>
	''' Sucht alle Prüfsymbole und zentriert diese
	''' </summary>
	''' <remarks></remarks>
	Public Sub AlignPSAnnotations()
		AlignInspectionSymbols(Nothing)
	End Sub


	''' <summary>
	''' Update Positions of all annotations or a specific inspection symbol.
	''' </summary>
	''' <param name="symbolAnno">SymbolAnnotation; if no specific symbol is defined, the
	''' whole sheet is treated.</param>
	''' <remarks></remarks>
	Private Sub AlignInspectionSymbols(symbolAnno As Annotation)
		' specialSymbol is True when no annotation was passed, and then every inspection symbol in
		' the collection is aligned.
		Dim specialSymbol As Boolean = IsNothing(symbolAnno)

		'************************************************************************************
		'*	WENN ES SICH UM EIN ANDERES SYMBOL ALS ECHTES PRÜFSYMBOL HANDELT
		'*	DANN ABBRUCH!!!!
		'************************************************************************************
		Dim symbolname As String = ""
		Dim annChecker As CModelAnnotations
		annChecker = New CModelAnnotations(Me, swApp, swDoc, -1, StyleFile, StyleName, m_OptionsModel)

		' A single annotation that is not an inspection symbol returns here, before any collection
		' work is done.
		If Not specialSymbol Then
			symbolname = symbolAnno.GetName()
			If Not annChecker.IsSymbolAnnotation(symbolname) Then
				Return
			End If
		End If

		'************************************************************************************
		'*	ZUERST PRÜFSYMBOLE NACH BALLOONS SUCHEN
		'************************************************************************************
		annChecker.CollectSymbolAnnotations()
		If annChecker.SymbolAnnotations.Count = 0 Then Return

		'************************************************************************************
		'*	DICTIONARY MIT ANMERKUNGEN MIT DEN SYMBOLEN VERDONDEN
		'************************************************************************************
		annChecker.CollectAnnotations(False)
		If annChecker.Annotations.Count = 0 Then Return
		annChecker.CompareSymbolsAndAnnotations()
		'************************************************************************************
		'*	DATENBANK ABFRAGEN, UM ZUR ANMERKUNG PASSENDE DATEN ZU LADEN
		'************************************************************************************
		annChecker.GetDataFromAnnotations()
		annChecker.RemoveInvalidAnnotationsFromDict(False)
		If annChecker.Annotations.Count = 0 Then Return

		If Not specialSymbol Then
			' The full collect, compare and data steps run even for one symbol. An empty result
			' returns before ResetPosition is called.
			annChecker.ResetPosition(symbolAnno)
			Return
		Else
			For Each annPair As KeyValuePair(Of String, CAnnoData) In annChecker.SymbolAnnotations
				' Symbols with an id of 0 or less are skipped, so only symbols with an assigned id
				' are repositioned.
				If annPair.Value.id > 0 Then
					annChecker.ResetPosition(annPair.Value.AnnoObject)
				End If
			Next
		End If
	End Sub

#If OTHER_VARIANT Then
	''' <summary>
	''' Main Work with the aktive Part or Assembly
	''' </summary>
	''' <param name="bLookOnlyInActSheet"></param>
	''' <param name="bDeleteOldBalloons"></param>
	''' <returns>Boolean. It returns TRUE if some error shows up.</returns>
	Private Function ProcessActiveModel(bLookOnlyInActSheet As Boolean, bDeleteOldBalloons As Boolean) As Boolean

		'************************************************************************************
		'*	Lesen der Symbole / Anmerkungen / Verbindung erstellen
		'************************************************************************************
		Dim InspectSymbAssignFromSheet As Integer = If(OverwriteSymbolAssigmentInSheetModificationGUI, -1, 5)	' -> The SheetModification has to decide, if the inspection symbol overrides the sheet default symbol
		Dim errMsg As String = ""
		Dim bCorrectFileFound As Boolean
		Dim sortedAnnotations As Dictionary(Of String, CAnnoData)

		' Without a balloon style file, nothing is collected or changed. As everywhere in this
		' function, user messages are shown only when m_bQuiet is False.
		bCorrectFileFound = cPruefsymbole.GetBalloonFilenameModel(m_OptionsModel.StyleFile, CType(m_OptionsModel.StyleType, BALLOONTYPE), StyleFile, StyleName, errMsg)
		If (Not bCorrectFileFound) Then
			If Not m_bQuiet Then
				If Not String.IsNullOrEmpty(errMsg) Then
					swApp.SendMsgToUser2(errMsg, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
				Else
					swApp.SendMsgToUser2("No file for balloon style in given sheet format.", swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
				End If
			End If
			'Cancel all doing
			Return True
		End If

		Dim mannos As CModelAnnotations = New CModelAnnotations(Me, swApp, swDoc, InspectSymbAssignFromSheet, StyleFile, StyleName, m_OptionsModel)

		mannos.CollectSymbolAnnotations()

		mannos.CollectAnnotations(bLookOnlyInActSheet)
		If mannos.Annotations.Count = 0 Then
			If Not m_bQuiet Then swApp.SendMsgToUser2("No annotation in active model. Nothing to do.", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
			' True means nothing was processed.
			Return True
		End If

		mannos.CompareSymbolsAndAnnotations()
		mannos.GetDataFromAnnotations()
		' With bDeleteOldBalloons, ids are assigned before the symbols are inserted. Otherwise
		' existing balloons are kept, and only test methods are copied into the items.
		If bDeleteOldBalloons Then
			mannos.RemoveInvalidAnnotationsFromDict(False)
			If mannos.Annotations.Count = 0 Then
				If Not m_bQuiet Then swApp.SendMsgToUser2("No annotation in active model. Nothing to do.", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
				Return True
			End If
			mannos.SetIdValues()
			mannos.InsertInspectionSymbols()

		Else
			mannos.RemoveInvalidAnnotationsFromDict(True)
			If mannos.Annotations.Count = 0 Then
				If Not m_bQuiet Then swApp.SendMsgToUser2("Support list annotations are incorrect. Nothing to do.", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
				Return True
			End If
			SetReferences(mannos.Annotations)
		End If

		'************************************************************************************
		'* 	Die Annotations mit PDFCoordinaten sortieren lassen, nach oben links eingefügt  	*
		'************************************************************************************
		sortedAnnotations = mannos.Annotations
		' Sorting happens before SortWithMds, so the exports receive the sorted order.
		CModelAnnotations.SortAnnotations(sortedAnnotations, m_OptionsModel.bSort)
		Dim SortingWithMDS As Boolean = SortWithMds(sortedAnnotations, mannos.ReferencedDocumentData, errMsg)

		' A failed MDS step only warns, and it stays silent when errMsg is empty.
		If Not SortingWithMDS Then
			If Not errMsg = String.Empty AndAlso Not m_bQuiet Then swApp.SendMsgToUser2("Temporary data & error -> " & errMsg, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
		End If
	End Function

	#Region " Testmetode Absetzen in das Merkmal "
	Private Sub SetTestMethods(d As Dictionary(Of String, CAnnoData), inspect As Integer(,), methodarray As String(,))

		Dim nCount As Integer
		' inspect and methodarray are parallel by row: row n of inspect holds the annotation id,
		' and row n of methodarray holds its test method. Rows with an empty method are skipped.
		For nCount = 0 To methodarray.GetLength(0) - 1
			If Not String.IsNullOrEmpty(methodarray(nCount, 0)) Then
				Dim iAnno As Integer = inspect(nCount, 0)
				'retrieve  data object for anno
				Dim keys As List(Of String) = d.Where(Function(pair) pair.Value.id = iAnno).Select(Function(pair) pair.Key).ToList()
				If Not IsNothing(keys) AndAlso keys.Count > 0 Then
					' DataItem must be a CItem, otherwise CType throws InvalidCastException.
					CType(d.Item(keys(0)).DataItem, CItem).TestMethod = methodarray(nCount, 0)
				End If
			End If
		Next

	End Sub
	#End Region

	#Region " Referenzen absetzen in das Merkmal "
	Private Sub SetReferences(d As Dictionary(Of String, CAnnoData))
		If m_OptionsModel.ExportMDS Then
			' Without loaded MDS arrays only the MDS step is skipped; the support-list step below still runs.
			If Not IsNothing(m_ExcelAnnotationIds) AndAlso Not IsNothing(m_ExcelTestMethods) Then
				SetTestMethods(d, m_ExcelAnnotationIds, m_ExcelTestMethods)
			End If
		End If

		If m_OptionsModel.ExportSupportListReference AndAlso Not IsNothing(m_WordAnnotationIds) AndAlso Not IsNothing(m_WordTestMethods) Then
			SetTestMethods(d, m_WordAnnotationIds, m_WordTestMethods)
		End If
	End Sub
	#End Region


	''' <summary>
	''' Prüft die Daten welche aus einem geöffneten Dokument stammen
	''' </summary>
	''' <param name="columnData">Objekt mit allen gefüllten Spalten</param>
	''' <param name="referencedDocumentData">Objekt mit allen angegebenen Parametern</param>
	''' <param name="Msg">Wenn Daten ungültig Meldung zurückgeben</param>
	''' <returns>Boolean</returns>
	''' <remarks></remarks>
	Private Function ValidateColumnData(columnData As CColumnData,
								referencedDocumentData As CReferencedDocumentData,
								ByRef Msg As String) As Boolean
		Msg = ""

		If IsNothing(columnData) Then
			Return False
		End If
		If columnData.PosCol.Count = 0 Then
			Return False
		End If

		' Each column is copied into an n-by-1 two-dimensional array. For example, 12 positions
		' give PosCol(11, 0).
		Dim PosCol(columnData.PosCol.Count - 1, 0) As Integer
		Dim NomCol(columnData.PosCol.Count - 1, 0) As String
		Dim TolCol(columnData.PosCol.Count - 1, 0) As String
		Dim Tol2Col(columnData.PosCol.Count - 1, 0) As String
		Dim PosrasterCol(columnData.PosCol.Count - 1, 0) As String
		Dim InspectionCol(columnData.PosCol.Count - 1, 0) As String
		Dim TestMethodCol(columnData.PosCol.Count - 1, 0) As String

		' Every list in columnData must hold at least as many entries as PosCol, otherwise the
		' indexer throws.
		For i As Integer = 0 To columnData.PosCol.Count - 1
			PosCol(i, 0) = columnData.PosCol(i)
			NomCol(i, 0) = columnData.NomCol(i)
			TolCol(i, 0) = columnData.TolCol(i)
			Tol2Col(i, 0) = columnData.Tol2Col(i)
			PosrasterCol(i, 0) = columnData.PosRasterCol(i)
			InspectionCol(i, 0) = columnData.InspectionCol(i)
			TestMethodCol(i, 0) = columnData.TestMethodCol(i)
		Next i
		' The same arrays go to both exports, so MDS and reference output share identical rows.
		If m_OptionsModel.ExportMDS Then
			MdsExport.SetIntegerColumn(MdsExport.Dimensions().PosCol, PosCol)
			MdsExport.SetStringColumn(MdsExport.Dimensions().NomCol, NomCol)
			MdsExport.SetStringColumn(MdsExport.Dimensions().TolCol, TolCol)
			MdsExport.SetStringColumn(MdsExport.Dimensions().Tol2Col, Tol2Col)

			MdsExport.SetStringColumn(MdsExport.Dimensions().PosRasterCol, PosrasterCol)
			MdsExport.SetStringColumn(MdsExport.Dimensions().InspectionCol, InspectionCol)
			MdsExport.SetStringColumn(MdsExport.Dimensions().TestMethodCol, TestMethodCol)
		End If

		If m_OptionsModel.ExportSupportListReference Then
			ReferenceExport.SetIntegerColumn(ReferenceExport.Dimensions().PosCol, PosCol)
			ReferenceExport.SetStringColumn(ReferenceExport.Dimensions().NomCol, NomCol)
			ReferenceExport.SetStringColumn(ReferenceExport.Dimensions().TolCol, TolCol)
			ReferenceExport.SetStringColumn(ReferenceExport.Dimensions().Tol2Col, Tol2Col)

			ReferenceExport.SetStringColumn(ReferenceExport.Dimensions().PosRasterCol, PosrasterCol)
			ReferenceExport.SetStringColumn(ReferenceExport.Dimensions().InspectionCol, InspectionCol)
			ReferenceExport.SetStringColumn(ReferenceExport.Dimensions().TestMethodCol, TestMethodCol)
		End If

		If m_OptionsModel.ExportSupportList Then
			If Not IsNothing(referencedDocumentData) Then
				Try
					' ValidateRefDocData fills Msg when it rejects the data. Any exception from
					' Init, validation or export is turned into Msg instead of propagating.
					SupportListApp.Init(referencedDocumentData, columnData)
					If SupportListApp.ValidateRefDocData(Msg) Then
						SupportListApp.ExportData()
					End If
				Catch ex As Exception
					Msg = "Error while validate temporary reference document data: " + ex.Message
				End Try
			End If
		End If


		' True only when no message was produced. The early returns for missing or empty column
		' data yield False with an empty Msg.
		Return String.IsNullOrEmpty(Msg)
	End Function

#End If
#End Region

End Class
End Namespace
