' Keeps the annotation display of a part or assembly PropertyManager page in step with its
' checkboxes, and turns an OK into saved model options. OnCheckboxCheck updates list enabling and
' the shown annotations whenever a box changes. On OK, OnClose copies the checkbox states and list
' selections into addin.pruefsym.GetOptionsModel, writes them and sets bCheck. AfterClose, called
' after OnClose, then runs InsertPruefsymbole with no view list. Cancel reloads the stored
' options, and Init must run first because every handler goes through addin.
Imports SolidWorks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished

Namespace PWInspect
Public Class PMPageHandlerModelInsert
    Implements PropertyManagerPage2Handler9

    Dim swApp As SolidWorks.Interop.sldworks.SldWorks

    Dim addin As SwAddin
    ''' <summary>
    ''' True only after an OK in OnClose has copied and written the options. AfterClose reads it and
    ''' resets it, so each OK triggers one insertion.
    ''' </summary>
    Dim bCheck As Boolean = False

    ''' <summary>
    ''' Stores the application and add-in that every handler below relies on. The function has no
    ''' Return and so yields 0.
    ''' </summary>
    Public Function Init(sw As SolidWorks.Interop.sldworks.SldWorks, addin As SwAddin) As Integer   'das ist 1 x aufruf
        swApp = sw
        Me.addin = addin

    End Function

    ''' <summary>
    ''' No views are collected on this page, so InsertPruefsymbole receives Nothing. The choices
    ''' made on the page were already saved to GetOptionsModel in OnClose before this runs.
    ''' </summary>
    Public Sub AfterClose() Implements PropertyManagerPage2Handler9.AfterClose
        Debug.Print("AfterClose!")

        addin.bActivePageOptions = False   ' PageOptions
        If bCheck Then
            bCheck = False
            addin.pruefsym.InsertPruefsymbole(Nothing)
        End If

    End Sub
    Public Sub OnCheckboxCheck(id As Integer, status As Boolean) Implements PropertyManagerPage2Handler9.OnCheckboxCheck
        Dim page As UserPMPageModelInsert = addin.getppageModelInsert
        ' Called for every checkbox id, including ids outside the two groups tested below.
        page.EnableListbox(id)

        ' Part checkboxes refresh the display with all three part states and the selected items of
        ' the part list. Assembly checkboxes pass False in the feature-dimension slot together
        ' with the assembly list. Any other id changes no annotations. For example, ticking the
        ' part annotation-view box while the other two are clear calls HideShowAnnotations(False,
        ' False, True, selected part views).
        If id = page.pmpCheckPartUseAllModelAnnotationsID _
        Or id = page.pmpCheckPartUseAllFeatureDimensionsID _
        Or id = page.pmpCheckPartUseAnnotationViewsID Then
            page.HideShowAnnotations(page.pmpCheckPartUseAllModelAnnotations.Checked,
                                                page.pmpCheckPartUseAllFeatureDimensions.Checked,
                                                page.pmpCheckPartUseAnnotationViews.Checked,
                                                page.GetSelectedItems(page.pmpListPartAnnotationViews))
        ElseIf id = page.pmpCheckAssemUseAllAssemAnnotationsID _
                Or id = page.pmpCheckAssemUseAnnotationViewsID Then
            page.HideShowAnnotations(page.pmpCheckAssemUseAllAssemAnnotations.Checked,
                                                False,
                                                page.pmpCheckAssemUseAnnotationViews.Checked,
                                                page.GetSelectedItems(page.pmpListAssemAnnotationViews))
        End If

    End Sub
    ''' <summary>
    ''' Clears bCheck first, so only a completed OK path can set it again. A Cancel reloads the
    ''' stored options, and any other reason leaves them as they are.
    ''' </summary>
    Public Sub OnClose(reason As Integer) Implements PropertyManagerPage2Handler9.OnClose
        Debug.Print("OnClose")
        bCheck = False

        If reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
            Dim swModel As Interop.sldworks.ModelDoc2 = swApp.ActiveDoc
            ' With no active document, the preference toggle is skipped, but the options are still
            ' copied and saved.
            If Not IsNothing(swModel) Then
                swModel.Extension.SetUserPreferenceToggle(35, swUserPreferenceOption_e.swDetailingNoOptionSpecified, True)
            End If
            ' Each option mirrors one control at the moment of OK. The list options take the items
            ' selected in the matching annotation-view list box through GetSelectedItems.
            addin.pruefsym.GetOptionsModel.OptPartUseAllModelAnnotations = addin.getppageModelInsert.pmpCheckPartUseAllModelAnnotations.Checked
            addin.pruefsym.GetOptionsModel.OptPartUseAllFeatureDimensions = addin.getppageModelInsert.pmpCheckPartUseAllFeatureDimensions.Checked
            addin.pruefsym.GetOptionsModel.OptPartUseAnnotationViews = addin.getppageModelInsert.pmpCheckPartUseAnnotationViews.Checked
            addin.pruefsym.GetOptionsModel.OptListPartAnnotationViews = addin.getppageModelInsert.GetSelectedItems(addin.getppageModelInsert.pmpListPartAnnotationViews)
            addin.pruefsym.GetOptionsModel.OptAssemUseAllAssemAnnotations = addin.getppageModelInsert.pmpCheckAssemUseAllAssemAnnotations.Checked
            addin.pruefsym.GetOptionsModel.OptAssemUseAnnotationViews = addin.getppageModelInsert.pmpCheckAssemUseAnnotationViews.Checked
            addin.pruefsym.GetOptionsModel.OptListAssemAnnotationViews = addin.getppageModelInsert.GetSelectedItems(addin.getppageModelInsert.pmpListAssemAnnotationViews)

            ' Optionen schreiben
            addin.pruefsym.GetOptionsModel.writesettings()

            ' Set only after the options are written, so AfterClose starts the insertion with the
            ' saved settings already in place.
            bCheck = True
        ElseIf reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel Then ' wenn Beenden dann notweidig denn abbrechen wird durchErrorBeep gemacht von SOlidworks

            ' Optionen lesen
            addin.pruefsym.GetOptionsModel.readsettings("")

        End If
    End Sub
    Public Sub OnComboboxEditChanged(id As Integer, text As String) Implements PropertyManagerPage2Handler9.OnComboboxEditChanged

    End Sub
    Public Function OnActiveXControlCreated(id As Integer, status As Boolean) As Integer Implements PropertyManagerPage2Handler9.OnActiveXControlCreated
        Dim retval As Integer = -1      ' Standard gleich -1, sonst muss man noch detailiert ActiveX beschreiben laut doku
        Return retval
    End Function
    Public Sub OnButtonPress(id As Integer) Implements PropertyManagerPage2Handler9.OnButtonPress

    End Sub
    Public Sub OnComboboxSelectionChanged(id As Integer, item As Integer) Implements PropertyManagerPage2Handler9.OnComboboxSelectionChanged

    End Sub
    Public Sub OnGroupCheck(id As Integer, status As Boolean) Implements PropertyManagerPage2Handler9.OnGroupCheck

    End Sub
    Public Sub OnGroupExpand(id As Integer, status As Boolean) Implements PropertyManagerPage2Handler9.OnGroupExpand

    End Sub
    ''' <summary>
    ''' Help is delegated to the add-in, and returning True reports the request as handled.
    ''' </summary>
    Public Function OnHelp() As Boolean Implements PropertyManagerPage2Handler9.OnHelp
        addin.ShowHelp()
        Return True
    End Function
    Public Sub OnListboxSelectionChanged(id As Integer, item As Integer) Implements PropertyManagerPage2Handler9.OnListboxSelectionChanged

    End Sub
    Public Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler9.OnNextPage
        Return True
    End Function
    Public Sub OnNumberboxChanged(id As Integer, val As Double) Implements PropertyManagerPage2Handler9.OnNumberboxChanged

    End Sub
    Public Sub OnOptionCheck(id As Integer) Implements PropertyManagerPage2Handler9.OnOptionCheck

    End Sub
    Public Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler9.OnPreviousPage
        Return True
    End Function
    Public Sub OnSelectionboxCalloutCreated(id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated

    End Sub
    Public Sub OnSelectionboxCalloutDestroyed(id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed

    End Sub
    Public Sub OnSelectionboxFocusChanged(Id As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxFocusChanged

    End Sub
    Public Sub OnSelectionboxListChanged(id As Integer, item As Integer) Implements PropertyManagerPage2Handler9.OnSelectionboxListChanged

    End Sub
    Public Sub OnTextboxChanged(id As Integer, text As String) Implements PropertyManagerPage2Handler9.OnTextboxChanged

    End Sub

    Public Sub AfterActivation() Implements IPropertyManagerPage2Handler9.AfterActivation

    End Sub

    ''' <summary>
    ''' Functions with an empty body return their type's default, here False.
    ''' </summary>
    Public Function OnKeystroke(Wparam As Integer, Message As Integer, Lparam As Integer, Id As Integer) As Boolean Implements IPropertyManagerPage2Handler9.OnKeystroke

    End Function

    Public Sub OnPopupMenuItem(Id As Integer) Implements IPropertyManagerPage2Handler9.OnPopupMenuItem

    End Sub

    Public Sub OnPopupMenuItemUpdate(Id As Integer, ByRef retval As Integer) Implements IPropertyManagerPage2Handler9.OnPopupMenuItemUpdate

    End Sub

    Public Function OnPreview() As Boolean Implements IPropertyManagerPage2Handler9.OnPreview

    End Function

    Public Sub OnSliderPositionChanged(Id As Integer, Value As Double) Implements IPropertyManagerPage2Handler9.OnSliderPositionChanged

    End Sub

    Public Sub OnSliderTrackingCompleted(Id As Integer, Value As Double) Implements IPropertyManagerPage2Handler9.OnSliderTrackingCompleted

    End Sub

    Public Function OnSubmitSelection(Id As Integer, Selection As Object, SelType As Integer, ByRef ItemText As String) As Boolean Implements IPropertyManagerPage2Handler9.OnSubmitSelection

    End Function

    Public Function OnTabClicked(Id As Integer) As Boolean Implements IPropertyManagerPage2Handler9.OnTabClicked

    End Function

    Public Sub OnUndo() Implements IPropertyManagerPage2Handler9.OnUndo

    End Sub

    Public Sub OnWhatsNew() Implements IPropertyManagerPage2Handler9.OnWhatsNew

    End Sub

    Public Sub OnRedo() Implements IPropertyManagerPage2Handler9.OnRedo

    End Sub

    Public Sub OnGainedFocus(Id As Integer) Implements IPropertyManagerPage2Handler9.OnGainedFocus

    End Sub

    Public Sub OnLostFocus(Id As Integer) Implements IPropertyManagerPage2Handler9.OnLostFocus

    End Sub

    ''' <summary>
    ''' Has an empty body, so it returns the Integer default 0.
    ''' </summary>
    Public Function OnWindowFromHandleControlCreated(Id As Integer, Status As Boolean) As Integer Implements IPropertyManagerPage2Handler9.OnWindowFromHandleControlCreated

    End Function
    Public Sub OnListboxRMBUp(Id As Integer, PosX As Integer, PosY As Integer) Implements IPropertyManagerPage2Handler9.OnListboxRMBUp

    End Sub

    Public Sub OnNumberBoxTrackingCompleted(Id As Integer, Value As Double) Implements IPropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted

    End Sub
End Class
End Namespace
