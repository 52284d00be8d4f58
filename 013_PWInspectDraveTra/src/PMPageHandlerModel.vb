' Connects a SolidWorks PropertyManager options page to the add-in's options model. Each control
' event reads the page's controls through swaddin1.getppageModel and writes the matching values
' into swaddin1.pruefsym.GetOptionsModel at once, so the model follows the page while it is open.
' Checkbox events also enable or disable the controls that depend on each checkbox. Buttons open
' file, folder and format dialogs, and their results go to both the option and its text box. On
' close, OK checks the chosen files and folder, copies the remaining text boxes and writes the
' settings, while Cancel reloads the stored settings and drops the live edits.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swcommands
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swdocumentmgr
Imports SolidWorksTools
Imports PWInspect.DraveTra.My.Resources
Imports PWInspect.DraveTra.GeneralToleranceTables
Imports DraveTraLibrary
Imports PWInspect.DraveTra.PWInspect.Kernel
Imports PWInspect.DraveTra.PWInspect

Namespace PWInspect

''' <summary>
''' Implements every PropertyManagerPage2Handler9 callback, but only the checkbox, option, combo
''' box, text box, button, help and close callbacks do any work. Init must run before SolidWorks
''' raises any event, because every handler goes through swaddin1.
''' </summary>
Public Class PMPageHandlerModel
Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9
    ''' <summary>
    ''' Used only in OnClose, to show the warning message boxes.
    ''' </summary>
    Private iSwApp As SolidWorks.Interop.sldworks.SldWorks
    ''' <summary>
    ''' Gives access to both the page controls (getppageModel) and the options model
    ''' (pruefsym.GetOptionsModel); the handlers keep no option state of their own.
    ''' </summary>
    Private swaddin1 As SwAddin

    Public Sub New()
        MyBase.New()
       
    End Sub
   
   
   
    ''' <summary>
    ''' Stores the application and add-in references that the callbacks use later. Nothing here
    ''' checks them, so a Nothing addin only fails later, at the first event that uses it.
    ''' </summary>
    Function Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks,ByVal addin as swaddin) As Integer
        iSwApp = sw
        swaddin1 = addin
    End Function
   
   
    ''' <summary>
    ''' Runs once the page has fully closed, after OnClose has already saved or reverted the
    ''' options.
    ''' </summary>
    Sub AfterClose() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.AfterClose
        Debug.Indent()
        Debug.WriteLine("PMPage method call: OnAfterClose")
        'Reset the flag that should allow activating this page
        swaddin1.bActivePageOptions = False
    End Sub
   
    ''' <summary>
    ''' Ignores id and status and re-reads every checkbox on the page, so any checkbox click brings
    ''' the whole options model and every dependent control's enabled state up to date. The same
    ''' routine can therefore be called after the page is filled to set up the initial enabled
    ''' states.
    ''' </summary>
    Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnCheckboxCheck
        Debug.WriteLine("PMPage method call: OnCheckboxCheck")
        ' Fetched once per event; the assignments below change this model directly and are only
        ' persisted by OnClose on OK.
        Dim opt As COptionsModel = swaddin1.pruefsym.GetOptionsModel
        With swaddin1.getppageModel
            opt.OptInspectionOnly = .pmpCheckInspection.Checked
            opt.OptIgnoreDrivenNotes = .pmpCheckIgnoreDrivenNotes.Checked
            ' For each feature checkbox, its checked state becomes the option value and also the
            ' Enabled state of that feature's format text box and edit button.
            Dim bChecked As Boolean = .pmpCheckBem.Checked
            opt.OptDim = bChecked
            CType(.pmpTextBoxDimFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonBemFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            ' The inspection-only checkbox follows the dimension checkbox, not a checkbox of its
            ' own, so it is greyed out whenever dimensions are off.
            CType(.pmpCheckInspection, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckGTOL.Checked
            opt.OptGTOL = bChecked
            CType(.pmpTextBoxGTOLFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonGTOLFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckText.Checked
            opt.OptText = bChecked
            CType(.pmpTextBoxTextFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonTextFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            ' The ignore-driven-notes checkbox depends on the text checkbox, so it is disabled
            ' when text annotations are off, even though its option value was read above.
            CType(.pmpCheckIgnoreDrivenNotes, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckFinish.Checked
            opt.OptSurfaceFinish = bChecked
            CType(.pmpTextBoxFinishFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonFinishFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckDatum.Checked
            opt.OptDatum = bChecked
            CType(.pmpTextBoxDatumFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonDatumFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckDatumTarget.Checked
            opt.OptDatumTarget = bChecked
            CType(.pmpTextBoxDatumTargetFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonDatumTargetFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckWeld.Checked
            opt.OptWeld = bChecked
            CType(.pmpTextBoxWeldFormat, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpBButtonWeldFormatEdit, PropertyManagerPageControl).Enabled = bChecked
            ' Turning off general tolerances disables all six tolerance table and class combo
            ' boxes but keeps their stored selections.
            bChecked = .pmpCheckUseGenTol.Checked
            opt.OptUseGenTol = bChecked
            CType(.pmpCBTolLin, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpCBTolLinClass, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpCBTolRadChamfer, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpCBTolRadChamferClass, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpCBTolAngular, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpCBTolAngularClass, PropertyManagerPageControl).Enabled = bChecked
            ' The Excel, Word and Q-DAS checkboxes each switch both the template or mapping path
            ' controls and the export filename template controls.
            bChecked = .pmpCheckUseXLS.Checked
            opt.OptUseXLS = bChecked
            CType(.pmpTextBoxPathXLS, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpButtonPathXLStemplate, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpTextBoxExcelExportFilenameTemplate, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpButtonExcelExportFilenameTemplate, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckUseWord.Checked
            opt.OptUseWord = bChecked
            CType(.pmpTextBoxPathWord, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpButtonPathWordtemplate, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpTextBoxWordExportFilenameTemplate, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpButtonWordExportFilenameTemplate, PropertyManagerPageControl).Enabled = bChecked
            bChecked = .pmpCheckQDASExport.Checked
            opt.OptQDASExport = bChecked
            CType(.pmpTextBoxQDASMapFile, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpButtonQDASMapFile, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpTextBoxQDASExportFilenameTemplate, PropertyManagerPageControl).Enabled = bChecked
            CType(.pmpButtonQDASExportFilenameTemplate, PropertyManagerPageControl).Enabled = bChecked
            ' This option has no dependent controls, so only the model is updated.
            opt.OptMaxExcelWordWindow = .pmpCheckMaxExcelWordWindow.Checked
            opt.OptUseDocumentOutputFolder = .pmpCheckUseDocumentOutputFolder.Checked
            ' The output folder controls are enabled in reverse: they are disabled when the
            ' document's own folder is used, because a custom folder is then not needed.
            .pmpLabelOutputFolder.Enabled = Not opt.OptUseDocumentOutputFolder
            .pmpTextOutputFolder.Enabled = Not opt.OptUseDocumentOutputFolder
            .pmpButtonOutputFolder.Enabled = Not opt.OptUseDocumentOutputFolder
        End With
    End Sub
   

    ''' <summary>
    ''' Makes the six balloon shape buttons act as one radio group. The first pass unchecks every
    ''' button except the pressed one. The second pass sets the balloon type and checks the pressed
    ''' button. If id matches none of the six, all six end up unchecked and OptBalloonType stays as
    ''' it was.
    ''' </summary>
    Public Sub UncheckFormButtons(ByVal id_pressed_button As Integer)
        With swaddin1.getppageModel
            ' The balloon type goes straight into the options model, like every other page
            ' setting.
            Dim opt As COptionsModel = swaddin1.pruefsym.GetOptionsModel
            If .pmpBButtonPSForm1ID <> id_pressed_button Then
                .pmpBButtonPSForm1.Checked = False
            End If
            If .pmpBButtonPSForm2ID <> id_pressed_button Then
                .pmpBButtonPSForm2.Checked = False
            End If
            If .pmpBButtonPSForm3ID <> id_pressed_button Then
                .pmpBButtonPSForm3.Checked = False
            End If
            If .pmpBButtonPSForm4ID <> id_pressed_button Then
                .pmpBButtonPSForm4.Checked = False
            End If
            If .pmpBButtonPSForm5ID <> id_pressed_button Then
                .pmpBButtonPSForm5.Checked = False
            End If
            If .pmpBButtonPSForm6ID <> id_pressed_button Then
                .pmpBButtonPSForm6.Checked = False
            End If

            ' The pressed button is forced to Checked, whatever state the press left it in, so
            ' pressing the current shape again keeps it selected rather than leaving no shape
            ' chosen.
            If .pmpBButtonPSForm1ID = id_pressed_button Then
                opt.OptBalloonType = BALLOONTYPE.DEFAULT
                If .pmpBButtonPSForm1.Checked <> True Then
                    .pmpBButtonPSForm1.Checked = True
                End If
            End If
            If .pmpBButtonPSForm2ID = id_pressed_button Then
                opt.OptBalloonType = BALLOONTYPE.CIRCLE
                If .pmpBButtonPSForm2.Checked <> True Then
                    .pmpBButtonPSForm2.Checked = True
                End If
            End If
            If .pmpBButtonPSForm3ID = id_pressed_button Then
                opt.OptBalloonType = BALLOONTYPE.TRIANGLE
                If .pmpBButtonPSForm3.Checked <> True Then
                    .pmpBButtonPSForm3.Checked = True
                End If
            End If
            If .pmpBButtonPSForm4ID = id_pressed_button Then
                opt.OptBalloonType = BALLOONTYPE.HEXAGON
                If .pmpBButtonPSForm4.Checked <> True Then
                    .pmpBButtonPSForm4.Checked = True
                End If
            End If
            If .pmpBButtonPSForm5ID = id_pressed_button Then
                opt.OptBalloonType = BALLOONTYPE.DIAMOND
                If .pmpBButtonPSForm5.Checked <> True Then
                    .pmpBButtonPSForm5.Checked = True
                End If
            End If
            If .pmpBButtonPSForm6ID = id_pressed_button Then
                opt.OptBalloonType = BALLOONTYPE.USER
                If .pmpBButtonPSForm6.Checked <> True Then
                    .pmpBButtonPSForm6.Checked = True
                End If
            End If
        End With
    End Sub

    'sets the tolerance class combo box if in sGenTol the selected general tolerance table has changed
    'returns true if the content for the toleranceclass combobox has changed
    'else returns false 
    Function SetCBClass(ByRef sGenTolName As String, ByRef pmpCB As PropertyManagerPageCombobox) As Boolean
        ' Nothing here sets the result to True, so this method always returns False; callers
        ' should not depend on its result.
        SetCBClass = False
        Dim i As Short
        Dim actGenTol As CGeneralTol
        ' The list of general tolerance tables comes from the kernel's model; each entry is a
        ' CGeneralTol with a TolName and a TolClasses list.
        Dim gentols As ArrayList = swaddin1.pruefsym.GetGeneralTolTablesModel.GenTols
        actGenTol = Nothing
        ' The combo entry is matched with the table name cut at its last separator, without
        ' regard to case, and the first match wins; sGenTolName then gets the full table name.
        ' With no match, the class combo box is left exactly as it was.
        For Each tGenTol As CGeneralTol In gentols
            ' For example, if TolName has its last separator at index 7, Left keeps characters 0
            ' to 6, and these are compared in upper case with the upper-cased combo text.
            If Left(tGenTol.TolName, tGenTol.TolName.LastIndexOf(DraveTraVariable.HYPEN)).toupper = sGenTolName.toupper Then
                actGenTol = tGenTol
                ' sGenTolName is ByRef, so callers passing an option property receive the full
                ' table name, separator suffix included, rather than the shortened combo text.
                sGenTolName = tGenTol.TolName
                Exit For
            End If
        Next
        If actGenTol IsNot Nothing Then
            Dim classes As ArrayList = actGenTol.TolClasses
            ' Save the old class index before Clear so the same class position can be kept after
            ' the list is refilled.
            i = pmpCB.CurrentSelection
            pmpCB.Clear()
            ' The class list is copied into a String array, so every entry of TolClasses must be a
            ' String for the ToArray call to succeed.
            Dim str() As String = classes.ToArray(GetType(String))
            pmpCB.AddItems(str)
            ' If the new table has fewer classes, the selection falls back to the first class. For
            ' example, old index 3 with two classes gives 0, while old index 1 with four classes
            ' stays 1.
            If i >= str.GetLength(0) Then
                pmpCB.CurrentSelection = 0
            Else
                pmpCB.CurrentSelection = i
            End If
        End If
    End Function
    
    ''' <summary>
    ''' Table changes store the table name, refill the matching class box and store its index. Class
    ''' changes store only the index.
    ''' </summary>
    Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnComboboxSelectionChanged
        ' SolidWorks passes the changed control's id; the item argument is not used, and each
        ' branch reads CurrentSelection from the control instead.
        Dim opt As COptionsModel = swaddin1.pruefsym.GetOptionsModel
        With swaddin1.getppageModel
            Dim bOK As Boolean = True
            If id = .pmpCBTolLinID Then
                ' SetCBClass looks the table up by the combo entry and stores its full name.
                ' Changing the table refills the class box next to it.
                opt.OptGenTolLinear = .pmpCBTolLin.item(.pmpCBTolLin.CurrentSelection)
                bOK = SetCBClass(opt.OptGenTolLinear, .pmpCBTolLinClass)
                ' The class index is read after SetCBClass, so it is the index that may have been
                ' reset to 0, not the one from before the table changed.
                opt.OptGenTolLinClass = .pmpCBTolLinClass.CurrentSelection
            ElseIf id = .pmpCBTolRadChamferID Then
                opt.OptGenTolRadChamfer = .pmpCBTolRadChamfer.item(.pmpCBTolRadChamfer.CurrentSelection)
                bOK = SetCBClass(opt.OptGenTolRadChamfer, .pmpCBTolRadChamferClass)
                opt.OptGenTolRadChamferClass = .pmpCBTolRadChamferClass.CurrentSelection
            ElseIf id = .pmpCBTolAngularID Then
                opt.OptGenTolAngular = .pmpCBTolAngular.item(.pmpCBTolAngular.CurrentSelection)
                bOK = SetCBClass(opt.OptGenTolAngular, .pmpCBTolAngularClass)
                opt.OptGenTolAngClass = .pmpCBTolAngularClass.CurrentSelection
            ElseIf id = .pmpCBTolLinClassID Then
                ' Only the index is stored, not the class text, so it is read back against
                ' whichever table is selected for that kind.
                opt.OptGenTolLinClass = .pmpCBTolLinClass.CurrentSelection
            ElseIf id = .pmpCBTolRadChamferClassID Then
                opt.OptGenTolRadChamferClass = .pmpCBTolRadChamferClass.CurrentSelection
            ElseIf id = .pmpCBTolAngularClassID Then
                opt.OptGenTolAngClass = .pmpCBTolAngularClass.CurrentSelection
            End If
        End With
    End Sub
    
    ''' <summary>
    ''' Group check and expand events need no handling here; the group state is not part of the
    ''' options model.
    ''' </summary>
    Sub OnGroupCheck(ByVal id As Integer, ByVal status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnGroupCheck
        
    End Sub
   
    Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnGroupExpand
        
    End Sub
   
    ''' <summary>
    ''' Opens the add-in's help and returns True, telling SolidWorks that the request has been
    ''' handled.
    ''' </summary>
    Function OnHelp() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnHelp
        swaddin1.showhelp
        OnHelp = True
    End Function
   
    ''' <summary>
    ''' The page has no list boxes, number boxes or selection boxes whose events change options, so
    ''' these handlers are left empty.
    ''' </summary>
    Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnListboxSelectionChanged
       
    End Sub
   
    ''' <summary>
    ''' The page has a single step, so next and previous simply return True without changing
    ''' anything.
    ''' </summary>
    Function OnNextPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnNextPage
        OnNextPage = True
    End Function
   
    Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnNumberboxChanged
        
    End Sub
   
    ''' <summary>
    ''' Like OnCheckboxCheck, this ignores id and reads both sort option buttons, so a click on any
    ''' option button updates both settings.
    ''' </summary>
    Sub OnOptionCheck(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnOptionCheck
        Debug.WriteLine("PMPage method call: OnOptionCheck")
        ' The option buttons only set model values; none of them enables or disables other
        ' controls.
        Dim opt As COptionsModel = swaddin1.pruefsym.GetOptionsModel
        With swaddin1.getppageModel
            opt.OptRowSortAscending = .pmpOptRowSortAscending.Checked
            opt.OptRowSortByPOSCol = .pmpOptRowSortByPOSCol.Checked
        End With
    End Sub
   
    ''' <summary>
    ''' Returns True with no other action, the same as OnNextPage.
    ''' </summary>
    Function OnPreviousPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPreviousPage
        OnPreviousPage = True
    End Function
   
    ''' <summary>
    ''' Selection box callouts are not used by this page, so their create, destroy, focus and list
    ''' events do nothing.
    ''' </summary>
    Sub OnSelectionboxCalloutCreated(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated
       
    End Sub
   
    Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed
       
    End Sub
   
    Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxFocusChanged
        
    End Sub
   
    Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxListChanged
        
    End Sub
   
    ''' <summary>
    ''' Copies the text into the option for each matched id as the user types. The text is read from
    ''' the control, not from the text argument. An id that matches no branch changes nothing here;
    ''' the path, template and filename fields are copied again by OnClose on OK.
    ''' </summary>
    Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnTextboxChanged
        ' The model is changed at once, so a later Cancel needs OnClose's readsettings to undo
        ' these edits.
        Dim opt As COptionsModel = swaddin1.pruefsym.GetOptionsModel
        With swaddin1.getppageModel
            If id = .pmpButtonPathXLStemplateID Then
                opt.OptXLSTemplate = .pmpTextBoxPathXLS.Text
            ElseIf id = .pmpButtonPathWordtemplateID Then
                opt.OptWordTemplate = .pmpTextBoxPathWord.Text
            ElseIf id = .pmpTextBoxDimFormatID Then
                opt.OptDimFormat = .pmpTextBoxDimFormat.Text
            ElseIf id = .pmpTextBoxGTOLFormatID Then
                opt.OptGTOLFormat = .pmpTextBoxGTOLFormat.Text
            ElseIf id = .pmpTextBoxTextFormatID Then
                opt.OptTextFormat = .pmpTextBoxTextFormat.Text
            ElseIf id = .pmpTextBoxFinishFormatID Then
                opt.OptSFFormat = .pmpTextBoxFinishFormat.Text
            ElseIf id = .pmpTextBoxDatumFormatID Then
                opt.OptDatumFormat = .pmpTextBoxDatumFormat.Text
            ElseIf id = .pmpTextOutputFolderID Then
                ' The output folder typed here is checked for existence only by OnClose on OK, not
                ' as it is typed.
                opt.OptOutputFolder = .pmpTextOutputFolder.Text
            End If
        End With
    End Sub
   
#Region " Inherited functions for property manager page "
    ''' <summary>
    ''' The remaining PropertyManagerPage2Handler9 members are empty stubs. The Functions among them
    ''' return the type's default value (False or 0), since nothing is assigned.
    ''' </summary>
    Sub AfterActivation() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.AfterActivation
    End Sub
    Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnKeystroke
    End Function
    Sub OnPopupMenuItem(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPopupMenuItem
    End Sub
    Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPopupMenuItemUpdate
    End Sub
    Function OnPreview() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPreview
    End Function
    Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSliderPositionChanged
    End Sub
    Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSliderTrackingCompleted
    End Sub
    Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object, ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSubmitSelection
    End Function
    Function OnTabClicked(ByVal Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnTabClicked
    End Function
    Sub OnUndo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnUndo
    End Sub
    Sub OnWhatsNew() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnWhatsNew
    End Sub
    Sub OnRedo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnRedo
    End Sub
    Sub OnGainedFocus(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnGainedFocus
    End Sub
    Sub OnLostFocus(ByVal Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnLostFocus
    End Sub
    Function OnWindowFromHandleControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnWindowFromHandleControlCreated
    End Function
    Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer, ByVal PosY As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnListboxRMBUp
    End Sub
    Sub OnNumberBoxTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted
    End Sub
    ''' <summary>
    ''' Reason tells OK and Cancel apart; any other close reason neither saves nor reverts the
    ''' model. On OK, the template checks run before any field is copied, so a missing file leaves
    ''' this method before the copy and before writesettings.
    ''' </summary>
    Sub OnClose(ByVal Reason As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnClose
        Debug.Indent()
        Debug.WriteLine("PMPage method call: OnClose")
        If Reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            'OK-Button wurde geklickt -> ApplyChanges
            'Prüfen, ob XLS und Template existieren, sonst Fehlermeldung und kein Close (Raise)
            If swaddin1.getppageModel.pmpCheckUseXLS.Checked = True Then
                ' The Excel template must exist only when Excel export is turned on; an empty path
                ' also fails File.Exists and so gets the warning.
                If System.IO.File.Exists(swaddin1.getppageModel.pmpTextBoxPathXLS.Text) = False Then
                    iSwApp.SendMsgToUser2(ERROR_EXCEL_TEMPLATE_NOT_EXISTS, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    ' The raised error leaves OnClose at once, so none of the copies or
                    ' writesettings below run for this close.
                    Err.Raise(0)
                End If
            End If
            If swaddin1.getppageModel.pmpCheckUseWord.Checked = True Then
                If System.IO.File.Exists(swaddin1.getppageModel.pmpTextBoxPathWord.Text) = False Then
                    iSwApp.SendMsgToUser2(ERROR_WORD_TEMPLATE_NOT_EXISTS, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    Err.Raise(0)
                End If
            End If
            ' These text boxes are copied here, even if their text events already updated the
            ' model, so the saved settings always match what the page shows.
            swaddin1.pruefsym.GetOptionsModel.OptXLSTemplate = swaddin1.getppageModel.pmpTextBoxPathXLS.Text
            swaddin1.pruefsym.GetOptionsModel.OptWordTemplate = swaddin1.getppageModel.pmpTextBoxPathWord.Text
            swaddin1.pruefsym.GetOptionsModel.OptQDASMappingFile = swaddin1.getppageModel.pmpTextBoxQDASMapFile.Text
            swaddin1.pruefsym.GetOptionsModel.OptQDASExportFilenameTemplate = swaddin1.getppageModel.pmpTextBoxQDASExportFilenameTemplate.Text
            swaddin1.pruefsym.GetOptionsModel.OptExcelExportFilenameTemplate = swaddin1.getppageModel.pmpTextBoxExcelExportFilenameTemplate.Text
            swaddin1.pruefsym.GetOptionsModel.OptWordExportFilenameTemplate = swaddin1.getppageModel.pmpTextBoxWordExportFilenameTemplate.Text
            ' OptOutputFolder is set before the folder check, so the check below tests the value
            ' from the text box.
            swaddin1.pruefsym.GetOptionsModel.OptOutputFolder = swaddin1.getppageModel.pmpTextOutputFolder.Text
            swaddin1.pruefsym.GetOptionsModel.OptDatumTargetFormat = swaddin1.getppageModel.pmpTextBoxDatumTargetFormat.Text
            swaddin1.pruefsym.GetOptionsModel.OptWeldFormat = swaddin1.getppageModel.pmpTextBoxWeldFormat.Text
            'Prüfen, ob der Verzeichnisname existiert, es sei denn, es soll Dokumentverzeichnis verwendet werden
            If swaddin1.getppageModel.pmpCheckUseDocumentOutputFolder.Checked = False Then
                ' Only a custom folder has to exist; when the document folder is used, even an
                ' empty or invalid folder text is saved without complaint.
                If IO.Directory.Exists(swaddin1.pruefsym.GetOptionsModel.OptOutputFolder) = False Then
                    iSwApp.SendMsgToUser2(ERROR_OUTPUT_PATH_NOT_EXISTS, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    Err.Raise(0)
                End If
            End If
            ' Persists the whole options model, including the values the other handlers set live
            ' while the page was open.
            swaddin1.pruefsym.GetOptionsModel.writesettings()
        ElseIf Reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then
            'Abbrechen wurde geklickt
            swaddin1.pruefsym.GetOptionsModel.readsettings("")
        End If
    End Sub
    Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnComboboxEditChanged
    End Sub
    Function OnActiveXControlCreated(ByVal id As Integer, ByVal status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnActiveXControlCreated
        ' Returns -1 because the page has no ActiveX controls for the callback to set up.
        OnActiveXControlCreated = -1
    End Function
#End Region

    ''' <summary>
    ''' Sends each button id to its dialog. In every branch the page is left unchanged if the dialog
    ''' is cancelled, and on OK both the option and the text box that shows it get the new value.
    ''' </summary>
    Sub OnButtonPress(ByVal id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnButtonPress
        Dim templateOpenFileDialog As OpenFileDialog
        Dim outputOpenFileDialog As OpenFileDialog
        Dim actPFD As CDlgOptionsFileformatDef
        Dim TemplateFilter As String
        Dim FileformatDefs As List(Of String)
        Dim TipText As String
        Dim opt As COptionsModel = swaddin1.pruefsym.GetOptionsModel
        'Abfrage der Buttons von PMPage
        With swaddin1.getppageModel
            Select Case id
                Case .pmpButtonPathXLStemplateID
                    ' A new dialog is created on each press; it opens in the folder of the current
                    ' template when one is set, and otherwise at the dialog's default location.
                    templateOpenFileDialog = New OpenFileDialog
                    If Not String.IsNullOrEmpty(opt.OptXLSTemplate) Then
                        templateOpenFileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(opt.OptXLSTemplate)
                    End If
                    TemplateFilter = STRING_XLT_FILE_FILTER_XLT_XLS
                    ' The filter is the description text joined to the pattern text, and
                    ' FilterIndex 1 picks that first entry.
                    templateOpenFileDialog.Filter = TXTXLSTEMPLATES & TEMPLATEFILTER
                    templateOpenFileDialog.FilterIndex = 1
                    If (templateOpenFileDialog.ShowDialog() = DialogResult.OK) Then
                        opt.OptXLSTemplate = templateOpenFileDialog.FileName
                        .pmpTextBoxPathXLS.Text = opt.OptXLSTemplate
                    End If
                Case .pmpButtonPathWordtemplateID
                    templateOpenFileDialog = New OpenFileDialog
                    If Not String.IsNullOrEmpty(opt.OptWordTemplate) Then
                        templateOpenFileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(opt.OptWordTemplate)
                    End If
                    TemplateFilter = STRING_WORD_FILE_FILTER
                    templateOpenFileDialog.Filter = TXTWORDTEMPLATES & TEMPLATEFILTER
                    templateOpenFileDialog.FilterIndex = 1
                    If (templateOpenFileDialog.ShowDialog() = DialogResult.OK) Then
                        opt.OptWordTemplate = templateOpenFileDialog.FileName
                        .pmpTextBoxPathWord.Text = opt.OptWordTemplate
                    End If
                Case .pmpButtonQDASMapFileID
                    ' The mapping file dialog has the same setup as the template dialogs, but
                    ' takes its filter from the mapping resource strings.
                    outputOpenFileDialog = New OpenFileDialog
                    If Not String.IsNullOrEmpty(opt.OptQDASMappingFile) Then
                        outputOpenFileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(opt.OptQDASMappingFile)
                    End If
                    outputOpenFileDialog.Filter = TXTMAPPINGFILE & MAPPINGFILTER
                    outputOpenFileDialog.FilterIndex = 1
                    If (outputOpenFileDialog.ShowDialog() = DialogResult.OK) Then
                        opt.OptQDASMappingFile = outputOpenFileDialog.FileName
                        .pmpTextBoxQDASMapFile.Text = opt.OptQDASMappingFile
                    End If
                Case .pmpButtonQDASExportFilenameTemplateID
                    Try
                        ' A CReferencedDocumentData is built from the current mapping file path
                        ' and then dropped. Any exception from it is swallowed, so the filename
                        ' template dialog below still opens even if the mapping file is missing or
                        ' unreadable.
                        Dim xRefDoc As CReferencedDocumentData = New CReferencedDocumentData(swaddin1.pruefsym.GetDraveTraLibrary, .pmpTextBoxQDASMapFile.Text, "")
                    Catch exc As Exception
                        'Fehlerbehandlung: um Fehlermeldung im Kernel unter Windows7 zu unterdruecken:
                    End Try
                    ' The Q-DAS filename placeholders are name, date and time; the Excel and Word
                    ' cases below each offer a file type and a file name placeholder instead.
                    FileformatDefs = New List(Of String)
                    FileformatDefs.Add(FormatNameQDas)
                    FileformatDefs.Add(FormatDate)
                    FileformatDefs.Add(FormatTime)
                    TipText = PMPTEXTBOXQDASEXPORTFILENAMETEMPLATETIP
                    ' The dialog starts from the current text box content. The Q-DAS case passes 2
                    ' where the Excel and Word cases pass 0; the other arguments are the same in
                    ' all three.
                    actPFD = New CDlgOptionsFileformatDef(.pmpTextBoxQDASExportFilenameTemplate.Text, FileformatDefs, 2, True, False, True, True, True, False, TipText)
                    If actPFD.ShowDialog() = DialogResult.OK Then
                        opt.OptQDASExportFilenameTemplate = actPFD.FileformatDef
                        .pmpTextBoxQDASExportFilenameTemplate.Text = actPFD.FileformatDef
                    End If
                    ' Dispose is called whatever the dialog returned; an exception from ShowDialog
                    ' would skip it, since there is no Finally.
                    actPFD.Dispose()

                Case .pmpButtonExcelExportFilenameTemplateID
                    FileformatDefs = New List(Of String)
                    FileformatDefs.Add(FORMATNAMEEXCELFileTyp)
                    FileformatDefs.Add(FORMATNAMEEXCELFile)
                    TipText = PMPTEXTBOXEXCELEXPORTFILENAMETEMPLATETIP
                    actPFD = New CDlgOptionsFileformatDef(.pmpTextBoxExcelExportFilenameTemplate.Text, FileformatDefs, 0, True, False, True, True, True, False, TipText)
                    If actPFD.ShowDialog() = DialogResult.OK Then
                        opt.OptExcelExportFilenameTemplate = actPFD.FileformatDef
                        .pmpTextBoxExcelExportFilenameTemplate.Text = actPFD.FileformatDef
                    End If
                    actPFD.Dispose()
                Case .pmpButtonWordExportFilenameTemplateID
                    FileformatDefs = New List(Of String)
                    FileformatDefs.Add(FormatNameWordFileTyp)
                    FileformatDefs.Add(FormatNameWordFile)
                    TipText = PMPTEXTBOXWORDEXPORTFILENAMETEMPLATETIP
                    actPFD = New CDlgOptionsFileformatDef(.pmpTextBoxWordExportFilenameTemplate.Text, FileformatDefs, 0, True, False, True, True, True, False, TipText)
                    If actPFD.ShowDialog() = DialogResult.OK Then
                        opt.OptWordExportFilenameTemplate = actPFD.FileformatDef
                        .pmpTextBoxWordExportFilenameTemplate.Text = actPFD.FileformatDef
                    End If
                    actPFD.Dispose()

                Case .pmpBButtonBemFormateditID
                    ' Each format editor is built with True, seeded with the text box content
                    ' through rowtext, and on OK its rowtext goes to both the option and the text
                    ' box. The other format buttons below follow the same pattern.
                    Dim actBDF As DialogDIMFormat = New DialogDIMFormat(True)
                    actBDF.rowtext = .pmpTextBoxDimFormat.Text
                    If actBDF.ShowDialog() = DialogResult.OK Then
                        opt.OptDimFormat = actBDF.rowtext
                        .pmpTextBoxDimFormat.Text = actBDF.rowtext
                    End If
                    actBDF.Dispose()
                Case .pmpBButtonGTOLFormatEditID
                    Dim actGTOLF As DialogGTOLFormat = New DialogGTOLFormat(True)
                    actGTOLF.rowtext = .pmpTextBoxGTOLFormat.Text
                    If actGTOLF.ShowDialog() = DialogResult.OK Then
                        opt.OptGTOLFormat = actGTOLF.rowtext
                        .pmpTextBoxGTOLFormat.Text = actGTOLF.rowtext
                    End If
                    actGTOLF.Dispose()
                Case .pmpBButtonTextFormatEditID
                    Dim actTF As DialogTextFormat = New DialogTextFormat(True)
                    actTF.rowtext = .pmpTextBoxTextFormat.Text
                    If actTF.ShowDialog() = DialogResult.OK Then
                        opt.OptTextFormat = actTF.rowtext
                        .pmpTextBoxTextFormat.Text = actTF.rowtext
                    End If
                    actTF.Dispose()
                Case .pmpBButtonFinishFormatEditID
                    Dim actSFF As DialogSFFormat = New DialogSFFormat(True)
                    actSFF.rowtext = .pmpTextBoxFinishFormat.Text
                    If actSFF.ShowDialog() = DialogResult.OK Then
                        opt.OptSFFormat = actSFF.rowtext
                        .pmpTextBoxFinishFormat.Text = actSFF.rowtext
                    End If
                    actSFF.Dispose()
                Case .pmpBButtonDatumFormatEditID
                    Dim actDF As DialogDATUMFormat = New DialogDATUMFormat(True)
                    actDF.rowtext = .pmpTextBoxDatumFormat.Text
                    If actDF.ShowDialog() = DialogResult.OK Then
                        opt.OptDatumFormat = actDF.rowtext
                        .pmpTextBoxDatumFormat.Text = actDF.rowtext
                    End If
                    actDF.Dispose()
                Case .pmpBButtonDatumTargetFormatEditID
                    Dim actDD As DialogDATUMTARGETFormat = New DialogDATUMTARGETFormat(True)
                    actDD.rowtext = .pmpTextBoxDatumTargetFormat.Text
                    If actDD.ShowDialog() = DialogResult.OK Then
                        opt.OptDatumTargetFormat = actDD.rowtext
                        .pmpTextBoxDatumTargetFormat.Text = actDD.rowtext
                    End If
                    actDD.Dispose()
                Case .pmpBButtonWeldFormatEditID
                    Dim actSG As DialogWELDFormat = New DialogWELDFormat(True)
                    actSG.rowtext = .pmpTextBoxWeldFormat.Text
                    If actSG.ShowDialog() = DialogResult.OK Then
                        opt.OptWeldFormat = actSG.rowtext
                        .pmpTextBoxWeldFormat.Text = actSG.rowtext
                    End If
                    actSG.Dispose()
                ' All six balloon shape buttons share one handler, which gets the pressed id so it
                ' can tell which shape was chosen.
                Case .pmpBButtonPSForm1ID, .pmpBButtonPSForm2ID, .pmpBButtonPSForm3ID, .pmpBButtonPSForm4ID, .pmpBButtonPSForm5ID, .pmpBButtonPSForm6ID
                    UncheckFormButtons(id)
                Case .pmpButtonOutputFolderID
                    Dim fDialog As cDialog_FolderSelect
                    fDialog = New cDialog_FolderSelect()
                    fDialog.InitialDirectory = .pmpTextOutputFolder.Text
                    ' The folder is accepted only if the dialog returns True and also gives a
                    ' non-empty name. The text box is updated before the option, but both end up
                    ' with the same value.
                    If fDialog.ShowDialog(IntPtr.Zero) AndAlso Not String.IsNullOrEmpty(fDialog.FileName) Then
                        .pmpTextOutputFolder.Text = fDialog.FileName
                        opt.OptOutputFolder = fDialog.FileName
                    End If
            End Select
        End With
    End Sub

End Class

End Namespace
