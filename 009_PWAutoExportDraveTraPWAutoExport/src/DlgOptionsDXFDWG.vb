''' <summary>
''' Edits DXF/DWG export settings in a modal form that works on a private clone of the caller's
''' ExportArgumentsDXF. The constructor clones the arguments, pushes them into the controls through
''' LoadDialogByExportArguments_, then runs two change handlers once so enabled states match the
''' loaded values. OK copies the controls back into the clone through GetDialogResult_, and the
''' caller then fetches another clone with GetOptions. Most checkbox handlers route into
''' CHECK_DXFDWGUSESW_CheckedChanged, which recomputes which dependent controls are enabled. The
''' sheet-selection dialog writes straight into the clone.
''' </summary>
Public Class DlgOptionsDXFDWG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copy owned by this form; it is written on OK and by the sheet-selection dialog, and
    ''' read by GetOptions.
    ''' </summary>
    Dim exp_dxf_ As ExportArgumentsDXF


    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        ' Runs after Close; a form shown with ShowDialog is hidden, not disposed, by Close, so its
        ' controls can still be read here.
        GetDialogResult_(exp_dxf_)

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Control edits are not copied back on Cancel, but sheet selections already stored in
        ' exp_dxf_ remain in it.
        Me.Close()

    End Sub

    Public Sub New(ByVal exp_dxf As ExportArgumentsDXF)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        'create and make local Copy
        exp_dxf_ = exp_dxf.Clone
        ' Loading from the clone leaves the caller's object untouched until it calls GetOptions.
        LoadDialogByExportArguments_(exp_dxf_)

        ' Setting Checked during loading raises no CheckedChanged event when the value equals the
        ' designer default, so the handlers are called directly to sync enabled states.
        CHECK_DXFDWGUSESW_CheckedChanged(Nothing, Nothing)
        CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART_CheckedChanged(Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Hands back a fresh clone through ByRef, so later changes to this form do not reach the
    ''' caller's object.
    ''' </summary>
    Public Sub GetOptions(ByRef exp_dxf As ExportArgumentsDXF)

        'create and make local Copy
        exp_dxf = exp_dxf_.Clone

    End Sub

    ''' <summary>
    ''' Copies every control back into the arguments; a combo box with no selection (index -1) keeps
    ''' the previous value, and the selected index itself is stored.
    ''' </summary>
    Private Sub GetDialogResult_(ByRef expdxf_ As ExportArgumentsDXF)

        expdxf_.dxfuseSWsettings = CHECK_DXFDWGUSESW.Checked

        Dim selected_idx As Integer

        ' An exception here is swallowed and the field keeps its previous value.
        Try
            selected_idx = COMBO_DXFDWGVERSION.SelectedIndex
            If selected_idx > -1 Then
                expdxf_.dxfversion = selected_idx
            End If
        Catch ex As Exception

        End Try

        Try
            selected_idx = COMBO_DXFDWGFONT.SelectedIndex
            If selected_idx > -1 Then
                expdxf_.dxfoutputfonts = selected_idx
            End If
        Catch ex As Exception

        End Try

        Try
            selected_idx = COMBO_DXFDWGLINESTYLES.SelectedIndex
            If selected_idx > -1 Then
                expdxf_.dxfoutputlinestyles = selected_idx
            End If
        Catch ex As Exception

        End Try

        expdxf_.dxfmapping = CHECK_DXFDWGMAP.Checked
        expdxf_.dxfdontshowmap = CHECK_DXFDWGDONTSHOWMAP.Checked
        expdxf_.dxfmappingfiles = EDIT_DXFDWGMAPFILE.Text

        ' The checkbox state is stored as the integer 1 or 0.
        If CHECK_DXFDWGOUTPUTSCALE.Checked = True Then
            expdxf_.dxfoutputnoscale = 1
        Else
            expdxf_.dxfoutputnoscale = 0
        End If

        ' Four radio buttons map to sheet/file pairs: 1 is active sheet in one file, 2 is separate
        ' sheets in several files, 3 is all sheets in several files, 4 is all sheets in one file.
        ' If none is checked, the old values stay. LoadDialogByExportArguments_ maps these pairs
        ' back.
        If RADIO_DXFDWG1.Checked = True Then
            expdxf_.whichfiles = sheets_files_e.file_single
            expdxf_.whichsheets = sheets_e.sheets_active_only
        ElseIf RADIO_DXFDWG2.Checked = True Then
            expdxf_.whichfiles = sheets_files_e.file_multiple
            expdxf_.whichsheets = sheets_e.sheets_separate
        ElseIf RADIO_DXFDWG3.Checked = True Then
            expdxf_.whichfiles = sheets_files_e.file_multiple
            expdxf_.whichsheets = sheets_e.sheets_all
        ElseIf RADIO_DXFDWG4.Checked = True Then
            expdxf_.whichfiles = sheets_files_e.file_single
            expdxf_.whichsheets = sheets_e.sheets_all
        End If

        ' Inverted flag: a checked box means bend lines are kept, so dxfremovebendlines becomes 0.
        If CHECK_DXFBENDLINES.Checked = True Then
            expdxf_.dxfremovebendlines = 0
        Else
            expdxf_.dxfremovebendlines = 1
        End If
        CHECK_DXFBENDLINES.Checked = (expdxf_.dxfremovebendlines = 0)

        expdxf_.dxfexpgeometry = CHECK_DXFEXPGEOMETRY.Checked
        expdxf_.dxfexphiddenedges = CHECK_DXFEXPHIDDENEDGES.Checked
        expdxf_.dxfexpsketches = CHECK_DXFEXPSKECTHES.Checked
        expdxf_.dxfexplibfeatures = CHECK_DXFEXPLIBFEATURES.Checked
        expdxf_.dxfexpformingtools = CHECK_DXFEXPFORMINGTOOLS.Checked
        expdxf_.dxfexpboundingbox = CHECK_DXFEXPBOUNDINGBOX.Checked

        expdxf_.dxfsaveassinglefile = RADIO_DXFDWG_ONEFILEONLY1.Checked
        expdxf_.dxfendpointmerging = CHECK_DXFDWGENDPOINTMERGING.Checked

        Try

            ' Commas become dots before an invariant-culture parse, so "0,5" and "0.5" both give
            ' 0.5. Text such as "1,000.5" becomes "1.000.5", fails to parse, and the old gap is
            ' kept.
            expdxf_.dxftolerancegap = Convert.ToDouble(EDIT_DXFDWGENDPOINTMERGINGGAP.Text.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)

        Catch ex As Exception

        End Try

        expdxf_.dxfhighqualitydwgexport = CHECK_DXFDWGHIGHQUALITY.Checked

        ' Only the first spline radio is read; the second one is implied by False.
        expdxf_.dxfexportsplinesassplines = RADIO_DXFDWG_SPLINE1.Checked

        ' The list is rebuilt from checked positions. Index i below the US array length stores the
        ' US name at that position even when German names are shown, which relies on both arrays
        ' using the same order. Higher indices are user-added names and are stored as their text.
        expdxf_.dxfexpannotationviewnames.Clear()
        For Each i As Integer In chkListBoxAnnoNames.CheckedIndices
            If i < expdxf_.AnnotationViewNames_us.Length Then
                expdxf_.dxfexpannotationviewnames.Add(expdxf_.AnnotationViewNames_us(i))
            Else
                expdxf_.dxfexpannotationviewnames.Add(chkListBoxAnnoNames.Items(i).ToString)
            End If
        Next

        expdxf_.dxfexpannotationviewfromsheetmetalparts = CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART.Checked

    End Sub

    ''' <summary>
    ''' Pushes every argument into its control; a combo index outside the item count makes the combo
    ''' box raise an exception.
    ''' </summary>
    Private Sub LoadDialogByExportArguments_(ByRef expdxf_ As ExportArgumentsDXF)

        CHECK_DXFDWGUSESW.Checked = expdxf_.dxfuseSWsettings
        COMBO_DXFDWGVERSION.SelectedIndex = expdxf_.dxfversion

        COMBO_DXFDWGFONT.SelectedIndex = expdxf_.dxfoutputfonts
        COMBO_DXFDWGLINESTYLES.SelectedIndex = expdxf_.dxfoutputlinestyles
        CHECK_DXFDWGMAP.Checked = expdxf_.dxfmapping
        CHECK_DXFDWGDONTSHOWMAP.Checked = expdxf_.dxfdontshowmap
        EDIT_DXFDWGMAPFILE.Text = expdxf_.dxfmappingfiles

        CHECK_DXFDWGOUTPUTSCALE.Checked = (expdxf_.dxfoutputnoscale <> 0)

        ' Any other whichsheets value leaves the radio buttons in their designer state.
        Select Case expdxf_.whichsheets
            Case sheets_e.sheets_active_only
                RADIO_DXFDWG1.Checked = True
            Case sheets_e.sheets_separate
                RADIO_DXFDWG2.Checked = True
            Case sheets_e.sheets_all
                If expdxf_.whichfiles = sheets_files_e.file_multiple Then
                    RADIO_DXFDWG3.Checked = True
                Else
                    RADIO_DXFDWG4.Checked = True
                End If
        End Select

        CHECK_DXFBENDLINES.Checked = (expdxf_.dxfremovebendlines = 0)

        CHECK_DXFEXPGEOMETRY.Checked = expdxf_.dxfexpgeometry
        CHECK_DXFEXPHIDDENEDGES.Checked = expdxf_.dxfexphiddenedges
        CHECK_DXFEXPSKECTHES.Checked = expdxf_.dxfexpsketches
        CHECK_DXFEXPLIBFEATURES.Checked = expdxf_.dxfexplibfeatures
        CHECK_DXFEXPFORMINGTOOLS.Checked = expdxf_.dxfexpformingtools
        CHECK_DXFEXPBOUNDINGBOX.Checked = expdxf_.dxfexpboundingbox

        RADIO_DXFDWG_ONEFILEONLY1.Checked = expdxf_.dxfsaveassinglefile
        ' Both radios are set explicitly so the pair always reflects the stored flag.
        RADIO_DXFDWG_ONEFILEONLY2.Checked = Not expdxf_.dxfsaveassinglefile

        CHECK_DXFDWGENDPOINTMERGING.Checked = expdxf_.dxfendpointmerging
        EDIT_DXFDWGENDPOINTMERGINGGAP.Text = expdxf_.dxftolerancegap.ToString(System.Globalization.CultureInfo.InvariantCulture)
        CHECK_DXFDWGHIGHQUALITY.Checked = expdxf_.dxfhighqualitydwgexport

        RADIO_DXFDWG_SPLINE1.Checked = expdxf_.dxfexportsplinesassplines
        RADIO_DXFDWG_SPLINE2.Checked = Not RADIO_DXFDWG_SPLINE1.Checked

        chkListBoxAnnoNames.Items.Clear()
        ' The culture name is uppercased and its first two letters are compared, so "de-DE" or
        ' "de-AT" shows German names and every other culture shows US names.
        If System.Globalization.CultureInfo.CurrentCulture.ToString.ToUpper.Substring(0, 2) = "DE" Then
            chkListBoxAnnoNames.Items.AddRange(expdxf_.AnnotationViewNames_ger)
        Else
            chkListBoxAnnoNames.Items.AddRange(expdxf_.AnnotationViewNames_us)

        End If


        'Copy to single List out of double List
        If expdxf_.dxfexpannotationviewnames.Count > 0 Then

            ' Stored names are always US names, so they are looked up in the US array. The found
            ' position is checked in the displayed list, whichever language it uses.
            Dim expannotationviewnames_exist As New List(Of String)
            expannotationviewnames_exist.AddRange(expdxf_.AnnotationViewNames_us)

            Dim ipos As Integer


            For Each cansvn As String In expdxf_.dxfexpannotationviewnames

                ipos = expannotationviewnames_exist.IndexOf(cansvn)

                If ipos > -1 Then

                    chkListBoxAnnoNames.SetItemChecked(ipos, True)

                Else

                    ' A stored name missing from the US array, such as a custom one, is appended
                    ' and checked.
                    Dim idx As Integer = chkListBoxAnnoNames.Items.Add(cansvn)

                    If idx > -1 Then chkListBoxAnnoNames.SetItemChecked(idx, True)


                End If


            Next

        Else

            ' With no stored names, the first entry is checked as the default; this needs at least
            ' one item in the list.
            chkListBoxAnnoNames.SetItemChecked(0, True)

        End If

        CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART.Checked = expdxf_.dxfexpannotationviewfromsheetmetalparts

    End Sub

    ''' <summary>
    ''' When the use-SW-settings box is checked, all of GroupBox1 is disabled. Otherwise the
    ''' map-file, gap/high-quality and base-scale controls follow their own checkboxes.
    ''' </summary>
    Private Sub CHECK_DXFDWGUSESW_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CHECK_DXFDWGUSESW.CheckedChanged

        If CHECK_DXFDWGUSESW.Checked = True Then
            GroupBox1.Enabled = False
        Else
            GroupBox1.Enabled = True

            STATIC_TEXTDXFDWGMAPFILE.Enabled = CHECK_DXFDWGMAP.Checked
            EDIT_DXFDWGMAPFILE.Enabled = CHECK_DXFDWGMAP.Checked
            BUTTON_DXFDWGSEARCHFILE.Enabled = CHECK_DXFDWGMAP.Checked
            CHECK_DXFDWGDONTSHOWMAP.Enabled = CHECK_DXFDWGMAP.Checked

            EDIT_DXFDWGENDPOINTMERGINGGAP.Enabled = CHECK_DXFDWGENDPOINTMERGING.Checked
            CHECK_DXFDWGHIGHQUALITY.Enabled = CHECK_DXFDWGENDPOINTMERGING.Checked

            STATIC_TEXTDXFDWGBASESCALE.Enabled = CHECK_DXFDWGOUTPUTSCALE.Checked
            COMBO_TEXTDXFDWGBASESCALE.Enabled = CHECK_DXFDWGOUTPUTSCALE.Checked
        End If
    End Sub

    ''' <summary>
    ''' Shares the logic for the other three radios: the sheet-selection button is enabled only for
    ''' options 2 and 3, the multi-file choices.
    ''' </summary>
    Private Sub RADIO_DXFDWG1_CheckedChanged(ByVal sender As Object, e As EventArgs) Handles RADIO_DXFDWG1.CheckedChanged

        RADIO_DXFDWG_CheckedChanged(Nothing, Nothing)

    End Sub

    Private Sub RADIO_DXFDWG_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RADIO_DXFDWG2.CheckedChanged, RADIO_DXFDWG3.CheckedChanged, RADIO_DXFDWG4.CheckedChanged

        If RADIO_DXFDWG2.Checked = True Or RADIO_DXFDWG3.Checked = True Then
            BUTTON_SHEETSELECTION.Enabled = True
        Else
            BUTTON_SHEETSELECTION.Enabled = False
        End If
    End Sub

    Private Sub CHECK_DXFDWGMAP_CheckedChanged(sender As Object, e As EventArgs) Handles CHECK_DXFDWGMAP.CheckedChanged
        CHECK_DXFDWGUSESW_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub BUTTON_DXFDWGSEARCHFILE_Click(sender As Object, e As EventArgs) Handles BUTTON_DXFDWGSEARCHFILE.Click
        Dim openfile As New OpenFileDialog
        ' Dialog title and file filter come from the add-in's localized resource strings.
        Dim rm As New System.Resources.ResourceManager("DraveTra.PWAutoExport.Resources.LanguageFiles.Resources", GetType(SwAddin).Assembly)

        openfile.Title = rm.GetString("str5225")
        openfile.Filter = rm.GetString("str5381")
        openfile.CheckFileExists = True
        openfile.Multiselect = False

        If openfile.ShowDialog() = DialogResult.OK Then
            EDIT_DXFDWGMAPFILE.Text = openfile.FileName
        End If


    End Sub

    Private Sub BUTTON_SHEETSELECTION_Click(sender As Object, e As EventArgs) Handles BUTTON_SHEETSELECTION.Click

        ' The sub-dialog starts from the clone's current sheet settings, and on OK writes them
        ' straight into the clone.
        Dim sheet_dialog As New DIALOG_SHEETSELECTION(exp_dxf_.all_sheets, exp_dxf_.sheet_str, exp_dxf_.use_exclude_list, exp_dxf_.sheet_exclude_str)

        If sheet_dialog.ShowDialog = DialogResult.OK Then

            sheet_dialog.GetOptions(exp_dxf_.all_sheets, exp_dxf_.sheet_str, exp_dxf_.use_exclude_list, exp_dxf_.sheet_exclude_str)

        End If
        ' A form shown with ShowDialog is not disposed by closing, so it is disposed here.
        sheet_dialog.Dispose()
    End Sub

    Private Sub CHECK_DXFDWGENDPOINTMERGING_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CHECK_DXFDWGENDPOINTMERGING.CheckedChanged
        CHECK_DXFDWGUSESW_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub btnAddModelName_Click(sender As Object, e As EventArgs) Handles btnAddModelName.Click

        Dim tmp_name As String

        tmp_name = txtAddModelName.Text.Trim

        If String.IsNullOrEmpty(tmp_name) Then
            Exit Sub
        End If

        ' A leading "*" marks the built-in names, so typed names may not start with it.
        If tmp_name.Substring(0, 1) = "*" Then
            MessageBox.Show("Special ModelNames must be choosed by the list above…")
            Exit Sub
        End If

        'Check if Name allready exists in List
        Dim idx As Integer = chkListBoxAnnoNames.FindStringExact(tmp_name)

        ' FindStringExact ignores case, so a name that differs only in letter case is treated as a
        ' duplicate and not added.
        If idx <> -1 Then Exit Sub

        idx = chkListBoxAnnoNames.Items.Add(tmp_name)

        If idx > -1 Then
            chkListBoxAnnoNames.SetItemChecked(idx, True)
            chkListBoxAnnoNames.SelectedIndex = idx
        End If


    End Sub

    Private Sub btnResetModelNames_Click(sender As Object, e As EventArgs) Handles btnResetModelNames.Click
        ' Removes items from the end until it reaches the first item starting with "*". This keeps
        ' the built-in names, as long as every user-added name comes after them.
        For i = chkListBoxAnnoNames.Items.Count - 1 To 0 Step -1

            If chkListBoxAnnoNames.Items(i).ToString.Substring(0, 1) = "*" Then
                Exit For
            End If
            chkListBoxAnnoNames.Items.RemoveAt(i)

        Next

    End Sub


    Private Sub CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART.CheckedChanged

        ' Checking the sheet-metal-part option disables the annotation-name group.
        GroupBox5.Enabled = Not CHECK_DXFANNOTATIONVIEWROMSHEETMETALPART.Checked

    End Sub

    Private Sub CHECK_DXFDWGOUTPUTSCALE_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CHECK_DXFDWGOUTPUTSCALE.CheckedChanged
        CHECK_DXFDWGUSESW_CheckedChanged(Nothing, Nothing)
    End Sub

End Class
