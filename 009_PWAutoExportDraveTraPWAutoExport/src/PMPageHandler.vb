' Handles the events of a SolidWorks PropertyManager page that edits export options, while the
' UserPMPage object holds the control state and the add-in holds the stored options. Init must run
' first, because every handler reads the three references it stores. Pressing OK applies the page
' input and any other close reason resets it, so stored options change only on OK. The buttons let
' the user browse for an INI file, load options from it, write the current options back to it, or
' write them to a newly chosen file. After the page closes, the FeatureManager pane is restored to
' the width the page recorded.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished

Public Class PMPageHandler
    Implements PropertyManagerPage2Handler8

    ''' <summary>
    ''' Set once by Init and used by every handler; no handler checks them for Nothing, so an event
    ''' arriving before Init would fail.
    ''' </summary>
    Dim swApp As SldWorks
    Dim userAddin As SwAddin
    Dim userPage As UserPMPage

    ''' <summary>
    ''' Hands in the application, the add-in and the page object that the event handlers delegate
    ''' to; it must be called before the page is shown.
    ''' </summary>
    Function Init(ByVal sw As SldWorks, ByVal addin As SwAddin, ByVal page As UserPMPage) As Integer
        swApp = sw
        userAddin = addin
        userPage = page
    End Function

    Public Sub AfterClose() Implements PropertyManagerPage2Handler8.AfterClose
        Debug.Indent()

        ' Restores the FeatureManager pane of the active document to the width the page saved in
        ' iInitialPageWidth when it opened.
        Dim arg = CType(swApp.ActiveDoc, ModelDoc2)
        arg.SetFeatureManagerWidth(userPage.iInitialPageWidth)
    End Sub

    Public Sub OnCheckboxCheck(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler8.OnCheckboxCheck
    End Sub

    ''' <summary>
    ''' The Okay reason is the only one that applies input; cancel and every other close reason
    ''' falls to the Else branch and discards the edits through ResetInput.
    ''' </summary>
    Public Sub OnClose(ByVal reason As Integer) Implements PropertyManagerPage2Handler8.OnClose
        Debug.Indent()

        '--------------------------------------------------------------------------------
        ' In general, user input parameters should always be stored in the add-in's
        ' member variables, and need to be applied to the software only after the user
        ' clicks on OK.  This way, SolidWorks supports "cancel" of add-in or PM page
        ' data, and the user can always revert back to his original settings if
        ' anything goes wrong.
        '--------------------------------------------------------------------------------
        ' Delegate to user PMPage object
        If reason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then

            ' ApplyUserInput reports its failure text through this variable, and that text is then
            ' shown to the user.
            Dim error_message As String = ""

            If Not userPage.ApplyUserInput(error_message) Then

                ' Every message box in this class puts the executing assembly's name and a colon
                ' before the text, so the user can tell which add-in raised it.
                swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & error_message, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)

                ' Use Err.Raise instead of throwing an exception to avoid crashing
                ' in Add-in mode
                Err.Raise(0)
                Return
            End If

        Else
            ' Do not apply any option changes, just reset the options to their
            ' previous state
            userPage.ResetInput()

        End If
    End Sub

    Public Sub OnComboboxEditChanged(ByVal id As Integer, ByVal text As String) Implements PropertyManagerPage2Handler8.OnComboboxEditChanged
    End Sub

    Public Function OnActiveXControlCreated(ByVal id As Integer, ByVal status As Boolean) As Integer Implements PropertyManagerPage2Handler8.OnActiveXControlCreated
        Return -1
    End Function

    ''' <summary>
    ''' Select Case compares the control id with each button id field of the page in order, so an id
    ''' that matches no button is ignored.
    ''' </summary>
    Public Sub OnButtonPress(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnButtonPress

        Select Case id

            Case userPage.buttonFilenameID ' Browse button
                Dim ofd As New OpenFileDialog

                ' Use the current folder of the Options field for the initial folder
                Try
                    ' A path that GetDirectoryName rejects, such as an empty or malformed field,
                    ' lands in the Catch and the dialog opens without a set initial folder.
                    ofd.InitialDirectory = IO.Path.GetDirectoryName(userPage.textFilename.Text)
                Catch ex As Exception
                    ofd.InitialDirectory = ""
                End Try

                ' A filter string holds description|pattern pairs; there is one pair here, so
                ' FilterIndex 1 selects it.
                ofd.Filter = "DraveTra INI File (*.ini)|*.INI"
                ofd.FilterIndex = 1
                ' The field changes only when the user confirms, so cancelling the dialog keeps
                ' the earlier path.
                If ofd.ShowDialog = DialogResult.OK Then
                    userPage.textFilename.Text = ofd.FileName
                End If


            Case userPage.buttonLoadOptionsID   ' Load option values button

                ' The extension is lowercased before the check, so "C:\opts\a.INI" passes while
                ' "a.txt" fails; the file is checked for existence only after the extension
                ' passes, so the hint holds the first failure.
                Dim sFiletypeHint As String = String.Empty
                If IO.Path.GetExtension(userPage.textFilename.Text).ToLower <> ".ini" Then sFiletypeHint = "File Extension Must Be INI"
                If String.IsNullOrEmpty(sFiletypeHint) Then
                    If Not System.IO.File.Exists(userPage.textFilename.Text) Then sFiletypeHint = "File Not Found"
                End If

                If String.IsNullOrEmpty(sFiletypeHint) Then

                    ' After ReloadOptions, the checkbox and filename are read back from the
                    ' add-in's options, so the field can end up showing the stored template_file
                    ' rather than the path the user typed.
                    Call userPage.ReloadOptions(userPage.textFilename.Text)

                    userPage.templateGroup.Checked = userAddin.GetOptions.use_template_file
                    userPage.textFilename.Text = userAddin.GetOptions.template_file

                    ' Shows or hides the group's controls to match the new check state, as
                    ' OnGroupCheck does when the user ticks the group.
                    userPage.ShowGroupControls(userPage.templateGroupID, userPage.templateGroup.Checked)

                Else
                    swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & sFiletypeHint, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                End If

            Case userPage.buttonSaveOptionsID    ' Save button

                ' Uses the same checks as Load, so Save writes only to an existing .ini file; a
                ' new file needs Save As.
                Dim sFiletypeHint As String = String.Empty
                If IO.Path.GetExtension(userPage.textFilename.Text).ToLower <> ".ini" Then sFiletypeHint = "File Extension Must Be INI"
                If String.IsNullOrEmpty(sFiletypeHint) Then
                    If Not System.IO.File.Exists(userPage.textFilename.Text) Then sFiletypeHint = "File Not Found"
                End If

                If String.IsNullOrEmpty(sFiletypeHint) Then

                    ' Apply the current user inputs to the DraveTra application first
                    If userPage.ApplyUserInput(sFiletypeHint) Then
                        ' Write values to the INI file
                        If Not userAddin.GetAutoExport.GetDraveTraLibrary.CreateINIFileFromRegistryPath(DraveTraLibrary.clsDraveTra.sREGISTRY_PATH_AUTOEXPORT, userPage.textFilename.Text) Then
                            sFiletypeHint = "Failed To Write Parameters To INI File"
                        End If
                    Else
                        ' failed to apply user entered values
                        swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & sFiletypeHint, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                        Exit Sub
                    End If

                    If Not userAddin.GetAutoExport.GetDraveTraLibrary.CreateINIFileFromRegistryPath(DraveTraLibrary.clsDraveTra.sREGISTRY_PATH_AUTOEXPORT, userPage.textFilename.Text) Then sFiletypeHint = "Failed To Write Parameters To INI File"

                End If

                ' A non-empty hint here is either a validation failure or a write failure, and it
                ' is shown in a single message.
                If Not String.IsNullOrEmpty(sFiletypeHint) Then swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & sFiletypeHint, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)

            Case userPage.buttonSaveAsOptionsID    ' Save As button

                ' ApplyUserInput runs before the dialog opens, so the values written to the new
                ' file include the current page edits.
                Dim oSFD As New SaveFileDialog
                Dim sApplyUserInputMessage As String = String.Empty
                ' When applying fails while the INI file exists, the error is shown and the dialog does
                ' not open. With no INI file yet, the stored options go into the new file.
                If Not userPage.ApplyUserInput(sApplyUserInputMessage) AndAlso IO.File.Exists(userPage.textFilename.Text) Then  ' Update user input variables for correct filename and output folder
                    swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & sApplyUserInputMessage, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                    Exit Sub
                End If

                ' Use the current folder of the Options field for the initial folder
                Try
                    oSFD.InitialDirectory = IO.Path.GetDirectoryName(userPage.textFilename.Text)
                Catch ex As Exception
                    oSFD.InitialDirectory = ""
                End Try

                ' Setup options
                oSFD.DefaultExt = ".ini"
                oSFD.Filter = "DraveTra INI File (*.ini)|*.INI"
                oSFD.Title = "Save INI File To"
                ' Turned off so the user can type the name of a file that does not exist yet.
                oSFD.CheckFileExists = False

                If oSFD.ShowDialog = DialogResult.OK Then

                    ' Write values to the INI file
                    If userAddin.GetAutoExport.GetDraveTraLibrary.CreateINIFileFromRegistryPath(DraveTraLibrary.clsDraveTra.sREGISTRY_PATH_AUTOEXPORT, oSFD.FileName) Then
                        ' The field is filled with the new path only when it was blank; if it held
                        ' "C:\a.ini" and the user saved to "C:\b.ini", it still shows "C:\a.ini".
                        If userPage.textFilename.Text.Trim = "" Then
                            userPage.textFilename.Text = oSFD.FileName
                        End If
                    Else
                        swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & "Failed To Write Parameters To INI File", swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                    End If
                End If
        End Select
    End Sub

    Public Sub OnComboboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler8.OnComboboxSelectionChanged
    End Sub

    Public Sub OnGroupCheck(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler8.OnGroupCheck
        ' Forwards the group id and its new checked state so the page can show or hide that
        ' group's controls.
        userPage.ShowGroupControls(id, status)
    End Sub

    Public Sub OnGroupExpand(ByVal id As Integer, ByVal status As Boolean) Implements PropertyManagerPage2Handler8.OnGroupExpand
    End Sub

    Public Function OnHelp() As Boolean Implements PropertyManagerPage2Handler8.OnHelp

        ' User clicked the help button in the PropertyManager, show the help document.
        ' Everything must be in the same folder as the dll and addin registration.

        Dim helpFile As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\DraveTra_Automatic_Export_Add-In.pdf"
        If System.IO.File.Exists(helpFile) Then
            ' Process.Start on a document path opens it with the program the shell associates with
            ' .pdf files.
            System.Diagnostics.Process.Start(helpFile)
        Else
            swApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name() & ": " & "Could not find help file: " & helpFile, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
        End If

        ' Returns True whether or not the file was found, since a missing file has already been
        ' reported to the user.
        Return True
    End Function

    Public Sub OnListboxSelectionChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler8.OnListboxSelectionChanged
    End Sub

    ''' <summary>
    ''' Returning True lets the page move to the next page; OnPreviousPage does the same for the
    ''' previous one.
    ''' </summary>
    Public Function OnNextPage() As Boolean Implements PropertyManagerPage2Handler8.OnNextPage
        Return True
    End Function

    Public Sub OnNumberboxChanged(ByVal id As Integer, ByVal val As Double) Implements PropertyManagerPage2Handler8.OnNumberboxChanged
    End Sub

    Public Sub OnOptionCheck(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnOptionCheck
    End Sub

    Public Function OnPreviousPage() As Boolean Implements PropertyManagerPage2Handler8.OnPreviousPage
        Return True
    End Function

    ''' <summary>
    ''' The selection-box, focus, slider, popup and undo/redo handlers below are left empty because
    ''' the page reacts only to button, group and close events.
    ''' </summary>
    Public Sub OnSelectionboxCalloutCreated(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxCalloutCreated
    End Sub

    Public Sub OnSelectionboxCalloutDestroyed(ByVal id As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxCalloutDestroyed
    End Sub

    Public Sub OnSelectionboxFocusChanged(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxFocusChanged
    End Sub

    Public Sub OnSelectionboxListChanged(ByVal id As Integer, ByVal item As Integer) Implements PropertyManagerPage2Handler8.OnSelectionboxListChanged
    End Sub

    Public Sub OnTextboxChanged(ByVal id As Integer, ByVal text As String) Implements PropertyManagerPage2Handler8.OnTextboxChanged
    End Sub

    Public Sub AfterActivation() Implements PropertyManagerPage2Handler8.AfterActivation
    End Sub

    ''' <summary>
    ''' No value is assigned, so the Boolean default False is returned; OnPreview, OnSubmitSelection
    ''' and OnTabClicked behave the same way.
    ''' </summary>
    Public Function OnKeystroke(ByVal Wparam As Integer, ByVal Message As Integer, ByVal Lparam As Integer, ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler8.OnKeystroke
    End Function

    Public Sub OnPopupMenuItem(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnPopupMenuItem
    End Sub

    Public Sub OnPopupMenuItemUpdate(ByVal Id As Integer, ByRef retval As Integer) Implements PropertyManagerPage2Handler8.OnPopupMenuItemUpdate
    End Sub

    Public Function OnPreview() As Boolean Implements PropertyManagerPage2Handler8.OnPreview
    End Function

    Public Sub OnSliderPositionChanged(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler8.OnSliderPositionChanged
    End Sub

    Public Sub OnSliderTrackingCompleted(ByVal Id As Integer, ByVal Value As Double) Implements PropertyManagerPage2Handler8.OnSliderTrackingCompleted
    End Sub

    Public Function OnSubmitSelection(ByVal Id As Integer, ByVal Selection As Object, ByVal SelType As Integer, ByRef ItemText As String) As Boolean Implements PropertyManagerPage2Handler8.OnSubmitSelection
    End Function

    Public Function OnTabClicked(ByVal Id As Integer) As Boolean Implements PropertyManagerPage2Handler8.OnTabClicked
    End Function

    Public Sub OnUndo() Implements PropertyManagerPage2Handler8.OnUndo
    End Sub

    Public Sub OnWhatsNew() Implements PropertyManagerPage2Handler8.OnWhatsNew
    End Sub

    Public Function OnWindowFromHandleControlCreated(ByVal Id As Integer, ByVal Status As Boolean) As Integer Implements PropertyManagerPage2Handler8.OnWindowFromHandleControlCreated
        ' When Status is True, nothing is assigned, so the Integer default of 0 is returned.
        If Not Status Then Return 1
    End Function

    Public Sub OnGainedFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnGainedFocus
    End Sub

    Public Sub OnListboxRMBUp(ByVal Id As Integer, ByVal PosX As Integer, ByVal PosY As Integer) Implements PropertyManagerPage2Handler8.OnListboxRMBUp
    End Sub

    Public Sub OnLostFocus(ByVal Id As Integer) Implements PropertyManagerPage2Handler8.OnLostFocus
    End Sub

    Public Sub OnRedo() Implements PropertyManagerPage2Handler8.OnRedo
    End Sub
End Class
