' Connects the part, assembly and drawing grids and the three export-file buttons to modal dialogs
' that edit the shared _currentOptions object and the grid cells. A cell click in any of the grids
' is routed by column name. The style column browses for a folder, the template column edits a
' file-name template, and the options column opens a per-format options dialog. Dirty check box
' and combo box cells are committed at once, so value changes are raised without waiting for the
' cell to lose focus. The disable-cell classes add an Enabled flag that the options-column
' handlers read. Their Paint overrides draw grayed visuals while that flag is False.
Imports System.Runtime.InteropServices

Imports PWAutoExport.DraveTra.PWAutoExport.Kernel
Imports DraveTraLibrary

Partial Public Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    'button click
    Private Sub ShowFileFormatDialog(ByRef filedef As String, ByVal text As String, ByVal def As String, ByVal extension As String, ByVal isSLDPRTFile As Boolean, ByVal isSLDASMFile As Boolean, ByVal isSLDDRWFile As Boolean)
        ' filedef is ByRef and is replaced only when the dialog returns OK, so on Cancel the
        ' caller keeps its own value. The dialog gets a one-item list of selectable formats
        ' holding def, which is an empty string when called from the export-file buttons.
        Dim FileformatsDef As New List(Of String) From {
            def
        }

        Dim Selected As String = ""

        ' A blank or whitespace-only definition falls back to text, the default definition chosen
        ' by the caller, so the dialog always opens with something preselected.
        If String.IsNullOrEmpty(filedef) OrElse filedef.Trim = "" Then
            Selected = text
        Else
            Selected = filedef
        End If

        ' The three Boolean file-kind flags pass through unchanged. Every caller in this class
        ' sets exactly one of them to True.
        Dim DlgAddExtension As CDlgOptionsFileformatDef = New CDlgOptionsFileformatDef(Selected, FileformatsDef, 0,
                                                                      False, False, True, isSLDPRTFile, isSLDASMFile, isSLDDRWFile, "")
        If DlgAddExtension.ShowDialog() = DialogResult.OK Then
            filedef = DlgAddExtension.FileformatDef
        End If
    End Sub

    ''' <summary>
    ''' Matches by substring with IndexOf, so the first branch whose type occurs in ext wins.
    ''' DWG and DXF are tested before PDF, SLDPRT, image and eDrawings, so keep that order
    ''' when adding types. If nothing matches, no dialog opens. The grids pass ext lowercased and
    ''' IndexOf here is case-sensitive.
    ''' </summary>
    Private Sub ShowExportOptionsDialog(ByVal ext As String)
        ' Only the DWG/DXF branch assigns dlgdef. The other branches declare their own dialog
        ' locals.
        Dim dlgdef As DlgOptionsDXFDWG
        ' Or evaluates both IndexOf calls. A match on either type is enough to choose the shared
        ' DXF/DWG options object.
        If ext.IndexOf(ExportFileTyp.pwDWG.ToStr) > -1 Or ext.IndexOf(ExportFileTyp.pwDXF.ToStr) > -1 Then
            ' Open the form to set its properties
            dlgdef = New DlgOptionsDXFDWG(_currentOptions.ex_args_dxf)
            ' Options are read back into _currentOptions only when the dialog ends with OK.
            If dlgdef.ShowDialog = DialogResult.OK Then
                dlgdef.GetOptions(Me._currentOptions.ex_args_dxf)
            End If
        ElseIf ext.IndexOf(ExportFileTyp.pwPDF.ToStr) > -1 Then
            ' Open the form to set its properties
            Dim dlgpdf As New DIALOG_OPTIONSPDF(Me._currentOptions.ex_args_pdf)
            If dlgpdf.ShowDialog = DialogResult.OK Then
                dlgpdf.GetOptions(Me._currentOptions.ex_args_pdf)
            End If
        ElseIf ext.IndexOf(ExportFileTyp.pwSLDPRT.ToStr) > -1 Then
            Dim dlgdefsldprt As DlgOptionsSLDPRT = New DlgOptionsSLDPRT(_currentOptions.ex_args_sldprt)
            If dlgdefsldprt.ShowDialog = DialogResult.OK Then
                dlgdefsldprt.GetOptions(_currentOptions.ex_args_sldprt)
            End If
        ElseIf ext.IndexOf(ExportFileTyp.pwTIF.ToStr) > -1 Or ext.IndexOf(ExportFileTyp.pwPNG.ToStr) > -1 _
            Or ext.IndexOf(ExportFileTyp.pwBMP.ToStr) > -1 Or ext.IndexOf(ExportFileTyp.pwJPG.ToStr) > -1 Then
            Dim dlgimage As New DlgOptionsImage(Me._currentOptions.ex_args_image)
            If dlgimage.ShowDialog = DialogResult.OK Then
                dlgimage.GetOptions(Me._currentOptions.ex_args_image)
            End If
        ElseIf ext.IndexOf(ExportFileTyp.pwEDRW.ToStr) > -1 Then
            'Edrw-Exports
            Dim dlgdefedrw As New DlgOptionsEDRW(Me._currentOptions.ex_args_edrw)
            If dlgdefedrw.ShowDialog = DialogResult.OK Then
                dlgdefedrw.GetOptions(_currentOptions.ex_args_edrw)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits check box and combo box edits of the part grid immediately.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Public Sub PartDataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PartDataGridView.CurrentCellDirtyStateChanged
        ' Without CommitEdit, a toggled check box or a new combo selection stays in edit mode
        ' until focus moves, and CellValueChanged would not fire on the click itself.
        If PartDataGridView.IsCurrentCellDirty Then
            If TypeOf PartDataGridView.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf PartDataGridView.CurrentCell Is DataGridViewComboBoxCell Then
                PartDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty handler. Edits committed by the dirty-state handler above arrive here.
    ''' </summary>
    Public Sub PartDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles PartDataGridView.CellValueChanged
    End Sub

    Public Sub PartDataGridView_CellClick(ByVal sender As Object,
                                          ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles PartDataGridView.CellClick

        ' Clicks on the header row or header column report index -1 and are ignored. And evaluates
        ' both comparisons.
        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            ' Dispatch is by the column's Name, so renaming a column in the designer disconnects
            ' its branch.
            Dim column As String = PartDataGridView.Columns(e.ColumnIndex).Name
            If column = ConfigCatPartsName.StrToStyle Then
                ' Clicking the style column edits the name column. The current name is the
                ' starting value, and the cell is rewritten with whatever style holds after
                ' BrowseForFolder returns.
                Dim style As String =
                        PartDataGridView.Rows(e.RowIndex).Cells(ConfigCatPartsName.StrToName).Value.ToString
                Me.BrowseForFolder(style, PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString)
                PartDataGridView.Rows(e.RowIndex).Cells(ConfigCatPartsName.StrToName).Value = style
            ElseIf column = ConfigCatPartsName.StrToFilenameTemplate Then
                ' Template
                Dim newTempl As String =
                    PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value.ToString
                Dim ext As String = ""
                Dim extexport As String = ""
                Dim extAppli As String =
                        PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString

                cAutoExport.GetExtension(extAppli, ext, extexport)

                ' newTempl goes in ByRef and starts as the row's template. An empty template makes
                ' the dialog preselect ExportFileTyp.filedef.ToStr. The row's extension is the
                ' only format offered, and the flags mark this as a part export.
                Me.ShowFileFormatDialog(newTempl, ExportFileTyp.filedef.ToStr,
                                 extAppli,
                                 PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString,
                                 True, False, False)

                ' The template is stored without its extension. Example: extAppli "pdf" and
                ' newTempl "Part_A.pdf" give i = 6, and the cell gets "Part_A". The cut is made at
                ' the last occurrence, so anything after it is dropped too. The match is
                ' case-sensitive, and extAppli is not lowercased here.
                Dim i As Integer = newTempl.LastIndexOf(".".ToString() + extAppli)
                If i > -1 Then
                    PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value = newTempl.Substring(0, i)
                Else
                    ' If the dialog result does not contain "." plus the extension, it is stored
                    ' exactly as returned.
                    PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value = newTempl
                End If
            ElseIf column = ConfigCatPartsName.StrOptions Then
                ' The options column must hold DataGridViewDisableButtonCell instances, such as
                ' those created by DataGridViewDisableButtonColumn, or this cast fails.
                Dim isenabled As Boolean = _
                    CType(PartDataGridView.Rows(e.RowIndex).Cells(column), DataGridViewDisableButtonCell).Enabled
                ' A button painted as disabled still raises CellClick, so the handler itself must
                ' ignore it.
                If Not isenabled Then Exit Sub
                Dim toCompare As String =
                        PartDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString.ToLower()
                ShowExportOptionsDialog(toCompare)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits check box and combo box edits of the assembly grid immediately.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Public Sub AsmDataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AsmDataGridView.CurrentCellDirtyStateChanged
        ' Same immediate commit as the part grid, applied to the assembly grid.
        If AsmDataGridView.IsCurrentCellDirty Then
            If TypeOf AsmDataGridView.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf AsmDataGridView.CurrentCell Is DataGridViewComboBoxCell Then
                AsmDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty handler for the assembly grid's committed edits.
    ''' </summary>
    Public Sub AsmDataGridView_CellValueChanged(ByVal sender As Object,
                                                      ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                    Handles AsmDataGridView.CellValueChanged

    End Sub


    ''' <summary>
    ''' Same column dispatch as the part grid, but with the assembly flag passed to the format
    ''' dialog. The disabled-button check uses an If block instead of Exit Sub.
    ''' </summary>
    Public Sub AsmDataGridView_CellClick(ByVal sender As Object,
                                         ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles AsmDataGridView.CellClick

        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            Dim column As String = AsmDataGridView.Columns(e.ColumnIndex).Name
            If column = ConfigCatPartsName.StrToStyle Then
                Dim style As String =
                        AsmDataGridView.Rows(e.RowIndex).Cells(ConfigCatPartsName.StrToName).Value.ToString
                Me.BrowseForFolder(style, AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString)
                AsmDataGridView.Rows(e.RowIndex).Cells(ConfigCatPartsName.StrToName).Value = style
            ElseIf column = ConfigCatPartsName.StrToFilenameTemplate Then
                ' Template
                Dim newTempl As String =
                    AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value.ToString
                Dim ext As String = ""
                Dim extexport As String = ""
                Dim extAppli As String =
                        AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString

                cAutoExport.GetExtension(extAppli, ext, extexport)

                ' The assembly flag is the only one set. The fallback default is the same filedef
                ' as for parts.
                Me.ShowFileFormatDialog(newTempl, ExportFileTyp.filedef.ToStr,
                                    extAppli,
                                    AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString,
                                    False, True, False)

                ' "."c + extAppli concatenates a Char and a String into ".ext", the same search
                ' string the part grid builds.
                Dim i As Integer = newTempl.LastIndexOf("."c + extAppli)
                If i > -1 Then
                    AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value = newTempl.Substring(0, i)
                Else
                    AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value = newTempl
                End If
            ElseIf column = ConfigCatPartsName.StrOptions Then
                ' Same cast precondition as the part grid: the options cell must be a
                ' DataGridViewDisableButtonCell.
                Dim isenabled As Boolean =
                        CType(AsmDataGridView.Rows(e.RowIndex).Cells(column), DataGridViewDisableButtonCell).Enabled
                If isenabled Then
                    Dim toCompare As String =
                            AsmDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString.ToLower()
                    ShowExportOptionsDialog(toCompare)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits check box and combo box edits of the drawing grid immediately.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Public Sub DrwDataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DrwDataGridView.CurrentCellDirtyStateChanged
        ' Same immediate commit, applied to the drawing grid.
        If DrwDataGridView.IsCurrentCellDirty Then
            If TypeOf DrwDataGridView.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf DrwDataGridView.CurrentCell Is DataGridViewComboBoxCell Then
                DrwDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty handler for the drawing grid's committed edits.
    ''' </summary>
    Public Sub DrwDataGridView_CellValueChanged(ByVal sender As Object,
                                                      ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                    Handles DrwDataGridView.CellValueChanged

    End Sub
    ''' <summary>
    ''' Same dispatch again, for the drawing grid.
    ''' </summary>
    Public Sub DrwDataGridView_CellClick(ByVal sender As Object,
                                         ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles DrwDataGridView.CellClick

        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            Dim column As String = DrwDataGridView.Columns(e.ColumnIndex).Name
            If column = ConfigCatPartsName.StrToStyle Then
                Dim style As String =
                        DrwDataGridView.Rows(e.RowIndex).Cells(ConfigCatPartsName.StrToName).Value.ToString
                Me.BrowseForFolder(style, DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString)
                DrwDataGridView.Rows(e.RowIndex).Cells(ConfigCatPartsName.StrToName).Value = style
            ElseIf column = ConfigCatPartsName.StrToFilenameTemplate Then
                ' Template
                Dim newTempl As String =
                    DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value.ToString
                Dim ext As String = ""
                Dim extexport As String = ""
                Dim extAppli As String =
                        DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString

                cAutoExport.GetExtension(extAppli, ext, extexport)
                ' Drawings fall back to ExportFileTyp.drwfiledef instead of filedef, and the
                ' drawing flag is the only one set.
                Me.ShowFileFormatDialog(newTempl, ExportFileTyp.drwfiledef.ToStr,
                                    extAppli,
                                    DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString,
                                    False, False, True)

                ' Strips the trailing ".ext" exactly as the other two grids do.
                Dim i As Integer = newTempl.LastIndexOf("."c + extAppli)
                If i > -1 Then
                    DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value = newTempl.Substring(0, i)
                Else
                    DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.Template).Value = newTempl
                End If
            ElseIf column = ConfigCatPartsName.StrOptions Then
                ' Disabled option buttons end the handler before any dialog opens.
                Dim isenabled As Boolean =
                        CType(DrwDataGridView.Rows(e.RowIndex).Cells(column), DataGridViewDisableButtonCell).Enabled
                If Not isenabled Then Exit Sub
                Dim toCompare As String =
                        DrwDataGridView.Rows(e.RowIndex).Cells(ExportArgsExportItem.sExtension).Value.ToString.ToLower()
                ShowExportOptionsDialog(toCompare)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Round trip for the part export file: text box to dialog, then into _currentOptions and back
    ''' to the text box. On Cancel the unchanged text is written back, which still updates
    ''' PartExportFileDef from the text box.
    ''' </summary>
    Private Sub BrowsePartExportFile(sender As Object, e As EventArgs) Handles PartButtonExportFileDef.Click
        Dim filedef As String = PartTextBoxExportFileDef.Text
        ShowFileFormatDialog(filedef, ExportFileTyp.filedef.ToStr, "", "", True, False, False)
        _currentOptions.PartExportFileDef = filedef
        PartTextBoxExportFileDef.Text = filedef


    End Sub
    ''' <summary>
    ''' Same round trip for assemblies, stored in AssExportFileDef.
    ''' </summary>
    Private Sub BrowseAssemblyExportFile(sender As Object, e As EventArgs) Handles AssButtonExportFileDef.Click
        Dim filedef As String = AssTextBoxExportFileDef.Text
        ShowFileFormatDialog(filedef, ExportFileTyp.filedef.ToStr, "", "", False, True, False)
        _currentOptions.AssExportFileDef = filedef
        AssTextBoxExportFileDef.Text = filedef

    End Sub
    ''' <summary>
    ''' Same round trip for drawings, stored in DrwExportFileDef and with drwfiledef as the fallback
    ''' default.
    ''' </summary>
    Private Sub BrowseDrawingExportFile(sender As Object, e As EventArgs) Handles DrwButtonExportFileDef.Click
        Dim filedef As String = DrwTextBoxExportFileDef.Text
        ShowFileFormatDialog(filedef, ExportFileTyp.drwfiledef.ToStr, "", "", False, False, True)
        _currentOptions.DrwExportFileDef = filedef
        DrwTextBoxExportFileDef.Text = filedef
    End Sub

    ''' <summary>
    ''' The sub-options are only enabled while the parent box is checked. Unchecking the parent
    ''' disables them but leaves their Checked values as they were.
    ''' </summary>
    Private Sub ToggleAssemblyRefOptions(sender As Object, e As EventArgs) Handles _
        AssCheckBoxAllRefComponents.CheckedChanged

        Dim check As Boolean = _
            AssCheckBoxAllRefComponents.Checked

        AssCheckBoxAllRefTopLevel.Enabled = check
        AssCheckBoxAllRefParts.Enabled = check
        AssCheckBoxAllRefAssems.Enabled = check
    End Sub

    ''' <summary>
    ''' Same enable rule for the two drawing reference sub-options.
    ''' </summary>
    Private Sub ToggleDrawingRefOptions(sender As Object, e As EventArgs) Handles _
        DrwCheckBoxAllRefModells.CheckedChanged

        Dim check As Boolean = _
            DrwCheckBoxAllRefModells.Checked

        DrwCheckBoxAllRefParts.Enabled = check
        DrwCheckBoxAllRefAssems.Enabled = check
    End Sub

End Class
#Region "DataGridView"
''' <summary>
''' Class DataGridViewDisableButtonColumn
''' </summary>
Public Class DataGridViewDisableButtonColumn
    Inherits DataGridViewButtonColumn
    ''' <summary>
    ''' Initializes a new instance of the
    ''' <see cref="DataGridViewDisableButtonColumn" />
    ''' class.
    ''' </summary>
    Public Sub New()

        ' Cells added to the column are cloned from CellTemplate, which is why the cell's Clone
        ' must carry Enabled across.
        CellTemplate = New DataGridViewDisableButtonCell()
    End Sub

End Class

''' <summary>
''' Class DataGridViewDisableButtonCell
''' </summary>
Public Class DataGridViewDisableButtonCell
    Inherits DataGridViewButtonCell
    ''' <summary>
    ''' Defaults to True in the constructor. It is read by Paint and by the grid CellClick handlers.
    ''' </summary>
    Private _enabled As Boolean


    Public Property Enabled() As Boolean
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
        Get
            Return _enabled
        End Get
    End Property


    ''' <summary>
    ''' MyBase.Clone creates a new cell of the same runtime type but knows nothing of _enabled, so
    ''' the flag is copied by hand. Without this, every row created from the template would come
    ''' back enabled.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dataGridViewCell As DataGridViewDisableButtonCell = CType(MyBase.Clone(), DataGridViewDisableButtonCell)
        dataGridViewCell.Enabled = Enabled
        Return dataGridViewCell
    End Function

    ''' <summary>
    ''' Initializes a new instance of the <see cref="DataGridViewDisableButtonCell" /> class.
    ''' </summary>
    Public Sub New()
        ' Starts enabled, so a new cell paints and behaves like a standard button cell until
        ' Enabled is set to False.
        _enabled = True
    End Sub


    ''' <summary>
    ''' A disabled cell is drawn by hand, and an enabled one uses the base painting. Nothing here
    ''' blocks clicks; that is up to the click handlers.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer,
                              ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
                              ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        If Not _enabled Then
            ' Background and border are painted only when the grid requests those parts, which
            ' keeps partial repaints correct.
            If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                Dim cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
                graphics.FillRectangle(cellBackground, cellBounds)
                cellBackground.Dispose()
            End If

            If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If

            ' BorderWidths returns left and top widths in X and Y, and right and bottom widths in
            ' Width and Height. Example: a 100x24 cell at (0,0) with only a 1-pixel right and
            ' bottom border gives a button area of (0,0,99,23).
            Dim borderWidths As Rectangle = Me.BorderWidths(advancedBorderStyle)
            Dim buttonArea As Rectangle = cellBounds
            buttonArea.X += borderWidths.X
            buttonArea.Y += borderWidths.Y
            buttonArea.Height -= borderWidths.Height
            buttonArea.Width -= borderWidths.Width

            ' Draws the platform's disabled push-button look in place of the normal button.
            ButtonRenderer.DrawButton(graphics, buttonArea, System.Windows.Forms.VisualStyles.PushButtonState.Disabled)
            ' Text is drawn in GrayText with the grid's font, and only when the formatted value is
            ' a String. Other values leave the button blank.
            If TypeOf Me.FormattedValue Is String Then
                TextRenderer.DrawText(graphics, DirectCast(Me.FormattedValue, String), Me.DataGridView.Font, buttonArea, SystemColors.GrayText)
            End If
        Else
            ' Enabled cells fall through to normal button painting and pressed states.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        End If
    End Sub

End Class

''' <summary>
''' Class DataGridViewDisableCheckBoxColumn
''' </summary>
Public Class DataGridViewDisableCheckBoxColumn
    Inherits DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Initializes a new instance of the
    ''' <see cref="DataGridViewDisableCheckBoxColumn" />
    ''' class.
    ''' </summary>
    Public Sub New()

        ' As with the button column, new cells are cloned from this template, so Enabled must
        ' survive Clone.
        CellTemplate = New DataGridViewDisableCheckBoxCell()
    End Sub

End Class

''' <summary>
''' Class DataGridViewDisableCheckBoxCell
''' </summary>
Public Class DataGridViewDisableCheckBoxCell
    Inherits DataGridViewCheckBoxCell
    ''' <summary>
    ''' Defaults to True in the constructor. Only Paint in this class reads it.
    ''' </summary>
    Private _enabled As Boolean


    Public Property Enabled() As Boolean
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
        Get
            Return _enabled
        End Get
    End Property


    ''' <summary>
    ''' Copies Enabled onto the base clone for the same reason as the button cell. Otherwise
    ''' template-derived rows would lose the disabled state.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dataGridViewCell As DataGridViewDisableCheckBoxCell = CType(MyBase.Clone(), DataGridViewDisableCheckBoxCell)
        dataGridViewCell.Enabled = Enabled
        Return dataGridViewCell
    End Function

    ''' <summary>
    ''' Initializes a new instance of the <see cref="DataGridViewDisableCheckBoxCell" /> class.
    ''' </summary>
    Public Sub New()
        ' Starts enabled, so the cell acts as an ordinary check box until Enabled is set to False.
        _enabled = True
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer,
                            ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
                            ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        ' Unlike the button cell, the disabled path paints background and border no matter what
        ' paintParts asks for.
        If Not _enabled Then
            Dim cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
            graphics.FillRectangle(cellBackground, cellBounds)
            cellBackground.Dispose()

            PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)

            Dim borderWidths As Rectangle = Me.BorderWidths(advancedBorderStyle)
            Dim buttonArea As Rectangle = cellBounds
            buttonArea.X += borderWidths.X
            buttonArea.Y += borderWidths.Y
            buttonArea.Height -= borderWidths.Height
            buttonArea.Width -= borderWidths.Width

            ' Places the check box glyph 7 pixels up and left of the cell center. Example: a cell
            ' at (0,0) sized 60x22 gives p = (23,4).
            Dim p As Point = New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 7), CInt(cellBounds.Y + cellBounds.Height / 2 - 7))
            ' CBool of Nothing gives False, so a cell without a value draws as unchecked and
            ' disabled.
            If CBool(formattedValue) Then
                CheckBoxRenderer.DrawCheckBox(graphics, p, VisualStyles.CheckBoxState.CheckedDisabled)
            Else
                CheckBoxRenderer.DrawCheckBox(graphics, p, VisualStyles.CheckBoxState.UncheckedDisabled)
            End If
        Else

            ' Enabled cells use the standard check box painting.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        End If
    End Sub

End Class

#End Region 'DataGridView
