' Handles the events of the add-in's PropertyManager page for dimension tolerances. While the user
' works, it keeps the page's controls consistent and writes some choices into the tolerance tool's
' options straight away; when the page closes, it applies the chosen tolerance values to the
' part's dimensions. Init must run first, because every handler reaches the page controls and the
' tolerance tool through the stored add-in object. On OK, OnClose turns the two selection boxes
' into ignore flags on the tolerance tool, stores all options through updateGetOptions and sets
' doRedisplayDimension. AfterClose then reads that flag and the stored options, sets dimension
' values in the active configuration or in every configuration, and restores the user preferences
' held on the add-in.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.swdocumentmgr
Imports DraveTraLibrary
Imports Microsoft.VisualBasic.FileIO
Imports PWToleranceAssistant.DraveTra.PWToleranceAssistant


''' <summary>
''' Implements the PropertyManager page callback interface; it owns no controls itself and reaches
''' every page control through mySwAddin.userppage and every option through
''' mySwAddin.gettoltool.GetOptions.
''' </summary>
Public Class PMPageHandler
	Implements PropertyManagerPage2Handler9
	''' <summary>
	''' Both references stay null until Init runs, and the handlers below dereference mySwAddin
	''' without checking it, so Init has to come before the page raises any event.
	''' </summary>
	Dim mySw As SldWorks
	Dim mySwAddin As SwAddin
	''' <summary>
	''' Set True by OnClose when OK is accepted, and left or set False on Cancel or any other close
	''' reason; AfterClose changes dimension values only while it is True and clears it on every
	''' path.
	''' </summary>
	Dim doRedisplayDimension As Boolean

    Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub Finalize()
		MyBase.Finalize()
	End Sub

	''' <summary>
	''' Stores the application and add-in objects the handlers use; no return value is assigned, so
	''' the function yields the default 0.
	''' </summary>
	Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin) As Integer
		'Make the mySW object available to the handler
		mySw = sw
		mySwAddin = addin
	End Function

	''' <summary>
	''' Copies the current state of every relevant page control into the tolerance tool's options
	''' and then persists them with writesettings. OnClose calls it for both OK and Cancel, so
	''' settings edited on the page are kept even when the user cancels; on OK it runs after the
	''' ignore flags are set and before AfterClose reads these options.
	''' </summary>
	Private Sub updateGetOptions()
		mySwAddin.gettoltool.GetOptions.UseFilter = mySwAddin.userppage.group1.Checked
		mySwAddin.gettoltool.GetOptions.ShowAll = mySwAddin.userppage.checkboxAll.Checked
		mySwAddin.gettoltool.GetOptions.ShowISOTol = mySwAddin.userppage.checkboxISOTol.Checked
		mySwAddin.gettoltool.GetOptions.ShowNumTol = mySwAddin.userppage.checkboxNumTol.Checked
		mySwAddin.gettoltool.GetOptions.ShowNoneTol = mySwAddin.userppage.checkboxNoneTol.Checked

		mySwAddin.gettoltool.GetOptions.HeaderText = mySwAddin.userppage.headertext.Text
		mySwAddin.gettoltool.GetOptions.RowText = mySwAddin.userppage.rowtext.Text

		mySwAddin.gettoltool.GetOptions.UseDocumentfolder = mySwAddin.userppage.LogfileinDocumentFolder.Checked
		mySwAddin.gettoltool.GetOptions.LogFileFolder = mySwAddin.userppage.LogFilePath.Text

		mySwAddin.gettoltool.GetOptions.ShowOrgConf = mySwAddin.userppage.activateOrgOption.Checked

		mySwAddin.gettoltool.GetOptions.ConfigSuffix = mySwAddin.userppage.configSuffixTextBox.Text

		mySwAddin.gettoltool.GetOptions.AutoFindHoles = mySwAddin.userppage.autofindholes.Checked
		mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures = mySwAddin.userppage.autofindangledimsrotationfeatures.Checked
		mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern = mySwAddin.userppage.autofindangledimscircularpattern.Checked
		mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern = mySwAddin.userppage.autofindlineardistancedimspattern.Checked
		mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature = mySwAddin.userppage.autofindlineardimfilletfeature.Checked

		mySwAddin.gettoltool.GetOptions.DimSelectionAll = mySwAddin.userppage.optSelectAll.Checked
		mySwAddin.gettoltool.GetOptions.RemoveTolerance = mySwAddin.userppage.checkRemoveTolerance.Checked
		mySwAddin.gettoltool.GetOptions.CreateDerivedConfiguration = mySwAddin.userppage.checkCreateDerivedConfiguration.Checked


		' CInt rounds the number box value half to even, so 12.5 becomes 12 and 13.5 becomes 14.
		mySwAddin.gettoltool.GetOptions.ToleranceDimPercent = CInt(mySwAddin.userppage.numDimCustom.Value)
		mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMin = mySwAddin.userppage.chkDimMin.Checked
		mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMid = mySwAddin.userppage.chkDimMiddle.Checked
		mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMax = mySwAddin.userppage.chkDimMax.Checked
		mySwAddin.gettoltool.GetOptions.ToleranceDimTypeCustom = mySwAddin.userppage.chkDimCustom.Checked

		mySwAddin.gettoltool.GetOptions.OptUseGenTol = mySwAddin.userppage.pmpCheckUseGenTol.Checked
		' If neither configuration option is checked, the value falls back to ACTIVE, so
		' OptWhichConfiguration becomes ALL only when optAllConfigs is checked.
		If mySwAddin.userppage.optActiveConfig.Checked Then
			mySwAddin.gettoltool.GetOptions.OptWhichConfiguration = PWToleranceAssistant.DraveTra.PWToleranceAssistant. _
			  Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE
		ElseIf mySwAddin.userppage.optAllConfigs.Checked Then
			mySwAddin.gettoltool.GetOptions.OptWhichConfiguration = PWToleranceAssistant.DraveTra.PWToleranceAssistant. _
			  Kernel.cTolTool.WHICH_CONFIGURATION.ALL
		Else
			mySwAddin.gettoltool.GetOptions.OptWhichConfiguration = PWToleranceAssistant.DraveTra.PWToleranceAssistant. _
			Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE
		End If


		mySwAddin.gettoltool.GetOptions.writesettings()
	End Sub

	''' <summary>
	''' The name of the first table that the page lists under the item text: the list shows a
	''' table's name up to its last dash, so "A-LIN" stands for "A-LIN-1.xml".
	''' </summary>
	Private Function tableName(ByVal itemtext As String) As String
		' The comparison ignores case, and the loop returns the first table whose name, cut at its
		' last dash, equals the item text; when no table matches, the result is an empty string.
		For Each tmpgeneraltol As DraveTra.GeneralToleranceTables.cGeneralTol In mySwAddin.gettoltool.getgeneraltoltables.GenTols
			If Left(tmpgeneraltol.TolName, tmpgeneraltol.TolName.LastIndexOf("-")).ToUpper = itemtext.ToUpper Then Return tmpgeneraltol.TolName
		Next
		Return ""
	End Function

	''' <summary>
	''' Finds the table whose name equals tolid, ignoring case, and refills the given class combobox
	''' with that table's classes; if no table matches, the combobox is left as it was.
	''' </summary>
	Private Function updateGetOptionsGenTolComboBVox(ByRef tolid As String, ByRef combobox As PropertyManagerPageCombobox) As Boolean
		'get tolerance table
		Dim rval As Boolean = False
		Dim i As Short
		For Each tmpgeneraltol As DraveTra.GeneralToleranceTables.cGeneralTol In mySwAddin.gettoltool.getgeneraltoltables.GenTols
			If tmpgeneraltol.TolName.ToUpper = tolid.ToUpper Then
				Dim generaltol As DraveTra.GeneralToleranceTables.cGeneralTol = tmpgeneraltol
				With generaltol
					Dim tolclasses As Collections.ArrayList = .TolClasses

					'===fill tolclass()
					' Please retain this functionality
					i = combobox.CurrentSelection()
					combobox.Clear()
					Dim tolclassesstring As String() = tolclasses.ToArray(GetType(System.String))
					combobox.AddItems(tolclassesstring)
					' Example: with index 3 selected and a new table of three classes, 3 is not
					' below 3, so the selection falls back to the first class; with five classes,
					' index 3 is kept.
					If i >= tolclassesstring.GetLength(0) Then
						combobox.CurrentSelection() = 0
					Else
						combobox.CurrentSelection() = i
					End If
				End With
				' Only the first matching table is used, even if later tables carry the same name.
				Exit For
			End If
		Next

		Return rval
	End Function

	''' <summary>
	''' Runs after the page has closed. All of its work happens only for part documents, and
	''' dimension values change only when OnClose accepted OK and set doRedisplayDimension.
	''' </summary>
	Sub AfterClose() Implements PropertyManagerPage2Handler9.AfterClose
		Debug.Indent()
		Dim swModel As ModelDoc2 = mySw.ActiveDoc
		Dim swSelMgr As SelectionMgr


		If swModel.GetType() = SolidWorks.Interop.swconst.swDocumentTypes_e.swDocPART Then
			Dim swConfMgr As ConfigurationManager
			swConfMgr = swModel.ConfigurationManager
			Dim ActiveConfigName As String
			ActiveConfigName = swConfMgr.ActiveConfiguration.Name
			' The flag is cleared before the work starts, so another AfterClose without a new OK
			' leaves the dimensions alone.
			If (doRedisplayDimension) Then
				doRedisplayDimension = False

				' flag if ToleranceDimType is applied to Active Configuration only
				Dim blnDimsAreMinOnly As Boolean
				Dim blnDimsAreMidOnly As Boolean
				Dim blnDimsAreMaxOnly As Boolean
				Dim blnDimsAreCustomOnly As Boolean
				blnDimsAreMinOnly = False
				blnDimsAreMidOnly = False
				blnDimsAreMaxOnly = False
				blnDimsAreCustomOnly = False

				' The single-type flags are raised only when the original configuration is not
				' shown and only the active configuration is processed. In that case exactly one
				' flag is picked by the priority Custom, Max, Mid, Min, whatever else is checked.
				If (Not mySwAddin.gettoltool.GetOptions.ShowOrgConf And mySwAddin.gettoltool.GetOptions.OptWhichConfiguration = PWToleranceAssistant. _
				   DraveTra.PWToleranceAssistant.Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE) Then

					If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeCustom) Then
						blnDimsAreCustomOnly = True
					Else
						If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMax) Then
							blnDimsAreMaxOnly = True
						Else
							If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMid) Then
								blnDimsAreMidOnly = True
							Else
								If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMin) Then
									blnDimsAreMinOnly = True
								End If
							End If
						End If
					End If
				End If
				' In active mode the list holds only the active configuration's name; otherwise it
				' holds every configuration name the model reports, processed in that order.
				Dim ConfigNames As Object = Nothing

				If mySwAddin.gettoltool.GetOptions.OptWhichConfiguration = PWToleranceAssistant. _
				   DraveTra.PWToleranceAssistant.Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE Then
					ConfigNames = New String() {ActiveConfigName}
				Else
					ConfigNames = swModel.GetConfigurationNames
				End If

				Dim J As Integer
				Dim UpperBound As Integer
				UpperBound = UBound(ConfigNames)
				' Each configuration is made the shown one before the tolerance calls for it are
				' made.
				For J = 0 To UpperBound
					Dim swConfiguration As Configuration
					swConfiguration = swModel.GetConfigurationByName(ConfigNames(J))
					swModel.ShowConfiguration2(ConfigNames(J))

					' A one-name list has UBound 0, so dimensions are collected again only when
					' several configurations are processed, which happens only in
					' all-configurations mode with more than one configuration.
					If UBound(ConfigNames) > 0 Then
						'part contains more then one config

						mySwAddin.gettoltool.CollectDimensions()
					End If


					' In all-configurations mode the ignore flags are cleared for each
					' configuration, so the flags OnClose set from the selection boxes stay in
					' force only in active mode.
					If Not (mySwAddin.gettoltool.GetOptions.OptWhichConfiguration = PWToleranceAssistant. _
						DraveTra.PWToleranceAssistant.Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE) Then


						'NOT CUSTOM triggers clear of ignore flag 
						mySwAddin.gettoltool.ClearAllIgnoreFlags()

					End If

					' set dims to tolerance value
					If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMin) Then
						' Each checked type gets its own call, and the second argument is False
						' only for the type picked as the single one above. Example: Min and Max
						' checked, active configuration only, ShowOrgConf off; blnDimsAreMaxOnly
						' is True, so the Min call passes True and the Max call passes False. In
						' all-configurations mode every call passes True.
						mySwAddin.gettoltool.SetDimensionToToleranceValues(PWToleranceAssistant. _
						 DraveTra.PWToleranceAssistant.Kernel.cTolTool.TOLERANCE_TYPE_VALUE.MIN, Not blnDimsAreMinOnly, 0)
					End If
					If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMid) Then
						mySwAddin.gettoltool.SetDimensionToToleranceValues(PWToleranceAssistant. _
						DraveTra.PWToleranceAssistant.Kernel.cTolTool.TOLERANCE_TYPE_VALUE.MID, Not blnDimsAreMidOnly, 0)
					End If
					If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeMax) Then
						mySwAddin.gettoltool.SetDimensionToToleranceValues(PWToleranceAssistant. _
						  DraveTra.PWToleranceAssistant.Kernel.cTolTool.TOLERANCE_TYPE_VALUE.MAX, Not blnDimsAreMaxOnly, 0)
					End If
					If (mySwAddin.gettoltool.GetOptions.ToleranceDimTypeCustom) Then
						mySwAddin.gettoltool.SetDimensionToToleranceValues(PWToleranceAssistant. _
						  DraveTra.PWToleranceAssistant.Kernel.cTolTool.TOLERANCE_TYPE_VALUE.CUSTOM, Not blnDimsAreCustomOnly, mySwAddin.gettoltool.GetOptions.ToleranceDimPercent)
					End If
				Next J

				' After stepping through the configurations, the one that was active when
				' AfterClose started is shown again.
				If mySwAddin.gettoltool.GetOptions.OptWhichConfiguration <> PWToleranceAssistant. _
				  DraveTra.PWToleranceAssistant.Kernel.cTolTool.WHICH_CONFIGURATION.ACTIVE Then
					swModel.ShowConfiguration2(ActiveConfigName)
				End If

				' reset userprefs
                mySw.SetUserPreferenceToggle(swUserPreferenceToggle_e.swHLRDimensionsMeasurableEdge, mySwAddin.oldEdgeSelectionInHLR)
                ' Both edge-selection preferences are put back from the values held on the add-in,
                ' but only on the path that changed dimension values.
                mySw.SetUserPreferenceToggle(swUserPreferenceToggle_e.swWireframeDimensionsMeasurableEdge, mySwAddin.oldEdgeSelectionInWireframe)

            End If

			' With the original configuration shown, ResetDimProperties runs on the document as it
			' stands. Otherwise it runs while the configuration that was active when AfterClose
			' started is shown, and afterwards the configuration active just before that call is
			' shown again.
			If (mySwAddin.gettoltool.GetOptions.ShowOrgConf = True) Then
                'reset selected features in other configurations to 0.0000 tolerance
                mySwAddin.ResetDimProperties(mySw.ActiveDoc)

            Else
				Dim activeconfig As String = swConfMgr.ActiveConfiguration.Name
				swModel.ShowConfiguration2(ActiveConfigName)
                mySwAddin.ResetDimProperties(mySw.ActiveDoc)
				swModel.ShowConfiguration2(activeconfig)

            End If
            ' The two annotation display toggles are restored for every part document, whether or
            ' not OK was pressed.
            mySw.ActiveDoc.Extension.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayAnnotations, swUserPreferenceOption_e.swDetailingNoOptionSpecified, mySwAddin.save_swDisplayAnnotations)
            mySw.ActiveDoc.Extension.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayFeatureDimensions, swUserPreferenceOption_e.swDetailingNoOptionSpecified, mySwAddin.save_swDisplayFeatureDimensions)

        End If


		' Cleared here as well, so a close on a non-part document cannot leave a pending flag for
		' the next close.
		doRedisplayDimension = False
	End Sub
	''' <summary>
	''' Keeps the tolerance-filter checkboxes consistent with each other, stores the auto-find
	''' choices in the options right away, and enables or disables the controls that depend on the
	''' general-tolerance and log-file checkboxes.
	''' </summary>
	Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) Implements _
	 PropertyManagerPage2Handler9.OnCheckboxCheck
		'------------------------------------
		'   change status of Selected auto=find checkbox-items
		'------------------------------------

		Static once As Boolean = False

		' The static flag blocks re-entry. If setting Checked below raises this event again, the
		' nested call returns at once, and the outer call releases the flag when it ends.
		If once = True Then
			Exit Sub
		Else
			once = True
		End If


		Select Case id
			' All and the three specific filters exclude each other: checking All clears the other
			' three, and checking any of them clears All. Unchecking changes nothing else, so all
			' four can end up unchecked.
			Case mySwAddin.userppage.checkboxAllID
				If status Then
					mySwAddin.userppage.checkboxISOTol.Checked = False
					mySwAddin.userppage.checkboxNumTol.Checked = False
					mySwAddin.userppage.checkboxNoneTol.Checked = False
				End If
				' The filter values come from the page, while the five auto-find values come from
				' the options already stored.
				mySwAddin.hideshowdim(mySwAddin.userppage.group1.Checked, mySwAddin.userppage.checkboxAll.Checked, mySwAddin.userppage.checkboxISOTol.Checked, _
				 mySwAddin.userppage.checkboxNumTol.Checked, mySwAddin.userppage.checkboxNoneTol.Checked, mySwAddin.gettoltool.GetOptions.AutoFindHoles, _
				 mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, _
				 mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)

			Case mySwAddin.userppage.checkboxISOTolID, mySwAddin.userppage.checkboxNumTolID, mySwAddin.userppage.checkboxNoneTolID
				If status Then
					mySwAddin.userppage.checkboxAll.Checked = False
				End If
				mySwAddin.hideshowdim(mySwAddin.userppage.group1.Checked, mySwAddin.userppage.checkboxAll.Checked, mySwAddin.userppage.checkboxISOTol.Checked, _
				 mySwAddin.userppage.checkboxNumTol.Checked, mySwAddin.userppage.checkboxNoneTol.Checked, mySwAddin.gettoltool.GetOptions.AutoFindHoles, _
				 mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, _
				 mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)

			' Each auto-find box writes its state into the options immediately and then passes all
			' five current auto-find values to selectdimensions, not only the one that changed.
			Case mySwAddin.userppage.autofindholesID
				If status Then
					mySwAddin.gettoltool.GetOptions.AutoFindHoles = True
				Else
					mySwAddin.gettoltool.GetOptions.AutoFindHoles = False
				End If

				mySwAddin.selectdimensions(mySwAddin.gettoltool.GetOptions.AutoFindHoles, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures _
				, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern _
				, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)


			Case mySwAddin.userppage.autofindangledimsrotationfeaturesID
				If status Then
					mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures = True
				Else
					mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures = False
				End If

				mySwAddin.selectdimensions(mySwAddin.gettoltool.GetOptions.AutoFindHoles, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures _
				, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern _
				, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)


			Case mySwAddin.userppage.autofindangledimscircularpatternID
				If status Then
					mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern = True
				Else
					mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern = False
				End If

				mySwAddin.selectdimensions(mySwAddin.gettoltool.GetOptions.AutoFindHoles, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures _
				, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern _
				, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)

			Case mySwAddin.userppage.autofindlineardistancedimspatternID
				If status Then
					mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern = True
				Else
					mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern = False
				End If

				mySwAddin.selectdimensions(mySwAddin.gettoltool.GetOptions.AutoFindHoles, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures _
				, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern _
				, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)

			Case mySwAddin.userppage.autofindlineardimfilletfeatureID
				If status Then
					mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature = True
				Else
					mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature = False
				End If

				mySwAddin.selectdimensions(mySwAddin.gettoltool.GetOptions.AutoFindHoles, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures _
				, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern _
				, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)

			' The nine general-tolerance labels and comboboxes follow the checkbox state;
			' OptUseGenTol itself is stored only later, by updateGetOptions.
			Case mySwAddin.userppage.pmpCheckUseGenTolID
				Dim status_ As Boolean = status

				CType(mySwAddin.userppage.pmpLabelGenTOLLIN, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpCBTolLin, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpCBTolLinClass, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpLabelGenTOLRADCHAMFER, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpCBTolRadChamfer, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpCBTolRadChamferClass, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpLabelGenTOLANGULAR, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpCBTolAngular, PropertyManagerPageControl).Enabled = status_
				CType(mySwAddin.userppage.pmpCBTolAngularClass, PropertyManagerPageControl).Enabled = status_


			' Checked means no log: WriteLog is set False and all four log-location controls are
			' disabled. Unchecked sets WriteLog True and enables them, then re-applies the rule
			' that exactly one of the two location options is checked and that the path box and
			' browse button are enabled only when a chosen folder is used.
			Case mySwAddin.userppage.NoLogFileID
				Dim groupControl As PropertyManagerPageControl

				If status Then
					'Nolog
					mySwAddin.gettoltool.GetOptions.WriteLog = False

					groupControl = CType(mySwAddin.userppage.LogfileFolder, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = False
					End If
					groupControl = CType(mySwAddin.userppage.LogFilePath, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = False
					End If
					groupControl = CType(mySwAddin.userppage.LogFilePathBrowse, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = False
					End If
					groupControl = CType(mySwAddin.userppage.LogfileinDocumentFolder, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = False
					End If

				Else
					'a logfile will be written
					mySwAddin.gettoltool.GetOptions.WriteLog = True

					groupControl = CType(mySwAddin.userppage.LogfileFolder, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = True
					End If
					groupControl = CType(mySwAddin.userppage.LogFilePath, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = True
					End If
					groupControl = CType(mySwAddin.userppage.LogFilePathBrowse, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = True
					End If
					groupControl = CType(mySwAddin.userppage.LogfileinDocumentFolder, _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = True
					End If

					If mySwAddin.userppage.LogfileinDocumentFolder.Checked = True Then
						'folder options are limited to LogfileinDocumentFolder
						groupControl = CType(mySwAddin.userppage.LogfileinDocumentFolder, _
						 PropertyManagerPageControl)
						If (groupControl IsNot Nothing) Then
							groupControl.Enabled = True
						End If

						mySwAddin.userppage.LogfileFolder.Checked = False
						groupControl = CType(mySwAddin.userppage.LogFilePath, _
						 PropertyManagerPageControl)
						If (groupControl IsNot Nothing) Then
							groupControl.Enabled = False
						End If
						groupControl = CType(mySwAddin.userppage.LogFilePathBrowse, _
						 PropertyManagerPageControl)
						If (groupControl IsNot Nothing) Then
							groupControl.Enabled = False
						End If
					Else
						'LogfileinDocumentFolder is not checked
						'so LogfileFolder is active

						mySwAddin.userppage.LogfileFolder.Checked = True

						groupControl = CType(mySwAddin.userppage.LogFilePath, _
						 PropertyManagerPageControl)
						If (groupControl IsNot Nothing) Then
							groupControl.Enabled = True
						End If
						groupControl = CType(mySwAddin.userppage.LogFilePathBrowse, _
						 PropertyManagerPageControl)
						If (groupControl IsNot Nothing) Then
							groupControl.Enabled = True
						End If
					End If

				End If

		End Select
		' Releases the guard; this is reached after every case, including ids the Select does not
		' list.
		once = False
	End Sub

	''' <summary>
	''' Acts on the close reason. OK checks the log folder and turns the selection boxes into ignore
	''' flags before storing the options; Cancel stores the options but asks for no dimension
	''' changes; any other reason changes neither.
	''' </summary>
	Sub OnClose(ByVal reason As Integer) Implements PropertyManagerPage2Handler9.OnClose
		' Close clicked,  Option changed , or ESC clicked

		Debug.Indent()

		Select Case reason
			Case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay
				' Ok was pressed

				If mySwAddin.gettoltool.GetOptions.WriteLog = True And Not mySwAddin.userppage.LogfileinDocumentFolder.Checked = True Then
					' A log written to a chosen folder needs that folder to exist. If it does not,
					' the user is warned and an error is raised out of this handler before any
					' flags or options change.
					If Not System.IO.Directory.Exists(mySwAddin.userppage.LogFilePath.Text) Then
						mySw.SendMsgToUser2(PageMessages.ERROR_LOGPATH_NOT_EXISTS,
						 swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
						Err.Raise(0)
						Exit Sub
					End If
				End If

				' The selection boxes are read only when just the active configuration is
				' processed; in all-configurations mode, AfterClose clears the ignore flags for
				' each configuration anyway.
				If mySwAddin.userppage.optActiveConfig.Checked Then
					'empty selections will be set as ignore 
					' get selected DimIgnore
					Dim swSelMgr As SelectionMgr
					swSelMgr = CType(CType(mySwAddin.SwApp.ActiveDoc,  _
					 SolidWorks.Interop.sldworks.ModelDoc2).SelectionManager,  _
					 SolidWorks.Interop.sldworks.SelectionMgr)
					' Select-all mode starts with no dimension ignored and flags each dimension in
					' the ignore box; custom mode starts with every dimension ignored and unflags
					' each dimension in the custom box.
					If mySwAddin.userppage.optSelectAll.Checked Then
						' all other Dimensions
						mySwAddin.gettoltool.ClearAllIgnoreFlags()
						Dim seldimsignorystrings As Object = _
						 mySwAddin.userppage.selectionIgnore.GetSelectedItems()

						Dim iCountIgnore As Integer

						iCountIgnore = mySwAddin.userppage.selectionIgnore.ItemCount
						Dim i As Integer
						' Items are read from the selection manager by a 1-based index with
						' selection mark 1, counting up to the ignore box's item count; an index
						' that returns nothing is skipped.
						For i = 1 To iCountIgnore
							Dim dimignore As DisplayDimension = swSelMgr.GetSelectedObject6(i, 1)
							If Not IsNothing(dimignore) Then
								mySwAddin.gettoltool.SetIgnoreFlag(dimignore)
							End If
						Next
						doRedisplayDimension = True

					Else
						' custom Selection
						mySwAddin.gettoltool.SetAllIgnoreFlags()
						Dim seldimsignorystrings As Object = _
						 mySwAddin.userppage.selectionCustom.GetSelectedItems()
						Dim iCount As Integer

						iCount = mySwAddin.userppage.selectionCustom.ItemCount
						' At this point every dimension is already flagged as ignored. With an
						' empty custom box the user is told, focus goes back to the custom box,
						' and an error is raised before the options are stored.
						If iCount > 0 Then
							'dont change if nothing was selected

							Dim i As Integer
							For i = 1 To iCount

								' Custom-box items are read with mark 2, while the ignore-box loop
								' above uses mark 1.
								Dim dimignore As DisplayDimension = swSelMgr.GetSelectedObject6(i, 2)
								If Not IsNothing(dimignore) Then
									mySwAddin.gettoltool.ClearIgnoreFlag(dimignore)
								End If
							Next
							doRedisplayDimension = True

						Else
                            mySw.SendMsgToUser2("No dimensions selected.",  _
                                swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)

                            mySwAddin.userppage.selectionCustom.SetSelectionFocus()
							Err.Raise(0) ' return with out clicking ok but with message
							Exit Sub
						End If
					End If

				Else
					' In all-configurations mode, OK always leads to new dimension values, with no
					' selection check.
					doRedisplayDimension = True
				End If
				' The options are stored only after the checks above pass, since each failing
				' check leaves the handler before this line.
				updateGetOptions()

			Case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel
				updateGetOptions()

				doRedisplayDimension = False

			Case Else
				' exit without changing options
				doRedisplayDimension = False


		End Select
	End Sub

    Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) Implements _
    PropertyManagerPage2Handler9.OnComboboxEditChanged

    End Sub

	Function OnActiveXControlCreated(ByVal id As Integer, ByVal status As Boolean) As Integer _
	 Implements PropertyManagerPage2Handler9.OnActiveXControlCreated
		' Returns -1 for every ActiveX control id.
		OnActiveXControlCreated = -1
	End Function

    ''' <summary>
    ''' For the pressed button, opens the header format dialog, the row format dialog or a folder
    ''' picker, and writes the result back to the page only when that dialog is confirmed.
    ''' </summary>
    Sub OnButtonPress(ByVal id As Integer) Implements PropertyManagerPage2Handler9.OnButtonPress
        '----------------------------------
        ' When button on the PMP is pressed
        '----------------------------------
        Dim rowWindow As New DialogRowFormat
        Dim headerWindow As New DialogHeaderFormat

        Select Case id

            Case mySwAddin.userppage.headerformatButtonID
                ' header
                headerWindow.headertext = mySwAddin.userppage.headertext.Text
                If headerWindow.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    mySwAddin.userppage.headertext.Text = headerWindow.headertext
                End If

            Case mySwAddin.userppage.rowformatButtonID
                ' row
                rowWindow.rowtext = mySwAddin.userppage.rowtext.Text
                If rowWindow.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    mySwAddin.userppage.rowtext.Text = rowWindow.rowtext
                End If

            Case mySwAddin.userppage.LogFilePathBrowseID
                ' logfilepath
                Dim folderselectdialog As New cDialog_FolderSelect
                folderselectdialog.Title = "Select log file folder"

				' An empty or non-existent path starts the picker in the user's Documents folder
				' instead.
				If (String.IsNullOrEmpty(mySwAddin.userppage.LogFilePath.Text)) Or (Not System.IO.Directory.Exists(mySwAddin.userppage.LogFilePath.Text)) Then
                    folderselectdialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                Else
                    folderselectdialog.InitialDirectory = mySwAddin.userppage.LogFilePath.Text
                End If

                ' The chosen folder is read from the picker's FileName property and replaces the
                ' path text.
                If folderselectdialog.ShowDialog() Then
                    mySwAddin.userppage.LogFilePath.Text = folderselectdialog.FileName
                End If

        End Select
    End Sub

	''' <summary>
	''' A table combobox stores the chosen table's full name in the options and refills its class
	''' combobox; a class combobox stores the index of the chosen class, not its text.
	''' </summary>
	Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements _
	 PropertyManagerPage2Handler9.OnComboboxSelectionChanged
		'------------------------------------
		'   changes in combobox elements
		'------------------------------------

		Select Case id
			'------------- GENERAL Tolerance, choose different Table/Class
			' Please retain this functionality
			Case mySwAddin.userppage.pmpCBTolLinID
				' The table ID is the name of the table listed under the combobox text.
				mySwAddin.gettoltool.GetOptions.OptGenTolLinear = tableName(mySwAddin.userppage.pmpCBTolLin.ItemText(mySwAddin.userppage.pmpCBTolLin.CurrentSelection))

				If Not updateGetOptionsGenTolComboBVox(mySwAddin.gettoltool.GetOptions.OptGenTolLinear, mySwAddin.userppage.pmpCBTolLinClass) Then
					' not found tolID in current table
				End If


			Case mySwAddin.userppage.pmpCBTolRadChamferID
				mySwAddin.gettoltool.GetOptions.OptGenTolRadChamfer = tableName(mySwAddin.userppage.pmpCBTolRadChamfer.ItemText(mySwAddin.userppage.pmpCBTolRadChamfer.CurrentSelection))

				If Not updateGetOptionsGenTolComboBVox(mySwAddin.gettoltool.GetOptions.OptGenTolRadChamfer, mySwAddin.userppage.pmpCBTolRadChamferClass) Then
					' not found tolID in current table
				End If

			Case mySwAddin.userppage.pmpCBTolAngularID
				mySwAddin.gettoltool.GetOptions.OptGenTolAngular = tableName(mySwAddin.userppage.pmpCBTolAngular.ItemText(mySwAddin.userppage.pmpCBTolAngular.CurrentSelection))

				If Not updateGetOptionsGenTolComboBVox(mySwAddin.gettoltool.GetOptions.OptGenTolAngular, mySwAddin.userppage.pmpCBTolAngularClass) Then
					' not found tolID in current table
				End If

			Case mySwAddin.userppage.pmpCBTolLinClassID

				' The stored class is a position in the list, so its meaning depends on the order
				' of the current table's classes.
				mySwAddin.gettoltool.GetOptions.OptGenTolLinClass = mySwAddin.userppage.pmpCBTolLinClass.CurrentSelection

			Case mySwAddin.userppage.pmpCBTolRadChamferClassID

				mySwAddin.gettoltool.GetOptions.OptGenTolRadChamferClass = mySwAddin.userppage.pmpCBTolRadChamferClass.CurrentSelection

			Case mySwAddin.userppage.pmpCBTolAngularClassID

				mySwAddin.gettoltool.GetOptions.OptGenTolAngClass = mySwAddin.userppage.pmpCBTolAngularClass.CurrentSelection

		End Select

    End Sub

	''' <summary>
	''' Only group1 is handled: its new state comes from the event argument, while the filter boxes
	''' are read from the page and the auto-find values from the stored options.
	''' </summary>
	Sub OnGroupCheck(ByVal id As Integer, ByVal Checked As Boolean) Implements _
	 PropertyManagerPage2Handler9.OnGroupCheck
		'-----------------------------------------------------------------
		'   Disable all Dimensionboxes
		'-----------------------------------------------------------------

		'disable all input to Dimension
		' not sure if requried because whole frame has been hidden already
		If id = mySwAddin.userppage.group1ID Then
			mySwAddin.hideshowdim(Checked, mySwAddin.userppage.checkboxAll.Checked, mySwAddin.userppage.checkboxISOTol.Checked, mySwAddin.userppage.checkboxNumTol.Checked, _
			 mySwAddin.userppage.checkboxNoneTol.Checked, mySwAddin.gettoltool.GetOptions.AutoFindHoles, mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsRotationFeatures, _
			 mySwAddin.gettoltool.GetOptions.AutoFindAngleDimsCircularPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDistanceDimsPattern, mySwAddin.gettoltool.GetOptions.AutoFindLinearDimFilletFeature)
		End If
	End Sub

	Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) Implements _
	 PropertyManagerPage2Handler9.OnGroupExpand
		' don't need because every group is logically concerned with every other group 

	End Sub

	Function OnHelp() As Boolean Implements PropertyManagerPage2Handler9.OnHelp
		'------------------------------------
		'   Shows the Help-File
		'------------------------------------
		mySwAddin.ShowHelp()
		' Returns True after showing the add-in's help.
		OnHelp = True
	End Function

	Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements _
	 PropertyManagerPage2Handler9.OnListboxSelectionChanged

	End Sub

	Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler9.OnNextPage
		OnNextPage = True
	End Function

	Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) Implements _
	 PropertyManagerPage2Handler9.OnNumberboxChanged

	End Sub

	''' <summary>
	''' Keeps the option buttons and the controls that depend on them in step with each other.
	''' </summary>
	Sub OnOptionCheck(ByVal id As Integer) Implements PropertyManagerPage2Handler9.OnOptionCheck
		'----------------------------------------
		'   Change selection from options, can´t change with formular
		'----------------------------------------

		Dim groupControl As PropertyManagerPageControl

		Select Case id
			Case mySwAddin.userppage.LogfileinDocumentFolderID,  _
			  mySwAddin.userppage.LogfileFolderID

				' The two log-location options are kept exclusive here, and the path box and
				' browse button are enabled only when the document folder is not used.
				If mySwAddin.userppage.LogfileinDocumentFolder.Checked = True Then
					' LogFilePath is disabled
					mySwAddin.userppage.LogfileFolder.Checked = False

					groupControl = CType(mySwAddin.userppage.LogFilePath,  _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = False
					End If
					groupControl = CType(mySwAddin.userppage.LogFilePathBrowse,  _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = False
					End If
				Else
					mySwAddin.userppage.LogfileFolder.Checked = True

					groupControl = CType(mySwAddin.userppage.LogFilePath,  _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = True
					End If
					groupControl = CType(mySwAddin.userppage.LogFilePathBrowse,  _
					 PropertyManagerPageControl)
					If (groupControl IsNot Nothing) Then
						groupControl.Enabled = True
					End If
				End If


			' Select-all mode expands group2, disables the custom box and focuses the ignore box,
			' which is the box OnClose reads in this mode; custom mode below does the reverse.
			Case mySwAddin.userppage.optSelectAllID
				' disable custom box / collab custom-box and only allow selection of Ignore-box

				mySwAddin.userppage.group2.Expanded = True

				Dim GetCtrl As PropertyManagerPageControl
				GetCtrl = CType(mySwAddin.userppage.selectionCustom,  _
				 PropertyManagerPageControl)
				GetCtrl.Enabled = False

				' Set focus to the box selectionIgnore
				mySwAddin.userppage.selectionIgnore.SetSelectionFocus()


			Case mySwAddin.userppage.optSelectCustomID
				' activate custom box
				mySwAddin.userppage.group2.Expanded = False

				Dim GetCtrl As PropertyManagerPageControl
				GetCtrl = CType(mySwAddin.userppage.selectionCustom,  _
				 PropertyManagerPageControl)
				GetCtrl.Enabled = True

				' Set focus to the box selectionCustom
				mySwAddin.userppage.selectionCustom.SetSelectionFocus()


			' The selection groups are visible only in active-configuration mode, the only mode in
			' which OnClose reads the selection boxes.
			Case mySwAddin.userppage.optActiveConfigID
				' set visibility of collab for custom selection Active Configuration only
				mySwAddin.userppage.group1b.Visible = True
				mySwAddin.userppage.group2.Visible = True

			Case mySwAddin.userppage.optAllConfigsID
				' set visibility of collab for custom selection All Configurations
				mySwAddin.userppage.group1b.Visible = False
				mySwAddin.userppage.group2.Visible = False

		End Select
	End Sub

	Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler9.OnPreviousPage
		'------------------------------------
		'   from second page back to first
		'------------------------------------
		OnPreviousPage = True
	End Function

	Sub OnSelectionboxCalloutCreated(ByVal id As Integer) Implements _
	 PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated
	End Sub

	Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) Implements _
	 PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed
	End Sub

	Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements _
	 PropertyManagerPage2Handler9.OnSelectionboxFocusChanged

		' Gives the ignore box its callout label when it has none yet; the event's id is not
		' checked, so a focus change on any selection box can trigger this.
		If mySwAddin.userppage.selectionIgnore.Callout Is Nothing Then
            mySwAddin.userppage.selectionIgnore.SetCalloutLabel("Ignored dimensions")
		End If
	End Sub

	Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) Implements _
	 PropertyManagerPage2Handler9.OnSelectionboxListChanged
		'--------------------------------
		'   check if selection is valid
		'   triggers addListener
		'   A selection box is an ActiveX control type.
		'   The page owner must implement the following events with the appropriate control ID:

		'   Add()
		'   Delete()
		'   Insert()
		'   DeleteAll()
		'   DropDown()
		'--------------------------------

	End Sub

	Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) Implements _
	 PropertyManagerPage2Handler9.OnTextboxChanged
	End Sub

	Sub AfterActivation() Implements PropertyManagerPage2Handler9.AfterActivation
		'--------------------------------
		'   tells you when a page is opened
		'--------------------------------
	End Sub

	''' <summary>
	''' With no body, every keystroke returns the default False.
	''' </summary>
	Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements _
	 PropertyManagerPage2Handler9.OnKeystroke
		'--------------------------------
		'   a key is pressed
		'--------------------------------
	End Function

	Sub OnPopupMenuItem(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnPopupMenuItem
		'--------------------------------
		'   popupmenuitem is clicked
		'--------------------------------
	End Sub

	Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements _
	 PropertyManagerPage2Handler9.OnPopupMenuItemUpdate
		'--------------------------------
		'   popupmenuitem is updated
		'--------------------------------
	End Sub

	Function OnPreview() As Boolean Implements PropertyManagerPage2Handler9.OnPreview

	End Function

	Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements _
	 PropertyManagerPage2Handler9.OnSliderPositionChanged
		' n/a
	End Sub

	Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements _
	 PropertyManagerPage2Handler9.OnSliderTrackingCompleted
		' n/a
	End Sub

	Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object,  _
	 ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements _
	 PropertyManagerPage2Handler9.OnSubmitSelection
		' Only dimension selections get new list text: the dimension's full name cut at its last
		' '@'. Example: in 'D1@Sketch1@Part1' the last '@' is at position 11, so Left keeps 10
		' characters, 'D1@Sketch1'. Every selection is accepted, whatever its type.
		If SelType = swSelectType_e.swSelDIMENSIONS Then
			Dim myDimension As Dimension = Selection.GetDimension()
			If Not (myDimension Is Nothing) Then
				Dim full_name As String = myDimension.FullName
				' remove all from '@'
				ItemText = Left(full_name, InStrRev(full_name, "@") - 1)
			End If
		End If
		OnSubmitSelection = True
	End Function

	Function OnTabClicked(ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler9.OnTabClicked

	End Function

	Sub OnUndo() Implements PropertyManagerPage2Handler9.OnUndo

	End Sub

	Sub OnWhatsNew() Implements PropertyManagerPage2Handler9.OnWhatsNew

	End Sub

	Function OnWindowFromHandleControlCreated(ByVal Id As Integer,  _
	 ByVal Status As Boolean) As Integer Implements _
	  PropertyManagerPage2Handler9.OnWindowFromHandleControlCreated

		' Returns 0 when the control was created and 1 when Status reports a failure.
		OnWindowFromHandleControlCreated = 0

		If Status = False Then
			OnWindowFromHandleControlCreated = 1
		End If
	End Function

	Sub OnGainedFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnGainedFocus
		' selectionbox gained focus
	End Sub

	Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer,  _
	 ByVal PosY As Integer) Implements PropertyManagerPage2Handler9.OnListboxRMBUp
		' n/a
	End Sub

	Sub OnLostFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler9.OnLostFocus
		' selectionbox has lost focus
	End Sub

	Sub OnNumberBoxTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements _
	 PropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted

	End Sub

	Sub OnRedo() Implements PropertyManagerPage2Handler9.OnRedo

	End Sub

End Class
