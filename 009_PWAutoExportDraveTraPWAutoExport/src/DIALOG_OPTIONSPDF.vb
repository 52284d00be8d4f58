''' <summary>
''' Lets the user edit PDF export options on a private clone of the caller's ExportArgumentsPDF, so
''' the caller's object is untouched until GetOptions hands back another clone. The constructor
''' loads the clone into the controls and then sets which groups are enabled. OK copies the controls
''' back into the clone. The sheet-selection button edits the clone's sheet fields directly through
''' a child dialog. The radio handlers keep the sheet-selection button in step with the chosen sheet
''' mode.
''' </summary>
Public Class DIALOG_OPTIONSPDF

#Region "VARIABLES"
  Private this_exportPDF As ExportArgumentsPDF
#End Region

#Region "CONSTRUCTOR"
  Public Sub New(ByVal exp_pdf As ExportArgumentsPDF)
    ' This call is required by the designer.
    InitializeComponent()

    'a necessita veure en conjunt tots els parametres del PDF
    this_exportPDF = exp_pdf.Clone

    ' Setting Checked only raises CheckedChanged when the value changes, so the enabled state is
    ' forced explicitly on the next line.
    STEP2_Parameters_To_Dialog(this_exportPDF)

    CHECK_PDFUSESW_CheckedChanged(Nothing, Nothing)
  End Sub
  ''' <summary>
  ''' Returns a fresh clone, so later edits by the caller don't reach this dialog's working copy.
  ''' </summary>
  Public Sub GetOptions(ByRef exp_pdf As ExportArgumentsPDF)
    'a la necessitat de tenir conjunts tots els parametres, cal retornar-los alhora
    exp_pdf = this_exportPDF.Clone
  End Sub
#End Region

#Region "CONTROLS"
  Private Sub CHECK_PDFUSESW_CheckedChanged(sender As Object, e As EventArgs) Handles CHECK_PDFUSESW.CheckedChanged
    ' Ticking the option to use the other program's own settings greys out all three groups of
    ' custom PDF options.
    STATIC_PDFOPTIONS.Enabled = Not CHECK_PDFUSESW.Checked
    STATIC_PDFOPTIONS2.Enabled = Not CHECK_PDFUSESW.Checked
    STATIC_PDFOPTIONS3.Enabled = Not CHECK_PDFUSESW.Checked
  End Sub

  Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
    Me.DialogResult = DialogResult.OK
    Me.Close()

    ' Runs after Close; a modal dialog is only hidden by Close, so the controls can still be read
    ' here.
    STEP2_Dialog_To_Parameters(this_exportPDF)
  End Sub

  Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub BUTTON_SHEETSELECTION_Click(sender As Object, e As EventArgs) Handles BUTTON_SHEETSELECTION.Click
    ' The child dialog gets the four sheet fields; on OK its GetOptions writes them back into this
    ' dialog's clone by reference.
    Using sheet_dialog = New DIALOG_SHEETSELECTION(this_exportPDF.all_sheets, this_exportPDF.sheet_str, this_exportPDF.use_exclude_list, this_exportPDF.sheet_exclude_str)
      If sheet_dialog.ShowDialog = Windows.Forms.DialogResult.OK Then sheet_dialog.GetOptions(this_exportPDF.all_sheets, this_exportPDF.sheet_str, this_exportPDF.use_exclude_list, this_exportPDF.sheet_exclude_str)
    End Using
  End Sub

#End Region

#Region "PRIVATE"
  Private Sub STEP2_Dialog_To_Parameters(ByRef e As ExportArgumentsPDF)
    e.useSWsettings = CHECK_PDFUSESW.Checked
    e.ExportInColor = CHECK_PDFINCOLOR.Checked
    e.EmbedFonts = CHECK_PDFEMBEDFONTS.Checked
    e.HighQuality = CHECK_PDFHIGHQUALITY.Checked
    e.PrintHeaderFooter = CHECK_PDFPRINTHEADER.Checked
    e.UseCurrentPrintLineWeights = CHECK_PDFLINEWEIGHTS.Checked
    e.ExportAs3D = CHECK_PDF3D.Checked
    ' Each radio stands for a file/sheet pair: for example, RADIO_PDF3 gives a single file with
    ' separate sheets. If no radio is checked, the earlier values stay.
    If RADIO_PDF1.Checked Then
      e.whichfiles = sheets_files_e.file_single
      e.whichsheets = sheets_e.sheets_active_only
    ElseIf RADIO_PDF2.Checked Then
      e.whichfiles = sheets_files_e.file_multiple
      e.whichsheets = sheets_e.sheets_separate
    ElseIf RADIO_PDF3.Checked Then
      e.whichfiles = sheets_files_e.file_single
      e.whichsheets = sheets_e.sheets_separate
    ElseIf RADIO_PDF4.Checked Then
      e.whichfiles = sheets_files_e.file_multiple
      e.whichsheets = sheets_e.sheets_all
    ElseIf RADIO_PDF5.Checked Then
      e.whichfiles = sheets_files_e.file_single
      e.whichsheets = sheets_e.sheets_all
    End If
    ' Text that isn't an integer is ignored, keeping the earlier DPI: "300" stores 300, while
    ' "abc" leaves it unchanged.
    Try
      e.PDFExportShadedDraftDPI = Convert.ToInt32(COMBO_PDFSHADEDDPI.Text)
    Catch
    End Try
    Try
      e.PDFExportOleDPI = Convert.ToInt32(COMBO_PDFOLEDPI.Text)
    Catch
    End Try
    e.PDFExportIncludeLayersNotToPrint = CHECK_INCLUDELAYERS.Checked
    e.PDFShadedEdgesWithHighQuality = CHECK_PDFSHADEDEDGESWITHHIGHQUALITY.Checked
    e.PDFExportIncludeDrawingsPaperColor = CHECK_PDFExportIncludeDrawingsPaperColor.Checked
    e.PDFIncludeBookmarks = CHECK_PDFIncludeBookmarks.Checked
    ' The four radios map in order to accuracy 0 to 3. If none is checked, the stored accuracy is
    ' kept.
    If RADIO_3DPDF1.Checked Then
      e.PDF3DAccuracy = 0
    ElseIf RADIO_3DPDF2.Checked Then
      e.PDF3DAccuracy = 1
    ElseIf RADIO_3DPDF3.Checked Then
      e.PDF3DAccuracy = 2
    ElseIf RADIO_3DPDF4.Checked Then
      e.PDF3DAccuracy = 3
    End If
    e.PDF3DLossyCompression = CHECK_3DPDF_LOSSYCOMPRESSION.Checked
  End Sub
  Private Sub STEP2_Parameters_To_Dialog(ByRef e As ExportArgumentsPDF)
    CHECK_PDFUSESW.Checked = e.useSWsettings
    CHECK_PDFINCOLOR.Checked = e.ExportInColor
    CHECK_PDFEMBEDFONTS.Checked = e.EmbedFonts
    CHECK_PDFHIGHQUALITY.Checked = e.HighQuality
    CHECK_PDFPRINTHEADER.Checked = e.PrintHeaderFooter
    CHECK_PDFLINEWEIGHTS.Checked = e.UseCurrentPrintLineWeights
    CHECK_PDF3D.Checked = e.ExportAs3D
    ' This is the inverse of the mapping above. Active-only selects RADIO_PDF1 whatever whichfiles
    ' holds. Any other whichsheets value leaves the radios as the designer set them.
    Select Case e.whichsheets
      Case sheets_e.sheets_active_only
        RADIO_PDF1.Checked = True
      Case sheets_e.sheets_separate
        If e.whichfiles = sheets_files_e.file_multiple Then
          RADIO_PDF2.Checked = True
        Else
          RADIO_PDF3.Checked = True
        End If
      Case sheets_e.sheets_all
        If e.whichfiles = sheets_files_e.file_multiple Then
          'RADIO_PDF4_Multiple
          RADIO_PDF4.Checked = True
        Else
          'RADIO_PDF5_Single
          RADIO_PDF5.Checked = True
        End If
    End Select
    ' The integer is converted to text for an exact match. If it isn't in the list, the combo
    ' keeps its default text, and that text is what OK will parse.
    Dim f = COMBO_PDFSHADEDDPI.FindStringExact(e.PDFExportShadedDraftDPI)
    If f > -1 Then COMBO_PDFSHADEDDPI.SelectedIndex = f
    f = COMBO_PDFOLEDPI.FindStringExact(e.PDFExportOleDPI)
    If f > -1 Then COMBO_PDFOLEDPI.SelectedIndex = f
    CHECK_INCLUDELAYERS.Checked = e.PDFExportIncludeLayersNotToPrint
    CHECK_PDFSHADEDEDGESWITHHIGHQUALITY.Checked = e.PDFShadedEdgesWithHighQuality
    CHECK_PDFExportIncludeDrawingsPaperColor.Checked = e.PDFExportIncludeDrawingsPaperColor
    CHECK_PDFIncludeBookmarks.Checked = e.PDFIncludeBookmarks
    Select Case e.PDF3DAccuracy
      Case 0 : RADIO_3DPDF1.Checked = True
      Case 1 : RADIO_3DPDF2.Checked = True
      Case 2 : RADIO_3DPDF3.Checked = True
      Case 3 : RADIO_3DPDF4.Checked = True
      ' An out-of-range accuracy shows as the fourth radio, so pressing OK afterwards stores 3.
      Case Else
        RADIO_3DPDF4.Checked = True
    End Select
    CHECK_3DPDF_LOSSYCOMPRESSION.Checked = e.PDF3DLossyCompression
  End Sub
  Private Sub RADIO_PDF1_CheckedChanged(sender As Object, e As EventArgs) Handles RADIO_PDF1.CheckedChanged
    RADIO_PDF3_CheckedChanged(Nothing, Nothing)
  End Sub
  Private Sub RADIO_PDF2_CheckedChanged(sender As Object, e As EventArgs) Handles RADIO_PDF2.CheckedChanged
    RADIO_PDF3_CheckedChanged(Nothing, Nothing)
  End Sub
  Private Sub RADIO_PDF3_CheckedChanged(sender As Object, e As EventArgs) Handles RADIO_PDF3.CheckedChanged
    ' Sheet selection only makes sense for the two separate-sheets modes. Every sheet radio routes
    ' here, because unchecking one radio also raises its CheckedChanged.
    BUTTON_SHEETSELECTION.Enabled = RADIO_PDF2.Checked Or RADIO_PDF3.Checked
  End Sub
  Private Sub RADIO_PDF4_CheckedChanged(sender As Object, e As EventArgs) Handles RADIO_PDF4.CheckedChanged
    RADIO_PDF3_CheckedChanged(Nothing, Nothing)
  End Sub
  Private Sub RADIO_PDF5_CheckedChanged(sender As Object, e As EventArgs) Handles RADIO_PDF5.CheckedChanged
    RADIO_PDF3_CheckedChanged(Nothing, Nothing)
  End Sub

#End Region
End Class
