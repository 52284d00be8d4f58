' Builds and drives a Property Manager page for choosing which model annotations and annotation
' views to display, with one group of controls for parts and one for assemblies. Init must run
' first: it stores the application and add-in, then CreatePage builds the page and AddControls
' fills it, since both read fields set earlier. Show later loads saved options, writes display
' toggles into the active document, fills and selects both list boxes from the document's
' annotation views, and opens the page. The list box helpers match items by their text and report
' missing input through -1 or empty results instead of throwing.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports System.Reflection
Imports CodeStack.DraveTra
Imports PWInspect.DraveTra.Scripts

Namespace PWInspect
    Public Class UserPMPageModelInsert
        Private swApp As SolidWorks.Interop.sldworks.SldWorks
        Private iSwAddin As SwAddin

        ''' <summary>
        ''' Event handler passed to CreatePropertyManagerPage; it is created and initialised in
        ''' CreatePage with the same application and add-in references.
        ''' </summary>
        Private pmHandlerModelInsert As PMPageHandlerModelInsert
        Private pmPMPMODELINSERT As PropertyManagerPage2

        Dim pmHandlerModelInsert_IsClosed As Boolean

        ''' <summary>
        ''' Part group; Show makes it visible only for part documents.
        ''' </summary>
        Private pmGroup99 As PropertyManagerPageGroup
        ''' <summary>
        ''' Assembly group; Show makes it visible only for assembly documents.
        ''' </summary>
        Private pmGroup98 As PropertyManagerPageGroup

        Public pmpCheckPartUseAllModelAnnotations As PropertyManagerPageCheckbox
        Public pmpCheckPartUseAllFeatureDimensions As PropertyManagerPageCheckbox
        Public pmpCheckPartUseAnnotationViews As PropertyManagerPageCheckbox
        Public pmpListPartAnnotationViews As PropertyManagerPageListbox

        Public pmpCheckAssemUseAllAssemAnnotations As PropertyManagerPageCheckbox
        Public pmpCheckAssemUseAnnotationViews As PropertyManagerPageCheckbox
        Public pmpListAssemAnnotationViews As PropertyManagerPageListbox

        ''' <summary>
        ''' Group and control IDs must be unique within the page, because callbacks identify
        ''' controls by ID and EnableListbox compares against these values.
        ''' </summary>
        Private GroupInsertPageID As Integer = 1
        Private GroupOptionsID As Integer = 2

        Public pmpCheckPartUseAllModelAnnotationsID As Integer = 5
        Public pmpCheckPartUseAllFeatureDimensionsID As Integer = 6
        Public pmpCheckPartUseAnnotationViewsID As Integer = 7
        Private pmpListPartAnnotationViewsID As Integer = 8

        Public pmpCheckAssemUseAllAssemAnnotationsID As Integer = 9
        Public pmpCheckAssemUseAnnotationViewsID As Integer = 10
        Private pmpListAssemAnnotationViewsID As Integer = 11

        Public Sub Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin)
            swApp = sw
            iSwAddin = addin
            CreatePage()
            AddControls()
        End Sub

        ''' <summary>
        ''' Writes detailing toggles on the active document, so a document must be open before this
        ''' is called. Toggle 34 is always set True, toggle 32 follows UseAllFeatureDimensions,
        ''' toggle 31 follows either flag, and every other toggle follows UseAllModelAnnotations.
        ''' For example, False and True for the first two flags turn 32 and 31 on and the rest off.
        ''' </summary>
        Public Sub HideShowAnnotations(ByVal UseAllModelAnnotations As Boolean, ByVal UseAllFeatureDimensions As Boolean, ByVal UseAnnotationViews As Boolean, ByVal ListAnnotationViews As List(Of String))
            Dim swModelDoc As SolidWorks.Interop.sldworks.ModelDoc2 = CType(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            swModelDoc.Extension.SetUserPreferenceToggle(34, swUserPreferenceOption_e.swDetailingNoOptionSpecified, True)

            swModelDoc.Extension.SetUserPreferenceToggle(41, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(39, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(40, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(32, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllFeatureDimensions)

            swModelDoc.Extension.SetUserPreferenceToggle(33, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)

            swModelDoc.Extension.SetUserPreferenceToggle(360, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(230, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(36, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(35, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(37, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)
            swModelDoc.Extension.SetUserPreferenceToggle(38, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations)

            ' Or combines the two flags, so 31 stays on when only feature dimensions are wanted;
            ' for assemblies Show passes False here, so 31 follows the assembly flag alone.
            swModelDoc.Extension.SetUserPreferenceToggle(31, swUserPreferenceOption_e.swDetailingNoOptionSpecified, UseAllModelAnnotations Or UseAllFeatureDimensions)

        End Sub

        ''' <summary>
        ''' Replaces a list box's items with the strings in oList, keeping their order. If either
        ''' argument is Nothing, the box is left untouched; an empty list still clears it.
        ''' </summary>
        Public Sub FillListBox(ByVal oListBox As PropertyManagerPageListbox, ByVal oList As List(Of String))
            If IsNothing(oListBox) = True Then
                Exit Sub
            End If

            If IsNothing(oList) = True Then
                Exit Sub
            End If

            'clear the list
            oListBox.Clear()

            If oList.Count = 0 Then
                Exit Sub
            End If

            Dim oStrings() As String

            'add the items
            oStrings = oList.ToArray
            oListBox.AddItems(oStrings)
        End Sub

        ''' <summary>
        ''' Returns the names of the active document's annotation views in the order the API indexes
        ''' them. It returns an empty list when no document is open, when the document is neither a
        ''' part nor an assembly, or when it has no annotation views.
        ''' </summary>
        Public Function GetModelAnnotationViews() As List(Of String)
            Dim retVal As New List(Of String)
            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = CType(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)

            If IsNothing(swModel) = True Then
                Return retVal
            End If

            Dim swDocType As SolidWorks.Interop.swconst.swDocumentTypes_e = swModel.GetType
            ' The check passes only when the type is a part or an assembly; drawings and any other
            ' type return the empty list.
            If swDocType <> swDocumentTypes_e.swDocPART And swDocType <> swDocumentTypes_e.swDocASSEMBLY Then
                Return retVal
            End If

            Dim iFeature As SolidWorks.Interop.sldworks.AnnotationView
            Dim i As Integer
            Dim swnotes As Object
            If swModel.Extension.AnnotationViewCount = 0 Then
                Return retVal
            End If

            ' AnnotationViews comes back as a late-bound array, so each element is indexed and
            ' cast individually inside the loop.
            swnotes = swModel.Extension.AnnotationViews

            For i = 0 To swModel.Extension.AnnotationViewCount - 1
                'retrieve the annotation feature of the note
                iFeature = CType(swnotes(i), AnnotationView)
                retVal.Add(iFeature.Name)
            Next i
            Return retVal
        End Function

        ''' <summary>
        ''' Linear search that returns the index of the first item whose text equals item, or -1
        ''' when the box is Nothing, empty, or has no match. The result is a Short because the list
        ''' box API addresses items by Short.
        ''' </summary>
        Public Function GetItemIndex(ByVal oListBox As PropertyManagerPageListbox, ByVal item As String) As Short
            If IsNothing(oListBox) = True Then
                Return -1
            End If

            If oListBox.ItemCount = 0 Then
                Return -1
            End If

            Dim i As Integer
            For i = 0 To oListBox.ItemCount - 1
                If oListBox.ItemText(CShort(i)) = item Then
                    Return CShort(i)
                End If
            Next i
            Return -1
        End Function

        ''' <summary>
        ''' Clears the selection flag on every item one by one; it does nothing for Nothing or an
        ''' empty box.
        ''' </summary>
        Public Sub DeselectAllItems(ByVal oListBox As PropertyManagerPageListbox)
            If IsNothing(oListBox) = True Then
                Exit Sub
            End If

            If oListBox.ItemCount = 0 Then
                Exit Sub
            End If

            Dim i As Integer
            For i = 0 To oListBox.ItemCount - 1
                oListBox.SetSelectedItem(CShort(i), False)
            Next
        End Sub

        ''' <summary>
        ''' Makes the selection match oList: everything is deselected first, then each name found in
        ''' the box is selected. Names not present are skipped, and repeated names just select the
        ''' same item again. A Nothing list leaves the current selection as it was.
        ''' </summary>
        Public Sub SelectItems(ByVal oListBox As PropertyManagerPageListbox, ByVal oList As List(Of String))

            If IsNothing(oListBox) = True Then
                Exit Sub
            End If

            If IsNothing(oList) = True Then
                Exit Sub
            End If

            DeselectAllItems(oListBox)

            Dim sItem As String
            Dim iIndex As Short
            For Each sItem In oList
                iIndex = GetItemIndex(oListBox, sItem)
                If iIndex > -1 Then
                    oListBox.SetSelectedItem(iIndex, True)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Converts the selected indices into item texts in the order GetSelectedItems returns
        ''' them. Negative indices are skipped, and an empty list comes back when nothing is
        ''' selected.
        ''' </summary>
        Public Function GetSelectedItems(ByVal oListBox As PropertyManagerPageListbox) As List(Of String)
            Dim retVal As New List(Of String)
            If IsNothing(oListBox) = True Then
                Return retVal
            End If

            If oListBox.GetSelectedItemsCount = 0 Then
                Return retVal
            End If

            Dim vSelArr As Object
            Dim iItem As Short
            Dim i As Short

            vSelArr = oListBox.GetSelectedItems

            ' The count is read again here, so the loop covers exactly as many entries as the box
            ' reports as selected.
            For i = 0 To CShort(oListBox.GetSelectedItemsCount - 1)

                iItem = CShort(vSelArr(i))

                If iItem > -1 Then
                    retVal.Add(oListBox.ItemText(iItem))
                End If

            Next
            Return retVal
        End Function

        ''' <summary>
        ''' Enables a list box only while its paired checkbox is ticked. It must run after the
        ''' checkbox's Checked value is set, or it copies the old state; IDs other than the two
        ''' checkbox IDs are ignored.
        ''' </summary>
        Public Sub EnableListbox(id As Integer)
            If id = pmpCheckPartUseAnnotationViewsID Then
                pmpListPartAnnotationViews.Enabled = pmpCheckPartUseAnnotationViews.Checked
            ElseIf id = pmpCheckAssemUseAnnotationViewsID Then
                pmpListAssemAnnotationViews.Enabled = pmpCheckAssemUseAnnotationViews.Checked
            Else
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Opens the page for a part or an assembly; for any other document type it returns before
        ''' changing the document or setting any flags. Saved options are reloaded on every call, so
        ''' the page always starts from the stored settings, not from the last state the user left
        ''' it in.
        ''' </summary>
        Public Sub Show(ByVal ModelType As SolidWorks.Interop.swconst.swDocumentTypes_e)
            Dim oOptions As COptionsModel = iSwAddin.pruefsym.GetOptionsModel
            oOptions.readsettings("")

            If ModelType = swDocumentTypes_e.swDocPART Then
                pmGroup99.Visible = True
                pmGroup98.Visible = False
                ' Display toggles are applied from the stored options before the page is shown, so
                ' the model reflects the saved choice straight away.
                HideShowAnnotations(oOptions.OptPartUseAllModelAnnotations, oOptions.OptPartUseAllFeatureDimensions, oOptions.OptPartUseAnnotationViews, oOptions.OptListPartAnnotationViews)
            ElseIf ModelType = swDocumentTypes_e.swDocASSEMBLY Then
                pmGroup99.Visible = False
                pmGroup98.Visible = True
                HideShowAnnotations(oOptions.OptAssemUseAllAssemAnnotations, False, oOptions.OptAssemUseAnnotationViews, oOptions.OptListAssemAnnotationViews)
            Else
                Exit Sub
            End If

            ' Set only after a valid document type has been confirmed.
            iSwAddin.bActivePageOptions = True


            ' The view names are read once and used to fill both list boxes, including the one in
            ' the hidden group.
            Dim oModelViews As New List(Of String)
            oModelViews = GetModelAnnotationViews()

            If Not IsNothing(pmpCheckPartUseAllModelAnnotations) Then
                pmpCheckPartUseAllModelAnnotations.Checked = oOptions.OptPartUseAllModelAnnotations
            End If

            If Not IsNothing(pmpCheckPartUseAllFeatureDimensions) Then
                pmpCheckPartUseAllFeatureDimensions.Checked = oOptions.OptPartUseAllFeatureDimensions
            End If

            If Not IsNothing(pmpCheckPartUseAnnotationViews) Then
                ' Checked is set before EnableListbox runs, so the list box's enabled state
                ' follows the stored option.
                pmpCheckPartUseAnnotationViews.Checked = oOptions.OptPartUseAnnotationViews
                If Not IsNothing(pmpListPartAnnotationViews) Then
                    FillListBox(pmpListPartAnnotationViews, oModelViews)
                    SelectItems(pmpListPartAnnotationViews, oOptions.OptListPartAnnotationViews)
                    EnableListbox(pmpCheckPartUseAnnotationViewsID)
                End If
            End If

            If Not IsNothing(pmpCheckAssemUseAllAssemAnnotations) Then
                pmpCheckAssemUseAllAssemAnnotations.Checked = oOptions.OptAssemUseAllAssemAnnotations
            End If

            If Not IsNothing(pmpCheckAssemUseAnnotationViews) Then
                pmpCheckAssemUseAnnotationViews.Checked = oOptions.OptAssemUseAnnotationViews
                If Not IsNothing(pmpListAssemAnnotationViews) Then
                    FillListBox(pmpListAssemAnnotationViews, oModelViews)
                    SelectItems(pmpListAssemAnnotationViews, oOptions.OptListAssemAnnotationViews)
                    EnableListbox(pmpCheckAssemUseAnnotationViewsID)
                End If
            End If

            pmPMPMODELINSERT.Show2(0)
        End Sub

        ''' <summary>
        ''' Requires Init to have stored swApp and iSwAddin. The caption is followed by the
        ''' executing assembly's version, plus a beta postfix when the library reports a beta build.
        ''' The variable named Height is passed as the page options argument, and Dividers receives
        ''' the creation error code.
        ''' </summary>
        Public Sub CreatePage()
            pmHandlerModelInsert = New PMPageHandlerModelInsert()
            pmHandlerModelInsert.Init(swApp, iSwAddin)
            Dim Height = 3
            Dim Dividers As Integer
            Dim beta As Boolean = False
            Dim betaText = ""
            If iSwAddin.pruefsym.GetDraveTraLibrary.IsBetaVersion(beta) = True Then
                betaText = PWI_Strings.BetaPostfix
            End If
            pmPMPMODELINSERT = swApp.CreatePropertyManagerPage(PWI_Strings.PMPMODELINSERTCAPTION & " " & Assembly.GetExecutingAssembly.GetName.Version.ToString & betaText, Height, pmHandlerModelInsert, Dividers)
            pmPMPMODELINSERT.SetMessage3(PWI_Strings.PMPMODELINSERTCAPTION, 4, 1, PWI_Strings.PMCTRLBUTTONSVIEWFIELDTEXT)
        End Sub

        ''' <summary>
        ''' Requires CreatePage to have created the page. Groups are added first, then each control
        ''' goes into its own group.
        ''' </summary>
        Public Sub AddControls()
            Dim group99Height = 12

            pmGroup99 = pmPMPMODELINSERT.AddGroupBox(GroupInsertPageID, PWI_Strings.PMPGROUP1MODELINSERTCAPTION, group99Height)

            Dim group98Height = 12

            pmGroup98 = pmPMPMODELINSERT.AddGroupBox(GroupOptionsID, PWI_Strings.PMPGROUP2MODELINSERTCAPTION, group98Height)

            Dim EnabledWrapHeight As Integer = 2
            Dim EnabledwrapWidth As Integer = 1
            Dim enabledControlHeight As Integer = 3

            ' The value in EnabledWrapHeight is passed as the control type, EnabledwrapWidth as
            ' the alignment and enabledControlHeight as the options. Checkboxes use type 2 and
            ' list boxes type 6, so the returned object matches the field it is stored in.
            pmpCheckPartUseAllModelAnnotations = pmGroup99.AddControl2(pmpCheckPartUseAllModelAnnotationsID, CType(EnabledWrapHeight, Short), PWI_Strings.PMPCHECKPARTUSEALLMODELANNOTATIONSTEXT, CType(EnabledwrapWidth, Short), enabledControlHeight, "")

            ' All three variables are set again before each control, so every control's arguments
            ' are stated in full and can be changed without affecting the others.
            EnabledWrapHeight = 2
            EnabledwrapWidth = 1
            enabledControlHeight = 3

            pmpCheckPartUseAllFeatureDimensions = pmGroup99.AddControl2(pmpCheckPartUseAllFeatureDimensionsID, CType(EnabledWrapHeight, Short), PWI_Strings.PMPCHECKPARTUSEALLFEATUREDIMENSIONSTEXT, CType(EnabledwrapWidth, Short), enabledControlHeight, "")

            EnabledWrapHeight = 2
            EnabledwrapWidth = 1
            enabledControlHeight = 0
            pmpCheckPartUseAnnotationViews = pmGroup99.AddControl2(pmpCheckPartUseAnnotationViewsID, CType(EnabledWrapHeight, Short), PWI_Strings.PMPCHECKPARTUSEANNOTATIONVIEWSTEXT, CType(EnabledwrapWidth, Short), enabledControlHeight, "")

            EnabledWrapHeight = 6
            EnabledwrapWidth = 2
            enabledControlHeight = 0
            ' List boxes get an empty caption and a tooltip instead, and they are styled and
            ' resized only when creation returned a control.
            pmpListPartAnnotationViews = pmGroup99.AddControl2(pmpListPartAnnotationViewsID, CType(EnabledWrapHeight, Short), "", CType(EnabledwrapWidth, Short), enabledControlHeight, PWI_Strings.PMPLISTPARTANNOTATIONVIEWSTIP)
            If Not IsNothing(pmpListPartAnnotationViews) Then
                pmpListPartAnnotationViews.Style = 4
                pmpListPartAnnotationViews.Height = 60
            End If


            EnabledWrapHeight = 2
            EnabledwrapWidth = 1
            enabledControlHeight = 3

            ' Assembly controls follow the same pattern as the part controls but go into
            ' pmGroup98. There is no feature dimensions checkbox here, which matches Show passing
            ' False for that flag with assemblies.
            pmpCheckAssemUseAllAssemAnnotations = pmGroup98.AddControl2(pmpCheckAssemUseAllAssemAnnotationsID, CType(EnabledWrapHeight, Short), PWI_Strings.PMPCHECKASSEMUSEALLASSEMANNOTATIONSTEXT, CType(EnabledwrapWidth, Short), enabledControlHeight, "")

            EnabledWrapHeight = 2
            EnabledwrapWidth = 1
            enabledControlHeight = 0
            pmpCheckAssemUseAnnotationViews = pmGroup98.AddControl2(pmpCheckAssemUseAnnotationViewsID, CType(EnabledWrapHeight, Short), PWI_Strings.PMPCHECKASSEMUSEANNOTATIONVIEWSTEXT, CType(EnabledwrapWidth, Short), enabledControlHeight, "")

            EnabledWrapHeight = 6
            EnabledwrapWidth = 2
            enabledControlHeight = 0
            pmpListAssemAnnotationViews = pmGroup98.AddControl2(pmpListAssemAnnotationViewsID, CType(EnabledWrapHeight, Short), "", CType(EnabledwrapWidth, Short), enabledControlHeight, PWI_Strings.PMPLISTASSEMANNOTATIONVIEWSTIP)
            If Not IsNothing(pmpListAssemAnnotationViews) Then
                pmpListAssemAnnotationViews.Style = 4
                pmpListAssemAnnotationViews.Height = 60
            End If

        End Sub

    End Class
End Namespace
