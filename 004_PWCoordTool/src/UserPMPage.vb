' Builds a SolidWorks PropertyManager page for a coordinate tool and opens it for the active
' document. Init must run first: it creates the page with a PMPageHandler for its events, then
' fills an "Object Info" group and an "Active Coordinate System" group. Show resets the shared
' state on xAddin.oCT and hands this page to it. It then reloads coordinate data, saves the
' document's display toggles before applying the stored settings, fills the coordinate-system
' combobox and opens the page. The Public controls and flags can be reached through the page
' reference that oCT keeps.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Public Class UserPMPage

#Region "Variables"
    Dim swApp As SldWorks
    Dim xAddin As SwAddin
    Dim pmHandler As PMPageHandler
    Dim pmPage As PropertyManagerPage2
    Public bIgnoreSelection As Boolean = False
    ''' <summary>
    ''' Show fills these two flags with the document's coordinate-system and reference-point display
    ''' toggles as they were before the stored settings overwrite them.
    ''' </summary>
    Public bCoordSysState As Boolean
    Public bRefPointState As Boolean

    Dim group2 As PropertyManagerPageGroup
    Public group3 As PropertyManagerPageGroup
    Public selection1 As PropertyManagerPageSelectionbox
    Public selection3 As PropertyManagerPageSelectionbox
    Public selection4 As PropertyManagerPageSelectionbox
    Public selection5 As PropertyManagerPageSelectionbox
    Public selection6 As PropertyManagerPageSelectionbox

    Public label3 As PropertyManagerPageLabel
    Dim label4 As PropertyManagerPageLabel
    Dim label5 As PropertyManagerPageLabel
    Dim label6 As PropertyManagerPageLabel
    Dim label7 As PropertyManagerPageLabel
    Dim label8 As PropertyManagerPageLabel
    Dim label9 As PropertyManagerPageLabel
    Public label10 As PropertyManagerPageLabel
    Public checkbox5 As PropertyManagerPageCheckbox
    Public checkbox6 As PropertyManagerPageCheckbox
    Dim obtn_Create As PropertyManagerPageButton
    Dim obtn_Edit As PropertyManagerPageButton

    Public button4 As PropertyManagerPageBitmapButton
    Public button5 As PropertyManagerPageBitmapButton
    Public cb_coordsys As PropertyManagerPageCombobox

#Region "Control IDs"
    ''' <summary>
    ''' IDs passed to AddGroupBox and AddControl. Controls on one page need distinct IDs, because
    ''' the page handler's events report a control by its ID.
    ''' </summary>
    Dim group2ID As Integer = 0
    Dim controlID1 As Integer = 1
    Dim selection1ID As Integer = 2
    Dim controlID6 As Integer = 6
    Dim group3ID As Integer = 7
    Dim label3ID As Integer = 10
    Dim controlID12 As Integer = 12
    Dim controlID13 As Integer = 13
    Dim controlID14 As Integer = 14
    Dim controlID15 As Integer = 15
    Dim controlID16 As Integer = 16
    Dim controlID17 As Integer = 17
    Dim controlID18 As Integer = 18
    Dim controlID19 As Integer = 19
    Dim controlID20 As Integer = 20
    Dim controlID21 As Integer = 21
    Dim controlID25 As Integer = 25
    Dim controlID27 As Integer = 27
    Dim label9ID As Integer = 28
    Dim label10ID As Integer = 30
    Dim checkbox5ID As Integer = 32
    Dim checkbox6ID As Integer = 33
    Dim controlID37 As Integer = 37
    Dim button4ID As Integer = 38
    Dim button5ID As Integer = 39
    Dim cbCoordSysID As Integer = 40
#End Region
#End Region

#Region "eventHandler"
    ''' <summary>
    ''' The order matters: swApp and xAddin must be set before CreatePage, which passes them to the
    ''' handler and asks xAddin about beta status. CreatePage must also run before AddControls,
    ''' which adds groups to pmPage.
    ''' </summary>
    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        swApp = sw
        xAddin = addin
        Me.CreatePage()
        Me.AddControls()
    End Sub

    ''' <summary>
    ''' Does nothing when the addin has no oCT object.
    ''' </summary>
    Public Sub Show()
        If xAddin.oCT IsNot Nothing Then

            ' Clears the coordinate collection and origin so data from an earlier session does not
            ' carry into this one.
            xAddin.oCT.ctPPage = Me
            xAddin.oCT.coordCol.Clear()
            xAddin.oCT.COrigin = Nothing

            ' The oCT indexer, given the model document, yields a path string. If no file exists
            ' at that path, as for a document not yet saved, the temporary path string is used
            ' instead.
            If IO.File.Exists(xAddin.oCT(xAddin.oCT.ctModelDoc)) Then
                xAddin.oCT.RefreshCoordData(xAddin.oCT(xAddin.oCT.ctModelDoc))
            Else
                xAddin.oCT.RefreshCoordData(xAddin.oCT.ctPathstringTemp)
            End If

            ' Closes any instance of the page still open, as a cancel, and releases any blocking
            ' left on the document before new state is applied.
            pmPage.Close(False)
            xAddin.oCT.ctModelDoc.ResetBlockingState()

            ' These reads must come before the SetUserPreferenceToggle calls below; otherwise the
            ' saved state would just equal the settings.
            bCoordSysState = xAddin.oCT.ctModelDoc.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems)
            bRefPointState = xAddin.oCT.ctModelDoc.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints)

            ' Blocks model changes while the page is up, then shows or hides coordinate systems
            ' and reference points per the tool's settings.
            xAddin.oCT.ctModelDoc.SetBlockingState(swUserBlockingState_e.swModifyBlock)
            xAddin.oCT.ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems, xAddin.oCT.Settings.bDisplayCoordSystems)
            xAddin.oCT.ctModelDoc.SetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints, xAddin.oCT.Settings.bDisplayRefPoints)

            ' Parts, assemblies and drawings make the coordinate-system group visible; any other
            ' document type leaves it as it was created.
            Select Case xAddin.oCT.ctModelDoc.GetType
                Case swDocumentTypes_e.swDocPART
                    group3.Visible = True
                Case swDocumentTypes_e.swDocASSEMBLY
                    group3.Visible = True
                Case swDocumentTypes_e.swDocDRAWING
                    group3.Visible = True
            End Select
            ' Fills cb_coordsys from the document, then clears the current selection and the
            ' object dictionary so the selection box starts empty.
            xAddin.oCT.ReadCoordinateSystems(cb_coordsys)
            xAddin.oCT.ctModelDoc.ClearSelection2(True)

            xAddin.oCT.dictObjCol.Clear()

            ' Sets the checkable buttons to match the display toggles just applied.
            button4.Checked = xAddin.oCT.Settings.bDisplayCoordSystems
            button5.Checked = xAddin.oCT.Settings.bDisplayRefPoints

            ' Replaces the default filter set in AddControls with the filter types stored in the
            ' settings. The integer array is passed as Object because the filter is taken as a
            ' variant.
            Dim selTyped As New OptionsPMPage.CSelectTypeFilter(xAddin.oCT.Settings.sSelectionFilter)

            selection1.SetSelectionFilters(CType(selTyped.ToIntArray, Object))

            pmPage.Show()

            ' SetPMPValues runs only after pmPage.Show, and collection refresh is re-enabled last.
            xAddin.oCT.SetPMPValues()
            xAddin.oCT.bSkipColRefresh = False

        End If
    End Sub

    ''' <summary>
    ''' Opens the help file with the program the system associates with its type. If the file is
    ''' missing, the path is reported in a SolidWorks message instead.
    ''' </summary>
    Public Sub openHelp()
        Dim sHelpFile As String = xAddin.sHelpFile
        If IO.File.Exists(sHelpFile) Then
            System.Diagnostics.Process.Start(sHelpFile)
        Else
            swApp.SendMsgToUser("Error: The PDF Helpfile could not be foundunder " & sHelpFile)
        End If
    End Sub


    Sub CreatePage()
        pmHandler = New PMPageHandler
        pmHandler.Init(swApp, xAddin)
        Dim options As Integer
        Dim InstallSuffix As Boolean = False
        Dim BetaVersionSuffix As String = ""
        If xAddin.IsBetaVersion(InstallSuffix) Then
            BetaVersionSuffix = " - beta"
        End If

        ' Combines the OK and Cancel flags with Or so the page shows both buttons.
        options = CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton) Or CInt(swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton)
        pmPage = CType(swApp.CreatePropertyManagerPage("Coordinate Tool " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & BetaVersionSuffix, options, pmHandler, 0), PropertyManagerPage2)
    End Sub

    ''' <summary>
    ''' Each control is added in the same steps: set the control type, the left alignment and the
    ''' option bits, call AddControl on its group, then cast the result to the specific control
    ''' interface. The button images are written from embedded resources to files because
    ''' SetBitmapsByName2 takes file names.
    ''' </summary>
    Sub AddControls()
        Dim controlType As Integer
        Dim swControlAlign As Integer ' values from swPropertyManagerPageControlLeftAlign_e
        Dim options As Integer

        Dim Bmp As New SolidWorksTools.File.BitmapHandler
        Dim Bmp2 As New SolidWorksTools.File.BitmapHandler

        Dim ButtonBmpDisplay, ButtonBmpRefer As String
        ButtonBmpDisplay = Bmp.CreateFileFromResourceBitmap("PWCoordTool.TSBDisplayOptions.bmp", System.Reflection.Assembly.GetAssembly(Me.GetType))
        ButtonBmpRefer = Bmp2.CreateFileFromResourceBitmap("PWCoordTool.Reference.png", System.Reflection.Assembly.GetAssembly(Me.GetType))

#Region " Coordinate attributes"

        ' group2 gets the Visible and Expanded bits, while group3 gets only Visible, so it is not
        ' opened out when created.
        options = CInt(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible) Or CInt(swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded)
        group2 = pmPage.AddGroupBox(group2ID, "Object Info", options)

        options = CInt(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible)
        group3 = pmPage.AddGroupBox(group3ID, "Active Coordinate System", options)

#Region " coordinates & submitting"

        '----------------------------------------
        'CONTROL GROUP - Document dependent coordinate (selection)
        '----------------------------------------

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Enabled)
        label3 = CType(group2.AddControl(label3ID, CShort(controlType), "Coordinates of selection", CShort(swControlAlign), options, "Attribute info"), PropertyManagerPageLabel)


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Selectionbox)
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible) Or CInt(swAddControlOptions_e.swControlOptions_Enabled)
        selection1 = CType(group2.AddControl(selection1ID, CShort(controlType), "Selection", CShort(swControlAlign), options, "Selected entities"), PropertyManagerPageSelectionbox)

        ' The following setup runs only if the selection box was created. The default filter
        ' admits seven entity kinds: vertices, edges, sketch and datum points, external sketch
        ' segments and sketches. Show later replaces it with the filter from the settings.
        If Not selection1 Is Nothing Then
            Dim selObjects(6) As Integer
            selObjects(0) = CInt(swSelectType_e.swSelVERTICES)
            selObjects(1) = CInt(swSelectType_e.swSelEDGES)
            selObjects(2) = CInt(swSelectType_e.swSelEXTSKETCHPOINTS)
            selObjects(3) = CInt(swSelectType_e.swSelSKETCHPOINTS)
            selObjects(4) = CInt(swSelectType_e.swSelDATUMPOINTS)
            selObjects(5) = CInt(swSelectType_e.swSelEXTSKETCHSEGS)
            selObjects(6) = CInt(swSelectType_e.swSelSKETCHES)
            selection1.Height = 100
            selection1.SetSelectionFilters(selObjects)
            ' Lets the box hold several entities at once and lets an entity also appear in other
            ' selection boxes.
            selection1.SingleEntityOnly = False
            selection1.AllowSelectInMultipleBoxes = True
            selection1.Mark = 16
            selection1.Style = 4
        End If

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox) 'check box button
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Enabled)
        checkbox5 = CType(group2.AddControl(checkbox5ID, CShort(controlType), "Clear list (user setting)", CShort(swControlAlign), options, "Clear the list (user setting)"), PropertyManagerPageCheckbox)

        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Checkbox) 'check box button
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Enabled)
        checkbox6 = CType(group2.AddControl(checkbox6ID, CShort(controlType), "Replace on paste (document setting)", CShort(swControlAlign), options, "Replace values on paste (document setting)"), PropertyManagerPageCheckbox)


        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Enabled)
        label10 = CType(group2.AddControl(label10ID, CShort(controlType), "Coordinate system hint", CShort(swControlAlign), options, "Coordinate system hint"), PropertyManagerPageLabel)

#Region "buttons"

        ' A checkable bitmap button whose checked state Show sets from the coordinate-system
        ' display setting. Style is assigned through late binding on the object.
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton) 'cmd Display
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible) Or CInt(swAddControlOptions_e.swControlOptions_Enabled)
        button4 = CType(group2.AddControl(button4ID, CShort(controlType), "Display coordinate systems", CShort(swControlAlign), options, "Display coordinate systems"), PropertyManagerPageBitmapButton)
        If Not button4 Is Nothing Then
            CObj(button4).Style = 220
            button4.SetBitmapsByName2(ButtonBmpRefer, "")
        End If
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton) 'cmd Display
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible) Or CInt(swAddControlOptions_e.swControlOptions_Enabled)
        ' Second checkable button, tied in Show to the reference-point display setting. It uses
        ' the display-options image, while button4 uses the reference image.
        button5 = CType(group2.AddControl(button5ID, CShort(controlType), "Display reference points", CShort(swControlAlign), options, "Display reference points"), PropertyManagerPageBitmapButton)
        If Not button5 Is Nothing Then
            CObj(button5).Style = 220
            button5.SetBitmapsByName2(ButtonBmpDisplay, "")
        End If

#End Region
#End Region

#Region " active coordinate system"
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Label)
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible) Or CInt(swAddControlOptions_e.swControlOptions_Enabled)
        label9 = CType(group3.AddControl(label9ID, CShort(controlType), "Active coordinate system", CShort(swControlAlign), options, ""), PropertyManagerPageLabel)

        ' Added empty here. Show fills it each time the page opens, by passing it to
        ' ReadCoordinateSystems.
        controlType = CInt(swPropertyManagerPageControlType_e.swControlType_Combobox)
        swControlAlign = CInt(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge)
        options = CInt(swAddControlOptions_e.swControlOptions_Visible) Or CInt(swAddControlOptions_e.swControlOptions_Enabled)
        cb_coordsys = CType(group3.AddControl(cbCoordSysID, CShort(controlType), "Coordinate system", CShort(swControlAlign), options, ""), PropertyManagerPageCombobox)

#End Region

#End Region


    End Sub

#End Region

End Class
