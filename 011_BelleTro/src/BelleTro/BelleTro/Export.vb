' A Windows Forms dialog for editing export settings and choosing the file to export to. The
' constructor stores a clone of the given cSettings and fills the controls from it with Load_GUI.
' The browse buttons put the chosen template paths into both that copy and the text boxes. OK
' writes every control back with Save_GUI, then asks for an export file name. The caller reads the
' results through GetSettings and ExportFilename.
Namespace BelleTro.BelleTro
Public Class Export
	Private mOptions As cSettings = Nothing
	Private mExportFilename As String = ""
	Public ReadOnly Property GetSettings() As cSettings
		Get
			' Hands out a Clone of the working settings rather than the field itself.
			Return mOptions.Clone()
		End Get
	End Property
	Public ReadOnly Property ExportFilename() As String
		Get
			Return mExportFilename
		End Get
	End Property

	Public Sub New(ByVal oOptions As cSettings)
		' This call is required by the designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
		mOptions = oOptions.Clone()
		Load_GUI()
	End Sub

	Private Sub Load_GUI()
		txtTemplateFile.Text = mOptions.Export_ExcelTemplateFile
		' Putting the caret at the end and scrolling keeps the file name at the end of a long path
		' in view.
		txtTemplateFile.SelectionStart = txtTemplateFile.Text.Length
		txtTemplateFile.ScrollToCaret()

		txtTemplateFileHtml.Text = mOptions.Export_HtmlTemplateFile
		txtTemplateFileHtml.SelectionStart = txtTemplateFileHtml.Text.Length
		txtTemplateFileHtml.ScrollToCaret()

		optTab.Checked = mOptions.Export_UseSeparatorTabstop
		optSemicolon.Checked = mOptions.Export_UseSeparatorSemicolon
		optComma.Checked = mOptions.Export_UseSeparatorComma
		optSpace.Checked = mOptions.Export_UseSeparatorSpace
		optOthers.Checked = mOptions.Export_UseSeparatorOthers
		txtOthers.Text = mOptions.Export_TextOthers
	End Sub

	Private Sub Save_GUI()
		mOptions.Export_ExcelTemplateFile = txtTemplateFile.Text
		mOptions.Export_HtmlTemplateFile = txtTemplateFileHtml.Text

		mOptions.Export_UseSeparatorTabstop = optTab.Checked
		mOptions.Export_UseSeparatorSemicolon = optSemicolon.Checked
		mOptions.Export_UseSeparatorComma = optComma.Checked
		mOptions.Export_UseSeparatorSpace = optSpace.Checked
		mOptions.Export_UseSeparatorOthers = optOthers.Checked
		mOptions.Export_TextOthers = txtOthers.Text
	End Sub

	Private Sub btnSearchFile_Click(sender As Object, e As EventArgs) Handles btnSearchFile.Click
		If txtTemplateFile.Text.Trim() <> "" Then
			' GetDirectoryName runs only for non-blank text, so an empty or whitespace-only box
			' keeps the dialog's default folder; "C:\t\a.xlsx" gives "C:\t".
			openFileDialogExcelTemplate.InitialDirectory = System.IO.Path.GetDirectoryName(txtTemplateFile.Text)
		End If
		openFileDialogExcelTemplate.FileName = txtTemplateFile.Text
		If openFileDialogExcelTemplate.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
			' One selection runs the loop once; with several, the last path wins.
			For Each filename In openFileDialogExcelTemplate.FileNames
				mOptions.Export_ExcelTemplateFile = filename
				txtTemplateFile.Text = filename
				txtTemplateFile.SelectionStart = txtTemplateFile.Text.Length
				txtTemplateFile.ScrollToCaret()
			Next
		End If
	End Sub

	Private Sub button_ok_Click(sender As Object, e As EventArgs) Handles button_ok.Click
		' Settings are saved before the save dialog, so they stay updated even when that dialog is
		' cancelled.
		Save_GUI()
		If saveFileDialogExport.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
			For Each filename In saveFileDialogExport.FileNames
				mExportFilename = filename
			Next
		Else
			' Resetting DialogResult to None keeps the modal form open after a cancelled file
			' choice.
			DialogResult = System.Windows.Forms.DialogResult.None
		End If
	End Sub

	Private Sub button_cancel_Click(sender As Object, e As EventArgs) Handles button_cancel.Click
	End Sub

	Private Sub btnSearchFileHtml_Click(sender As Object, e As EventArgs) Handles btnSearchFileHtml.Click
		If txtTemplateFileHtml.Text.Trim() <> "" Then
			openFileDialogHtmlTemplate.InitialDirectory = System.IO.Path.GetDirectoryName(txtTemplateFileHtml.Text)
		End If
		' Same flow as the Excel template browse, applied to the HTML template.
		openFileDialogHtmlTemplate.FileName = txtTemplateFileHtml.Text
		If openFileDialogHtmlTemplate.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
			For Each filename In openFileDialogHtmlTemplate.FileNames
				mOptions.Export_HtmlTemplateFile = filename
				txtTemplateFileHtml.Text = filename
				txtTemplateFileHtml.SelectionStart = txtTemplateFileHtml.Text.Length
				txtTemplateFileHtml.ScrollToCaret()
			Next
		End If
	End Sub
End Class
End Namespace
