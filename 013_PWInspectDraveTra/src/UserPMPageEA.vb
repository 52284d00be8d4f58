' Builds and fills a SolidWorks PropertyManager page for editing a sketch block instance's symbol,
' text format and general tolerance. Init must run first. It creates the page with its event
' handler and then adds the groups and controls, which need that page to exist. Show reads the
' block instance's attributes and filters the tolerance tables by the type key in their names. It
' then preselects the stored table and class and displays a spacing value that is cached in fields
' across calls. The public control fields and IDs let the handler and add-in read back what the
' user entered.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect
	Public Class UserPMPageEA
		Private swapp As SolidWorks.Interop.sldworks.SldWorks
		Private mySwAddin As SwAddin
		Private pHandler As PMPageEAHandler
		Private ppage As SolidWorks.Interop.sldworks.PropertyManagerPage2
		''' <summary>
		''' Holds the result of the latest bitmap assignment; each SetBitmap call overwrites it.
		''' </summary>
		Private bSetbitmap As Boolean
		Private swblockinst As SolidWorks.Interop.sldworks.SketchBlockInstance
		''' <summary>
		''' Item type derived from the block's name attribute; Show assigns it only when that
		''' attribute is non-empty, otherwise the value from the previous Show stays.
		''' </summary>
		Public nItemTypeX As ITEMTYPE
		''' <summary>
		''' True while dMaxSpaceValue holds a spacing computed for oSpaceDoc; Show resets it when
		''' the model differs or has unsaved changes.
		''' </summary>
		Private bsetvalueX As Boolean
		Private dMaxSpaceValue As Double
		Private oSpaceDoc As SolidWorks.Interop.sldworks.ModelDoc2

		Private pmpgDimEleGroup1 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
		Private pmpgDimEleGroupPGL2 As SolidWorks.Interop.sldworks.PropertyManagerPageGroup
		Private pmpetSymbolLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
		Public pmpEATBSymbol As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
		Public pmpEATBFormat As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox
		Private pmpetLFormatLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
		Private pmpeBBUTFormat As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton
		Public pmpEACheckUseGenTol As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox
		Private pmpetLabelGenTol As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
		Public pmpEACBTolGENTOL As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
		Public pmpEACBTolGENTOLCLASS As SolidWorks.Interop.sldworks.PropertyManagerPageCombobox
		Private pmpeBBitmap As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap
		Public pmpEASpaceLabel As SolidWorks.Interop.sldworks.PropertyManagerPageLabel
		
		'definiton of message and buttons (eigentlich nicht notwendig, unübersichtlich)
		Private iGroup1msg As Integer = 200
		Private iGroup2msg As Integer = 201
		
		''' <summary>
		''' IDs passed to AddControl; the handler receives them to tell controls apart, and all IDs
		''' on this page are distinct from each other.
		''' </summary>
		Private iDimEleGroup1net As Integer = 250
		Public pmpEATBSymbolID As Integer = 251
		Private iETLFormatLabelid As Integer = 252
		Public pmpEATBFormatID As Integer = 253
		Public pmpEABButtonFormatID As Integer = 254
		Public pmpEACheckUseGenTolID As Integer = 255
		Private idTolLabelGenID As Integer = 256
		Public pmpEACBGenTolID As Integer = 257
		Public pmpEACBGenTolClassID As Integer = 258
		Private iBitMapPGingID As Integer = 259
		Private iEASpaceLabelID As Integer = 260
		
		''' <summary>
		''' Further numbered IDs; AddControls uses ix16 from this series as the ID of the
		''' general-tolerance checkbox.
		''' </summary>
		Private iMaxPixelWidth As Integer = 5
		Private iMaxPixelWidthMsg As Integer = 6
		Private ix0 As Integer = 7
		Private ix1 As Integer = 8
		Private ix2 As Integer = 9
		Private ix3 As Integer = 10
		Private ix4 As Integer = 11
		Private ix5 As Integer = 12
		Private ix6 As Integer = 13
		Private ix7 As Integer = 14
		Private ix8 As Integer = 15
		Private ix9 As Integer = 16
		Private ix10 As Integer = 17
		Private ix11 As Integer = 18
		Private ix12 As Integer = 19
		Private ix13 As Integer = 20
		Private ix14 As Integer = 21
		Private ix15 As Integer = 22
		Private ix16 As Integer = 23
		Private ix17 As Integer = 24
		Private ix18 As Integer = 25
		Private ix19 As Integer = 26
		Private ix20 As Integer = 27
		Private ix21 As Integer = 28
		Private ix22 As Integer = 29
		Private ix23 As Integer = 30
		Private ix24x25x26 As Integer = 31
		
		Public pmpButtonPathXLStemplateID As Integer = 32
		Private pmpButtonPathXLStemplateLABELID As Integer = 33
		Private pmpButtonPathXLStempateTEXTBOXLABELID As Integer = 34
		Private pmpButtonPathXLStemplateFileTextboxID As Integer = 35
		Public pmpButtonPathWordtemplateID As Integer = 36
		Public pmpLayerNameID As Integer = 37
		'2.74
		' Button for output changes
		Private idBtn100_OutputPickWidth As Integer = 38
		Private idLbl100_Mag As Integer = 39
		Private idLbl100_Scale2ModelUnit As Integer = 40
		Private idTxt100_ScaleFactor As Integer = 41
		Private idBtn100_ResetScaleFactor As Integer = 42
		
		Private idTxt100_FormatWasChanged As Integer = 43
		Private idBtn100_CalcScaleFactor As Integer = 44
		
		Private iBitMapPGingID200 As Integer = 72
		Private idBtn200_OpenSDISDialog As Integer = 73

		''' <summary>
		''' Does nothing; Init must be called before Show, because Show uses the page and controls
		''' that Init creates.
		''' </summary>
		Public Sub New()
		End Sub
		''' <summary>
		''' Returns the page created by CreatePage, or Nothing before Init.
		''' </summary>
		Public Function getppage2() As SolidWorks.Interop.sldworks.PropertyManagerPage2
			getppage2 = ppage
		End Function
		''' <summary>
		''' Returns, untyped, the block instance stored by the last Show call that found a view.
		''' </summary>
		Public Function getblock()
			getblock = swblockinst
		End Function
		''' <summary>
		''' Order matters: CreatePage sets ppage, and AddControls adds its groups to that page.
		''' </summary>
		Public Sub Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin)
			swapp = sw
			mySwAddin = addin
			bsetvalueX = False
			CreatePage()
			AddControls()
		End Sub
		
		
		''' <summary>
		''' Ignores its argument and returns a one-element String array whose only element is
		''' Nothing.
		''' </summary>
		Public Function getgentolclasses(ByVal sGenTolname As String) As System.Array
			Dim dummy(0) As String

			getgentolclasses = dummy
		End Function
		Public Sub Show(ByRef swblockinstX As SolidWorks.Interop.sldworks.SketchBlockInstance)
			
			' If the options page is open, it is closed without accepting. If the add-in has no
			' page object there, Show returns before changing anything.
			If mySwAddin.bActivePageOptions Then
				Dim ppageX As SolidWorks.Interop.sldworks.PropertyManagerPage2 = mySwAddin.getppage.getppage2
				If ppageX Is Nothing Then Exit Sub
				ppageX.Close(False)
			End If
			
			' The flag is set before the document checks, so it is True even when no drawing or
			' view is found and the page stays hidden.
			mySwAddin.bActivePageEA = True
			Dim oDoc As SolidWorks.Interop.sldworks.ModelDoc2
			Dim drwDoc As SolidWorks.Interop.sldworks.DrawingDoc
			Dim pgen As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol = Nothing
			' oDoc is the document referenced by the first view and may be Nothing; the tolerance
			' search handles that by turning off the spacing display.
			drwDoc = swapp.ActiveDoc
			
			Dim swView As SolidWorks.Interop.sldworks.View
			If Not (drwDoc Is Nothing) Then
				swView = drwDoc.GetFirstView
				If Not swView Is Nothing Then 'nop sheet
					oDoc = swView.ReferencedDocument
					Dim COpt As COptions
					COpt = mySwAddin.pruefsym.GetOptions
					' Settings are reread on every Show, so the checkbox starts from the stored
					' option; it may be cleared later when the block holds no class index.
					COpt.readsettings("")
					pmpEACheckUseGenTol.Checked = COpt.OptUseGenTol
					
					swblockinst = swblockinstX
					Dim sBNAME As String
					' Normalizes the name attribute with three replacements before mapping it to
					' an item type; an empty result leaves nItemTypeX unchanged.
					sBNAME = swblockinst.GetAttributeValue(StringResources.GetString(15940))
					sBNAME = sBNAME.Replace(StringResources.GetString(15954), "")
					sBNAME = sBNAME.Replace(StringResources.GetString(16670), StringResources.GetString(16036))
					sBNAME = sBNAME.Replace(StringResources.GetString(16682), StringResources.GetString(16694))
					If (sBNAME <> "") Then nItemTypeX = mySwAddin.pruefsym.GetItemType(sBNAME)
					
					pmpEATBSymbol.Text = swblockinst.GetAttributeValue(StringResources.GetString(16042))
					pmpEATBFormat.Text = swblockinst.GetAttributeValue(StringResources.GetString(16072))
					Dim oTable As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTolTables
					oTable = mySwAddin.pruefsym.GetGeneralTolTables
					Dim arrGentols As ArrayList
					Dim arrTemp1 As New ArrayList
					Dim arrTemp2 As New ArrayList
					Dim arrTemp3 As New ArrayList
					Dim i As Integer
					Dim NoOfGENTOLs As Integer
					' Both combos are emptied up front so that entries from an earlier Show never
					' remain.
					pmpEACBTolGENTOL.Clear()
					pmpEACBTolGENTOLCLASS.Clear()
					arrGentols = oTable.GenTols
					NoOfGENTOLs = arrGentols.Count
					If nItemTypeX = ITEMTYPE.DIMENSION Then
						pmpgDimEleGroupPGL2.Visible = True
						' Splits each table name at its last separator. The part before the
						' separator becomes the list entry. The three characters just before it,
						' uppercased, choose the linear, angular or unspecified list, and unknown
						' keys fall to linear.
						For i = 0 To NoOfGENTOLs - 1
							Try
								pgen = arrGentols.Item(i)
								Dim sFormName As String = pgen.TolName
								Dim sFormNameL As String
								' Mid is 1-based: with the separator at zero-based index 10, start
								' 8 takes 1-based positions 8 to 10, which are zero-based 7 to 9.
								' A missing separator (index -1), or one within the first three
								' characters, gives a start below 1, so Mid throws and the catch
								' skips that table.
								sFormNameL = Mid(sFormName, sFormName.LastIndexOf(StringResources.GetString(16694)) - 2, 3).ToUpper()
								
								sFormName = Left(sFormName, sFormName.LastIndexOf(StringResources.GetString(16694)))
								
								Select Case sFormNameL
									Case StringResources.GetString(36350)
										'Linear
										arrTemp1.Add(sFormName)
									Case StringResources.GetString(36360)
										'Angular
										arrTemp2.Add(sFormName)
									Case StringResources.GetString(36370)
										'Unspecified
										arrTemp3.Add(sFormName)
									Case Else
										'Linear
										arrTemp1.Add(sFormName)
								End Select
							Catch ex As Exception
							End Try
						Next
						
						' The stored tolerance attribute has the same name-plus-separator form;
						' vrt is the part before its last separator and vrtL is the last three
						' characters of vrt.
						Dim s As String
						s = swblockinst.GetAttributeValue(StringResources.GetString(16172))
						If (s <> "") Then
							Dim sa() As String
							Dim vrt As String
							Dim vrtL As String
							Try
								vrt = s.Substring(0, s.LastIndexOf(StringResources.GetString(16694)))
								vrtL = vrt.Substring(vrt.Length - 3)
							Catch ex As Exception
								vrt = ""
								vrtL = ""
							End Try
							' Only the list whose key matches the stored one is loaded. iCntFilter
							' bounds the loop that preselects the entry equal to vrt, ignoring
							' case.
							Dim iCntFilter As Short = 0
							Select Case vrtL
								Case StringResources.GetString(36350)
									'Linear
									sa = arrTemp1.ToArray(GetType(String))
									pmpEACBTolGENTOL.AddItems(sa)
									iCntFilter = arrTemp1.Count
								Case StringResources.GetString(36360)
									'Angular
									sa = arrTemp2.ToArray(GetType(String))
									pmpEACBTolGENTOL.AddItems(sa)
									iCntFilter = arrTemp2.Count
								Case StringResources.GetString(36370)
									'Unspecified
									sa = arrTemp3.ToArray(GetType(String))
									pmpEACBTolGENTOL.AddItems(sa)
									iCntFilter = arrTemp3.Count
							End Select
							
							For i2 As Short = 0 To iCntFilter - 1
								If pmpEACBTolGENTOL.Item(i2).ToUpper() = vrt.ToUpper() Then
									pmpEACBTolGENTOL.CurrentSelection = i2
									Exit For
								End If
							Next
							
							' Tables are matched by prefix, and the first one whose uppercased
							' name starts with vrt wins, so table order decides between names that
							' share a prefix.
							pgen = Nothing
							If vrt <> "" Then
								For Each glb2 As Global.PWInspect.DraveTra.GeneralToleranceTables.CGeneralTol In arrGentols
									Try
										If glb2.TolName.ToUpper.IndexOf(vrt.ToUpper) = 0 Then
											pgen = glb2
											' Without a referenced model no spacing can be
											' computed, so ShowSpace is turned off on the matched
											' table object.
											If oDoc Is Nothing Then
												pgen.ShowSpace = False
											End If
											Exit For
										End If
									Catch ex As Exception
									End Try
								Next
							End If
							If Not (pgen Is Nothing) Then
								Dim sa3() As String = pgen.TolClasses.ToArray(GetType(String))
								pmpEACBTolGENTOLCLASS.AddItems(sa3)
								' The class index attribute is converted implicitly to Short. A
								' value of -1 or lower means no class was stored, so nothing is
								' selected and the checkbox is cleared.
								Dim sa4 As Short = swblockinst.GetAttributeValue(StringResources.GetString(16188))
								If sa4 > -1 Then
									pmpEACBTolGENTOLCLASS.CurrentSelection = sa4
								Else
									pmpEACheckUseGenTol.Checked = False
								End If
							End If
						Else
							' A dimension with no stored tolerance attribute hides the tolerance
							' group entirely.
							pgen = Nothing
							pmpgDimEleGroupPGL2.Visible = False
						End If
					Else
						pmpEACBTolGENTOL.Clear()
						pmpgDimEleGroupPGL2.Visible = False
					End If
					
					' Both combos are enabled only while the checkbox is checked; when no table
					' matched, they keep whatever enabled state they had before.
					If Not (pgen Is Nothing) Then
						Dim ContEdit As Boolean
						ContEdit = pmpEACheckUseGenTol.Checked
						CType(pmpEACBTolGENTOL, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = ContEdit
						CType(pmpEACBTolGENTOLCLASS, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = ContEdit
						
						If (pgen.ShowSpace) Then
							' The cached spacing is kept across Show calls and recomputed only
							' when the model has unsaved changes, is another model, or nothing is
							' cached yet. Init clears the cache.
							If oDoc.GetSaveFlag OrElse Not (oDoc Is oSpaceDoc) Then
								bsetvalueX = False
							End If
							If Not bsetvalueX Then
								dMaxSpaceValue = SpaceCalculation.GetMaxSpace(oDoc)
								oSpaceDoc = oDoc
								bsetvalueX = True
							End If
							pmpEASpaceLabel.Visible = True
							' The spacing is multiplied by 1000 and rounded to two decimals for
							' display in millimetres, as SolidWorks model values are in metres;
							' for example, 0.00375 becomes 3.75 (mm).
							pmpEASpaceLabel.Caption = PMPEALABELSPACE + " " + CStr(Math.Round(dMaxSpaceValue * 1000, 2)) + " (mm)"
						Else
							pmpEASpaceLabel.Visible = False
						End If
					Else
						pmpEASpaceLabel.Visible = False
					End If
					
					' An item type of NONE shows a message text on the page; any other type sets
					' an empty message.
					If (nItemTypeX = ITEMTYPE.NONE) Then
						ppage.SetMessage3(StringResources.GetString(36856), 4, 1, StringResources.GetString(26662))
					Else
						ppage.SetMessage3("", 1, 2, StringResources.GetString(26662))
					End If
					' The edit flag is set just before the page becomes visible.
					mySwAddin.bActiveEditPS = True
					ppage.Show()
				End If
			End If
		End Sub
		Public Sub CreatePage()
			' The handler is created and initialized first because it is passed to
			' CreatePropertyManagerPage and receives the page's events.
			pHandler = New PMPageEAHandler
			pHandler.Init(swapp, mySwAddin)
			' The page gets OK and Cancel buttons and is created as a locked page.
			Dim options As Integer = swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton + swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton + swPropertyManagerPageOptions_e.swPropertyManagerOptions_LockedPage
			Dim errors As Integer
			ppage = swapp.CreatePropertyManagerPage(PMPEAPAGECAPTION, options, pHandler, errors)
		End Sub
		Public Sub AddControls()
			Dim style, controlType, thisX As Integer
			Dim sNoteye As String
			Dim sMergen As String

			Const lCellalign As Integer = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
			' Each handler writes an embedded bitmap resource of this assembly to a file and
			' returns its path, which the bitmap controls then load by name.
			Dim bitmapHandlerNOTE As New SolidWorksTools.File.BitmapHandler
			Dim bitmapHandlerBitMap As New SolidWorksTools.File.BitmapHandler
			Dim thisAssembly As System.Reflection.Assembly
			thisAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType)

			' The second group holds the tolerance controls; Show toggles its visibility according
			' to the item type and the stored attribute.
			style = swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded + swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
			pmpgDimEleGroup1 = ppage.AddGroupBox(iGroup1msg, PMPEAGROUP1CAPTION, style)
			
			style = swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded + swAddGroupBoxOptions_e.swGroupBoxOptions_Visible
			pmpgDimEleGroupPGL2 = ppage.AddGroupBox(iGroup2msg, PMPEAPGROU2CAPTION, style)
			
			
			sNoteye = bitmapHandlerNOTE.CreateFileFromResourceBitmap("SymbolToleranceEA.bmp", thisAssembly)
			sMergen = bitmapHandlerBitMap.CreateFileFromResourceBitmap("PGingen.bmp", thisAssembly)
			
			' Controls appear in the order they are added, so reordering these blocks changes the
			' page layout.
			thisX = 1
			controlType = swControlType_e.swControlType_Label
			style = lCellalign
			pmpetSymbolLabel = pmpgDimEleGroup1.AddControl(iDimEleGroup1net, controlType, PMPEASYMBOLIDCAPTION, thisX, style, "")
			
			thisX = 1
			controlType = swControlType_e.swControlType_Textbox
			style = lCellalign
			pmpEATBSymbol = pmpgDimEleGroup1.AddControl(pmpEATBSymbolID, controlType, "", thisX, style, PMPEASYMBOLIDTIP)
			
			
			'bitmap boundary
			thisX = 1
			controlType = swControlType_e.swControlType_Bitmap
			style = lCellalign
			pmpeBBitmap = pmpgDimEleGroup1.AddControl(iBitMapPGingID, controlType, "", thisX, style, "")
			If Not pmpeBBitmap Is Nothing Then
				bSetbitmap = pmpeBBitmap.SetBitmapByName(sMergen, "")
			End If
			
			
			thisX = 1
			controlType = swControlType_e.swControlType_Label
			style = lCellalign
			pmpetLFormatLabel = pmpgDimEleGroup1.AddControl(iETLFormatLabelid, controlType, PMPEAFORMATCAPTION, thisX, style, "")
			
			thisX = 1
			controlType = swControlType_e.swControlType_Textbox
			style = lCellalign
			pmpEATBFormat = pmpgDimEleGroup1.AddControl(pmpEATBFormatID, controlType, "", thisX, style, PMPEAFORMATTIP)
			Dim ix As Integer = 1
			' With ix = 1 the height is 5 + 5 * 20 = 105, and the format button below gets the
			' same height.
			If Not (pmpEATBFormat Is Nothing) Then
				pmpEATBFormat.Height = 5 + (ix + 4) * 20
				pmpEATBFormat.SpaceAfter = 0
				pmpEATBFormat.Width = 82
			End If
			
			thisX = 1
			controlType = swControlType_e.swControlType_Bitmapbutton
			style = lCellalign
			
			pmpeBBUTFormat = pmpgDimEleGroup1.AddControl(pmpEABButtonFormatID, controlType, "Modify Balloon Text Format", thisX, style, "Modify Text Format")
			If Not pmpeBBUTFormat Is Nothing Then
				bSetbitmap = pmpeBBUTFormat.SetBitmapsByName2(sNoteye, "")
				pmpeBBUTFormat.Height = 5 + (ix + 4) * 20
				pmpeBBUTFormat.SpaceAfter = 84
			End If
			
			thisX = 1
			controlType = swControlType_e.swControlType_Checkbox
			style = lCellalign
			
			' Registered with ID ix16 (23), so the handler sees this checkbox under that number.
			pmpEACheckUseGenTol = pmpgDimEleGroupPGL2.AddControl(ix16, controlType, PMPCHECKUSEGENTOLCAPTION, thisX, style, PMPCHECKUSEGENTOLTIP)
			
			thisX = 1
			controlType = swControlType_e.swControlType_Label
			style = lCellalign
			pmpetLabelGenTol = pmpgDimEleGroupPGL2.AddControl(idTolLabelGenID, controlType, PMPEALABELGENTOL, thisX, style, "")
			
			thisX = 1
			controlType = swControlType_e.swControlType_Combobox
			' Both combos sit a small gap below the previous control and share the same tooltip.
			style = lCellalign + swAddControlOptions_e.swControlOptions_SmallGapAbove
			pmpEACBTolGENTOL = pmpgDimEleGroupPGL2.AddControl(pmpEACBGenTolID, controlType, PMPCBGENTOLLINCAPTION, thisX, style, PMPCBGENTOLLINTIP)
			
			thisX = 1
			controlType = swControlType_e.swControlType_Combobox
			style = lCellalign + swAddControlOptions_e.swControlOptions_SmallGapAbove
			pmpEACBTolGENTOLCLASS = pmpgDimEleGroupPGL2.AddControl(pmpEACBGenTolClassID, controlType, PMPCBGENTOLLINCLASSCAPTION, thisX, style, PMPCBGENTOLLINTIP)
			
			thisX = 1
			controlType = swControlType_e.swControlType_Label
			style = lCellalign
			' Created with the caption text only; Show later appends the computed spacing, or
			' hides the label when no spacing applies.
			pmpEASpaceLabel = pmpgDimEleGroupPGL2.AddControl(iEASpaceLabelID, controlType, PMPEALABELSPACE, thisX, style, "")
		End Sub
		
		''' <summary>
		''' Adds a checkbox, a textbox, a bitmap button and a bitmap to the first group and hands
		''' them back through the ByRef parameters, so AddControls must already have created that
		''' group. Heights grow with nx: for nx = 2 they are 45, 65, 65 and 85.
		''' </summary>
		Public Sub AddElementControls(ByRef pmpCheck As SolidWorks.Interop.sldworks.PropertyManagerPageCheckbox, ByVal nCheckID As Integer, ByVal sCheckCaption As String, ByVal sCheckToolTip As String, _
									  ByRef pmpTextBox As SolidWorks.Interop.sldworks.PropertyManagerPageTextbox, ByVal nTextBoxID As Integer, ByVal sTextCaption As String, ByVal sTextToolTip As String, _
									  ByRef pmpBButton As SolidWorks.Interop.sldworks.PropertyManagerPageBitmapButton, ByVal nBButtonID As Integer, ByVal sBButtonCaption As String, ByVal sBButtonToolTip As String, ByVal sBButtonBMPPath As String, _
									  ByRef pmpBitmap As SolidWorks.Interop.sldworks.PropertyManagerPageBitmap, ByVal nBitmapID As Integer, ByVal sBitmapCaption As String, ByVal sBitmapToolTip As String, ByVal sBitmapBMPPath As String, _
									  ByVal nx As Integer)
			'Generates a set of controls (Checkbox, Textbox, bitmap button and bitmap)  width offset nx
			Const sCheckAlign As Integer = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
			Dim controlType, style, thisX As Integer
			
			thisX = 1
			controlType = swControlType_e.swControlType_Checkbox
			style = sCheckAlign
			
			pmpCheck = pmpgDimEleGroup1.AddControl(nCheckID, controlType, sCheckCaption, thisX, style, sCheckToolTip)
			If Not pmpCheck Is Nothing Then
				pmpCheck.Height = 5 + (nx) * 20
				pmpCheck.SpaceAfter = 0
			End If
			
			
			thisX = 1
			controlType = swControlType_e.swControlType_Textbox
			style = sCheckAlign
			pmpTextBox = pmpgDimEleGroup1.AddControl(nTextBoxID, controlType, sTextCaption, thisX, style, sTextToolTip)
			If Not pmpTextBox Is Nothing Then
				pmpTextBox.Height = 5 + (nx + 1) * 20
				pmpTextBox.SpaceAfter = 0
				pmpTextBox.Width = 82
			End If
			
			thisX = 1
			controlType = swControlType_e.swControlType_Bitmapbutton
			style = sCheckAlign
			pmpBButton = pmpgDimEleGroup1.AddControl(nBButtonID, controlType, sBButtonCaption, thisX, style, sBButtonToolTip)
			If Not pmpBButton Is Nothing Then
				bSetbitmap = pmpBButton.SetBitmapsByName2(sBButtonBMPPath, "")
				pmpBButton.Height = 5 + (nx + 1) * 20
				pmpBButton.SpaceAfter = 84
			End If
			
			thisX = 1
			controlType = swControlType_e.swControlType_Bitmap
			style = sCheckAlign
			pmpBitmap = pmpgDimEleGroup1.AddControl(nBitmapID, controlType, "", thisX, style, "")
			If Not pmpBitmap Is Nothing Then
				bSetbitmap = pmpBitmap.SetBitmapByName(sBitmapBMPPath, "")
				pmpBitmap.Height = 5 + (nx + 2) * 20
			End If
			
		End Sub
		
	End Class
End Namespace
