' Handles the events of a SolidWorks PropertyManager options page and turns each control change
' into a settings update on addinRef.oCT. The working handlers dispatch on the numeric control ID.
' Some copy a control's value into oCT.Settings first and then call saveSettings with the same ID,
' while others pass only the ID. A few also enable or disable a dependent control through the
' shared pageControl field. Init must run before the page raises events, since swApp and addinRef
' stay Nothing until then and the working handlers dereference addinRef.
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished


Partial Public Class OptionsPMPHandler
    Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler8

    ''' <summary>
    ''' Set by Init and read only by ctModelDoc.
    ''' </summary>
    Private swApp As SolidWorks.Interop.sldworks.SldWorks
    ''' <summary>
    ''' Gives the handlers access to oCT, options_ppage and ppage, and is Nothing until Init has
    ''' run.
    ''' </summary>
    Friend addinRef As SwAddin
    Private pageState As Integer
    Private isActive As Boolean = False
    ''' <summary>
    ''' Scratch reference that is reassigned on each use to reach the Enabled property of a concrete
    ''' page control; no handler reads its earlier value.
    ''' </summary>
    Private pageControl As SolidWorks.Interop.sldworks.PropertyManagerPageControl

    Public ReadOnly Property ctModelDoc() As ModelDoc2
        Get
            ' Yields Nothing when no document is active, because CType of Nothing is Nothing; it
            ' reads swApp, so it fails before Init.
            Return CType(swApp.ActiveDoc, ModelDoc2)
        End Get
    End Property

    Public Sub AfterActivation() Implements PropertyManagerPage2Handler8.AfterActivation

    End Sub


    Public Sub AfterClose() Implements PropertyManagerPage2Handler8.AfterClose

    End Sub

    Public Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) _
            Implements PropertyManagerPage2Handler8.OnCheckboxCheck

        ' Each checkbox event only persists the change through saveSettings, which receives the ID
        ' alone and not the status value.
        If (id = 7) Then
            addinRef.oCT.saveSettings(id)
        End If

        If (id = 8) Then
            addinRef.oCT.saveSettings(id)
        End If

        If (id = 9) Then
            addinRef.oCT.saveSettings(id)
            ' Checkbox 9 also drives combo1: checking it enables the combo box and unchecking
            ' disables it, following the status argument rather than rereading the checkbox.
            pageControl = CType(addinRef.options_ppage.combo1, PropertyManagerPageControl)
            pageControl.Enabled = status
        End If

        If (id = 19) Then
            addinRef.oCT.saveSettings(id)
        End If

        If (id = 21) Then
            addinRef.oCT.saveSettings(id)
        End If

        ' The filter checkbox IDs are read from options_ppage at each event instead of being fixed
        ' literals, so they must match the IDs the page was built with.
        If (id = addinRef.options_ppage.cb_filterVerticesID) Then
            addinRef.oCT.saveSettings(id)
        End If


        If (id = addinRef.options_ppage.cb_filterEdgesID) Then
            addinRef.oCT.saveSettings(id)
        End If


        If (id = addinRef.options_ppage.cb_filterSketchpointsID) Then
            addinRef.oCT.saveSettings(id)
        End If


        If (id = addinRef.options_ppage.cb_filterSketchsegmentsID) Then
            addinRef.oCT.saveSettings(id)
        End If


        If (id = addinRef.options_ppage.cb_filterDatumpointsID) Then
            addinRef.oCT.saveSettings(id)
        End If


        If (id = addinRef.options_ppage.cb_filterSketchesID) Then
            addinRef.oCT.saveSettings(id)
        End If

    End Sub

    Public Sub OnClose(ByVal reason As Integer) _
            Implements PropertyManagerPage2Handler8.OnClose

    End Sub

    Public Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) _
            Implements PropertyManagerPage2Handler8.OnComboboxEditChanged

    End Sub

    Public Function OnActiveXControlCreated(ByVal id As Integer,
            ByVal status As Boolean) As Integer _
            Implements PropertyManagerPage2Handler8.OnActiveXControlCreated


        ' Returns -1 for any ID without inspecting it.
        Dim retval As Integer = -1
        Return retval

    End Function

    Public Sub OnButtonPress(ByVal id As Integer) _
            Implements PropertyManagerPage2Handler8.OnButtonPress

        ' Only button 10 has an effect, opening the format help through oCT; any other button ID
        ' falls through silently.
        Select Case id

            Case 10
                addinRef.oCT.ShowFormatHelp()

        End Select
    End Sub

    Public Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) _
            Implements PropertyManagerPage2Handler8.OnComboboxSelectionChanged

        ' Combo boxes 12 and 24 are persisted by ID only; the selected item index passed in is not
        ' used here.
        If (id = 12) Then
            addinRef.oCT.saveSettings(id)
        End If
        If (id = 24) Then
            addinRef.oCT.saveSettings(id)
        End If

    End Sub

    Public Sub OnGroupCheck(ByVal id As Integer, ByVal status As Boolean) _
            Implements PropertyManagerPage2Handler8.OnGroupCheck

        ' Group ID 1 maps to group2 and ID 2 to group3, and the flag is taken from the control's
        ' Checked property rather than the status argument.
        Select Case id
            Case 1
                addinRef.oCT.Settings.bExcel = addinRef.options_ppage.group2.Checked
                addinRef.oCT.saveSettings(id)
            Case 2 'group Tabellenerzeugung
                addinRef.oCT.Settings.bTable = addinRef.options_ppage.group3.Checked
                addinRef.oCT.saveSettings(id)
        End Select

    End Sub

    Public Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) _
            Implements PropertyManagerPage2Handler8.OnGroupExpand

    End Sub

    Public Function OnHelp() As Boolean _
            Implements PropertyManagerPage2Handler8.OnHelp

        ' Returns True and opens help through ppage, not through options_ppage.
        OnHelp = True
        addinRef.ppage.openHelp()
    End Function

    Public Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) _
            Implements PropertyManagerPage2Handler8.OnListboxSelectionChanged

    End Sub

    Public Function OnNextPage() As Boolean _
            Implements PropertyManagerPage2Handler8.OnNextPage

        ' Always returns True, so moving to the next page is never blocked here.
        OnNextPage = True

    End Function

    Public Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) _
            Implements PropertyManagerPage2Handler8.OnNumberboxChanged

        ' Number box 25 is saved by ID only; val is not stored in Settings by this handler.
        If (id = 25) Then
            addinRef.oCT.saveSettings(id)
        End If

    End Sub

    Public Sub OnOptionCheck(ByVal id As Integer) _
            Implements PropertyManagerPage2Handler8.OnOptionCheck

        ' Buttons 5, 6 and 20 set iAnzeige to 0, 1 and 2 respectively, check their own button, and
        ' leave textbox1 enabled only for 6; for example, clicking 20 stores 2 and disables
        ' textbox1.
        If (id = 5) Then
            addinRef.oCT.Settings.iAnzeige = 0
            addinRef.options_ppage.option1.Checked = True
            pageControl = CType(addinRef.options_ppage.textbox1, PropertyManagerPageControl)
            pageControl.Enabled = False
            addinRef.oCT.saveSettings(id)
        End If

        If (id = 6) Then
            addinRef.oCT.Settings.iAnzeige = 1
            addinRef.options_ppage.option2.Checked = True
            pageControl = CType(addinRef.options_ppage.textbox1, PropertyManagerPageControl)
            pageControl.Enabled = True
            addinRef.oCT.saveSettings(id)
        End If

        If (id = 20) Then
            addinRef.oCT.Settings.iAnzeige = 2
            addinRef.options_ppage.option3.Checked = True
            pageControl = CType(addinRef.options_ppage.textbox1, PropertyManagerPageControl)
            pageControl.Enabled = False
            addinRef.oCT.saveSettings(id)
        End If
        If (id = 22) Then
            ' Buttons 22 and 23 both derive bColWiseTable: 22 negates op_rowWise.Checked, so
            ' checking row-wise stores False, while 23 copies op_colWise.Checked, so checking
            ' column-wise stores True.
            addinRef.oCT.Settings.bColWiseTable = Not addinRef.options_ppage.op_rowWise.Checked
            addinRef.oCT.saveSettings(22)
        End If

        If (id = 23) Then
            addinRef.oCT.Settings.bColWiseTable = addinRef.options_ppage.op_colWise.Checked
            addinRef.oCT.saveSettings(23)
        End If

    End Sub

    Public Function OnPreviousPage() As Boolean _
            Implements PropertyManagerPage2Handler8.OnPreviousPage

        ' Always returns True, so moving back a page is never blocked here.
        OnPreviousPage = True

    End Function

    Public Sub OnSelectionboxCalloutCreated(ByVal id As Integer) _
            Implements PropertyManagerPage2Handler8.OnSelectionboxCalloutCreated

    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) _
            Implements PropertyManagerPage2Handler8.OnSelectionboxCalloutDestroyed
    End Sub

    Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) _
            Implements PropertyManagerPage2Handler8.OnSelectionboxFocusChanged

    End Sub

    Public Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) _
            Implements PropertyManagerPage2Handler8.OnSelectionboxListChanged

    End Sub

    Public Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) _
            Implements PropertyManagerPage2Handler8.OnTextboxChanged

        ' Textbox 3 updates sFormat from textbox1.Text instead of the text argument, so the saved
        ' value is whatever the control holds at that moment.
        If (id = 3) Then
            addinRef.oCT.Settings.sFormat = addinRef.options_ppage.textbox1.Text
            addinRef.oCT.saveSettings(id)
        End If

        ' Textbox 15 is paired with textbox3 and textbox 17 with textbox4; each copies the
        ' control's text into Settings before saving.
        If (id = 15) Then
            addinRef.oCT.Settings.sExcelVorlage =
                    addinRef.options_ppage.textbox3.Text
            addinRef.oCT.saveSettings(id)
        End If

        If (id = 17) Then
            addinRef.oCT.Settings.sOutputFileFormat =
                    addinRef.options_ppage.textbox4.Text
            addinRef.oCT.saveSettings(id)
        End If


    End Sub
    ''' <summary>
    ''' Has no body, so Visual Basic returns the default False.
    ''' </summary>
    Public Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer,
            ByVal Lparam As Integer,
            ByVal Id As Integer) As Boolean _
            Implements PropertyManagerPage2Handler8.OnKeystroke


    End Function

    Public Sub OnPopupMenuItem(ByVal Id As Integer) _
            Implements PropertyManagerPage2Handler8.OnPopupMenuItem


    End Sub

    Public Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) _
            Implements PropertyManagerPage2Handler8.OnPopupMenuItemUpdate


    End Sub

    ''' <summary>
    ''' Has no body and returns the default False.
    ''' </summary>
    Public Function OnPreview() As Boolean _
            Implements PropertyManagerPage2Handler8.OnPreview


    End Function

    Public Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) _
            Implements PropertyManagerPage2Handler8.OnSliderPositionChanged


    End Sub

    Public Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) _
            Implements PropertyManagerPage2Handler8.OnSliderTrackingCompleted


    End Sub

    Public Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object,
            ByVal SelType As Integer, ByRef ItemText As String) As Boolean _
            Implements PropertyManagerPage2Handler8.OnSubmitSelection


        ' Accepts every selection regardless of ID, selection type or item text.
        Return True

    End Function

    ''' <summary>
    ''' Has no body and returns the default False.
    ''' </summary>
    Public Function OnTabClicked(ByVal Id As Integer) As Boolean _
            Implements PropertyManagerPage2Handler8.OnTabClicked


    End Function

    Public Sub OnUndo() _
            Implements PropertyManagerPage2Handler8.OnUndo


    End Sub

    Public Sub OnWhatsNew() _
            Implements PropertyManagerPage2Handler8.OnWhatsNew

    End Sub

    ''' <summary>
    ''' Has no body and returns the default 0.
    ''' </summary>
    Public Function OnWindowFromHandleControlCreated(ByVal Id As Integer,
            ByVal Status As Boolean) _
            As Integer Implements PropertyManagerPage2Handler8.OnWindowFromHandleControlCreated


    End Function

    Public Sub OnGainedFocus(ByVal Id As Integer) _
            Implements PropertyManagerPage2Handler8.OnGainedFocus


    End Sub


    Public Sub OnListboxRMBUp(ByVal Id As Integer,
            ByVal PosX As Integer, ByVal PosY As Integer) _
            Implements PropertyManagerPage2Handler8.OnListboxRMBUp


    End Sub


    Public Sub OnLostFocus(ByVal Id As Integer) _
            Implements PropertyManagerPage2Handler8.OnLostFocus


    End Sub

    Public Sub OnRedo() _
            Implements PropertyManagerPage2Handler8.OnRedo



    End Sub

    ''' <summary>
    ''' Must be called before the page shows so that swApp and addinRef are set; it returns 0
    ''' unconditionally.
    ''' </summary>
    Public Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin) As Integer

        Me.swApp = sw
        Me.addinRef = addin
        Return 0

    End Function
End Class
