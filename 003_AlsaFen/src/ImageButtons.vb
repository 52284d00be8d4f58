' Supplies DataGridView column and cell types that draw a small image from the assembly's embedded
' resources in each cell: run, config, help, ini and remove buttons, plus a file-type icon. Each
' column constructor installs its cell class as CellTemplate and sets width, name, binding name
' and sorting. The grid then clones that template for each row, so every cell overrides Clone to
' carry its extra properties across. The button cells keep an Enabled flag that Paint reads to
' choose between the stock button with the normal image and a hand-drawn disabled button with the
' disabled image. Each Paint opens a resource stream, builds a Bitmap, draws it in an 18 by 18 box
' near the top centre of the cell, and disposes both before returning, so no image is held between
' paints.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing
Imports AlsaFen.AlsaFen

#Region " Image Button Cells & Columns "

#Region " ImageRunCell "

''' <summary>
''' Button cell whose Enabled flag is read only by Paint. It changes how the cell looks, but nothing
''' in this class stops clicks from reaching the grid's events.
''' </summary>
Public Class ImageRunCell : Inherits DataGridViewButtonCell

	''' <summary>
	''' Setting this does not repaint the cell by itself; the new look appears the next time the
	''' grid paints that cell.
	''' </summary>
	Public Property Enabled As Boolean

	'***************************************************************
	Public Sub New()

		Me.Enabled = True

	End Sub

	''' <summary>
	''' The grid builds row cells by cloning CellTemplate, and the base Clone copies only base-class
	''' state. Enabled must be copied here, or every new cell would fall back to the constructor's
	''' default.
	''' </summary>
	Public Overrides Function Clone() As Object

		Dim cell As ImageRunCell = DirectCast(MyBase.Clone(), ImageRunCell)
		cell.Enabled = Me.Enabled

		Return cell

	End Function

	''' <summary>
	''' Two paths. When disabled, it paints the background, border, a disabled push button and the
	''' disabled bitmap itself, without calling the base, so the cell's value text and focus cue are
	''' not drawn. When enabled, the base paints the normal button and the bitmap is laid on top.
	''' </summary>
	Protected Overrides Sub Paint(ByVal graphics As Graphics,
		ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
		ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
		ByVal value As Object, ByVal formattedValue As Object,
		ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
		ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
		ByVal paintParts As DataGridViewPaintParts)

		If Not (Me.Enabled) Then
			' Create a variable that stores the disabled image.
			Dim imageDisabled As Image
			' Load the image from the top-level (class level) project namespace.
			Dim imageDisabledStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageRunDisabled.bmp")
			' GetManifestResourceStream returns Nothing when no resource has this exact name, and
			' building the Bitmap from that then throws. The name string must match the embedded
			' file, prefix included.
			imageDisabled = New Bitmap(imageDisabledStream)

			' Paint the background and the borders if required by the paintParts parameter.
			If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
				Using cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
					graphics.FillRectangle(cellBackground, cellBounds)
				End Using
			End If
			If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
				MyBase.PaintBorder(graphics, clipBounds, cellBounds, cellStyle,
					advancedBorderStyle)
			End If

			' Calculate the area in which to draw the button.
			Dim buttonArea As Rectangle = cellBounds
			' BorderWidths holds the left and top widths in X and Y and the right and bottom
			' widths in Width and Height. Example: a 24 by 22 cell at 100,50 with only one-pixel
			' right and bottom borders gives a button area of 23 by 21 at 100,50.
			Dim buttonAdjustment As Rectangle = MyBase.BorderWidths(advancedBorderStyle)
			buttonArea.X += buttonAdjustment.X
			buttonArea.Y += buttonAdjustment.Y
			buttonArea.Height -= buttonAdjustment.Height
			buttonArea.Width -= buttonAdjustment.Width

			' Draw the button.
			ButtonRenderer.DrawButton(graphics, buttonArea, VisualStyles.PushButtonState.Disabled)

			' Define the bounds for the image, centered in the button really.
			Dim imageBounds As Rectangle
			' Width / 2 is floating division, and CInt rounds halves to even. For a 24 px cell at
			' X 100 the box starts at 100 + 12 - 9 = 103, leaving 3 px either side of the 18 px
			' image; for width 25, 103.5 rounds to 104. The top sits a fixed 2 px below the cell
			' top rather than being centred vertically.
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Draw the image.
			graphics.DrawImage(imageDisabled, imageBounds)
			' The bitmap is disposed before the stream it came from, because a Bitmap built from a
			' stream needs that stream open for its whole life.
			imageDisabled.Dispose()
			imageDisabledStream.Dispose()
		Else
			' Paint the regular button look by calling the base class version of Paint.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value,
				formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

			' The image box below matches the disabled path, so the icon does not shift when
			' Enabled changes.
			Dim Image As Image
			Dim imageStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageRun.bmp")
			Image = New Bitmap(imageStream)
			Dim imageBounds As Rectangle
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Drawn after MyBase.Paint so the icon sits over the standard button face, including
			' over any value text the base drew.
			graphics.DrawImage(Image, imageBounds)
			Image.Dispose()
			imageStream.Dispose()
		End If

	End Sub

End Class

''' <summary>
''' Column that makes each new row use an ImageRunCell through its CellTemplate.
''' </summary>
Public Class ImageRunColumn : Inherits DataGridViewButtonColumn

	'***************************************************************
	Public Sub New()

		' A button column accepts only DataGridViewButtonCell templates, which ImageRunCell is by
		' inheritance. The template's Enabled value becomes the starting value for each row's
		' clone.
		Me.CellTemplate = New ImageRunCell

		' 24 px leaves 3 px each side of the 18 px image, and the equal minimum stops the user
		' from dragging the column narrower.
		Me.MinimumWidth = 24
		Me.Width = 24
		Me.HeaderText = ""
		Me.Name = "ImageRun" 'column name
		' With DataPropertyName equal to the name, a data-bound grid fills this column from a
		' source member called ImageRun.
		Me.DataPropertyName = Me.Name
		' NotSortable keeps a header click from sorting rows by this column.
		Me.SortMode = DataGridViewColumnSortMode.NotSortable

	End Sub

End Class

#End Region

#Region " ImageConfigCell "

''' <summary>
''' Same Enabled, Clone and Paint pattern as ImageRunCell, with the config images; it also starts
''' enabled.
''' </summary>
Public Class ImageConfigCell : Inherits DataGridViewButtonCell

	Public Property Enabled As Boolean

	'***************************************************************
	Public Sub New()

		Me.Enabled = True

	End Sub

	Public Overrides Function Clone() As Object

		' Copies Enabled so row cells cloned from the column's template keep the template's state.
		Dim cell As ImageConfigCell = DirectCast(MyBase.Clone(), ImageConfigCell)
		cell.Enabled = Me.Enabled

		Return cell

	End Function

	''' <summary>
	''' Disabled cells are drawn entirely here, without the base; enabled cells let the base paint
	''' the button and then add the image.
	''' </summary>
	Protected Overrides Sub Paint(ByVal graphics As Graphics,
		ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
		ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
		ByVal value As Object, ByVal formattedValue As Object,
		ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
		ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
		ByVal paintParts As DataGridViewPaintParts)

		If Not (Me.Enabled) Then
			' Create a variable that stores the disabled image.
			Dim imageDisabled As Image
			' Load the image from the top-level (class level) project namespace.
			Dim imageDisabledStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageConfigDisabled.bmp")
			imageDisabled = New Bitmap(imageDisabledStream)

			' Paint the background and the borders if required by the paintParts parameter.
			If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
				Using cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
					graphics.FillRectangle(cellBackground, cellBounds)
				End Using
			End If
			If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
				MyBase.PaintBorder(graphics, clipBounds, cellBounds, cellStyle,
					advancedBorderStyle)
			End If

			' Calculate the area in which to draw the button.
			Dim buttonArea As Rectangle = cellBounds
			' Shrinks the cell rectangle by the border widths so the disabled button is drawn
			' inside the painted border.
			Dim buttonAdjustment As Rectangle = MyBase.BorderWidths(advancedBorderStyle)
			buttonArea.X += buttonAdjustment.X
			buttonArea.Y += buttonAdjustment.Y
			buttonArea.Height -= buttonAdjustment.Height
			buttonArea.Width -= buttonAdjustment.Width

			' Draw the button.
			ButtonRenderer.DrawButton(graphics, buttonArea, VisualStyles.PushButtonState.Disabled)

			' Define the bounds for the image, centered in the button really.
			Dim imageBounds As Rectangle
			' Horizontal centre minus half the 18 px image width, rounded by CInt; fixed 2 px from
			' the top.
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Draw the image.
			graphics.DrawImage(imageDisabled, imageBounds)
			imageDisabled.Dispose()
			' The stream is closed only after the bitmap made from it has been disposed.
			imageDisabledStream.Dispose()
		Else
			' Paint the regular button look by calling the base class version of Paint.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value,
				formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

			Dim Image As Image
			Dim imageStream As Stream = Reflection.Assembly.GetExecutingAssembly _
					.GetManifestResourceStream("AlsaFen.ImageConfig.bmp")
			Image = New Bitmap(imageStream)
			Dim imageBounds As Rectangle
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Overlays the image after the base has painted the normal button.
			graphics.DrawImage(Image, imageBounds)
			Image.Dispose()
			imageStream.Dispose()
		End If
	End Sub

End Class

Public Class ImageConfigColumn : Inherits DataGridViewButtonColumn

	'***************************************************************
	Public Sub New()

		' Installs ImageConfigCell as the template, so each row gets a clone of it.
		Me.CellTemplate = New ImageConfigCell

		Me.MinimumWidth = 24
		Me.Width = 24
		Me.HeaderText = ""
		Me.Name = "ImageConfig" 'column name
		' Binds to a data member named ImageConfig when the grid has a data source.
		Me.DataPropertyName = Me.Name
		Me.SortMode = DataGridViewColumnSortMode.NotSortable

	End Sub

End Class

#End Region

#Region " ImageHelpCell "

''' <summary>
''' Unlike the run and config cells, this one starts disabled.
''' </summary>
Public Class ImageHelpCell : Inherits DataGridViewButtonCell

	Public Property Enabled As Boolean

	'***************************************************************
	Public Sub New()

		' False here means each row of a new ImageHelpColumn shows the disabled button until code
		' sets Enabled on that cell.
		Me.Enabled = False

	End Sub

	Public Overrides Function Clone() As Object

		Dim cell As ImageHelpCell = DirectCast(MyBase.Clone(), ImageHelpCell)
		' Carries the Enabled state into each clone; without it, cells would always reset to
		' False.
		cell.Enabled = Me.Enabled

		Return cell

	End Function

	Protected Overrides Sub Paint(ByVal graphics As Graphics,
		ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
		ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
		ByVal value As Object, ByVal formattedValue As Object,
		ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
		ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
		ByVal paintParts As DataGridViewPaintParts)

		' Because the default is False, this disabled path is the one normally taken for a fresh
		' help cell.
		If Not (Me.Enabled) Then
			' Create a variable that stores the disabled image.
			Dim imageDisabled As Image
			' Load the image from the top-level (class level) project namespace.
			Dim imageDisabledStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageHelpDisabled.bmp")
			' Resource streams and bitmaps here are created per paint and released before the
			' method returns.
			imageDisabled = New Bitmap(imageDisabledStream)

			' Paint the background and the borders if required by the paintParts parameter.
			If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
				Using cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
					graphics.FillRectangle(cellBackground, cellBounds)
				End Using
			End If
			If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
				MyBase.PaintBorder(graphics, clipBounds, cellBounds, cellStyle,
					advancedBorderStyle)
			End If

			' Calculate the area in which to draw the button.
			Dim buttonArea As Rectangle = cellBounds
			Dim buttonAdjustment As Rectangle = MyBase.BorderWidths(advancedBorderStyle)
			buttonArea.X += buttonAdjustment.X
			buttonArea.Y += buttonAdjustment.Y
			buttonArea.Height -= buttonAdjustment.Height
			buttonArea.Width -= buttonAdjustment.Width

			' Draw the button.
			ButtonRenderer.DrawButton(graphics, buttonArea, VisualStyles.PushButtonState.Disabled)

			' Define the bounds for the image, centered in the button really.
			Dim imageBounds As Rectangle
			' Same 18 by 18 box as the other button cells: centred horizontally, 2 px below the
			' cell top.
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Draw the image.
			graphics.DrawImage(imageDisabled, imageBounds)
			imageDisabled.Dispose()
			imageDisabledStream.Dispose()
		Else
			' Paint the regular button look by calling the base class version of Paint.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value,
				formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

			Dim Image As Image
			Dim imageStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageHelp.bmp")
			' The enabled help image is read from the assembly each time the cell paints.
			Image = New Bitmap(imageStream)
			Dim imageBounds As Rectangle
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			graphics.DrawImage(Image, imageBounds)
			Image.Dispose()
			imageStream.Dispose()
		End If
	End Sub

End Class

Public Class ImageHelpColumn : Inherits DataGridViewButtonColumn

	'***************************************************************
	Public Sub New()

		' Template whose Enabled default of False is inherited by every row's cell.
		Me.CellTemplate = New ImageHelpCell

		Me.MinimumWidth = 24
		Me.Width = 24
		Me.HeaderText = ""
		Me.Name = "ImageHelp" 'column name
		' Binds to a source member named ImageHelp when the grid is data-bound.
		Me.DataPropertyName = Me.Name
		Me.SortMode = DataGridViewColumnSortMode.NotSortable

	End Sub

End Class

#End Region

#Region " ImageIniCell "

''' <summary>
''' Same pattern as ImageHelpCell, with the ini images; it also starts disabled.
''' </summary>
Public Class ImageIniCell : Inherits DataGridViewButtonCell

	Public Property Enabled As Boolean

	'***************************************************************
	Public Sub New()

		' Each row created from the column template starts with the disabled image until Enabled
		' is set True.
		Me.Enabled = False

	End Sub

	Public Overrides Function Clone() As Object

		Dim cell As ImageIniCell = DirectCast(MyBase.Clone(), ImageIniCell)
		' Copies Enabled so the template's value reaches each new row cell.
		cell.Enabled = Me.Enabled

		Return cell

	End Function

	Protected Overrides Sub Paint(ByVal graphics As Graphics,
		ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
		ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
		ByVal value As Object, ByVal formattedValue As Object,
		ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
		ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
		ByVal paintParts As DataGridViewPaintParts)

		' When disabled, the base is skipped entirely and the button face is drawn with
		' ButtonRenderer in its Disabled state.
		If Not (Me.Enabled) Then
			' Create a variable that stores the disabled image.
			Dim imageDisabled As Image
			' Load the image from the top-level (class level) project namespace.
			Dim imageDisabledStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageIniDisabled.bmp")
			imageDisabled = New Bitmap(imageDisabledStream)

			' Paint the background and the borders if required by the paintParts parameter.
			If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
				Using cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
					graphics.FillRectangle(cellBackground, cellBounds)
				End Using
			End If
			If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
				MyBase.PaintBorder(graphics, clipBounds, cellBounds, cellStyle,
					advancedBorderStyle)
			End If

			' Calculate the area in which to draw the button.
			Dim buttonArea As Rectangle = cellBounds
			' The button is inset by the border widths so it does not overdraw the border painted
			' just above.
			Dim buttonAdjustment As Rectangle = MyBase.BorderWidths(advancedBorderStyle)
			buttonArea.X += buttonAdjustment.X
			buttonArea.Y += buttonAdjustment.Y
			buttonArea.Height -= buttonAdjustment.Height
			buttonArea.Width -= buttonAdjustment.Width

			' Draw the button.
			ButtonRenderer.DrawButton(graphics, buttonArea, VisualStyles.PushButtonState.Disabled)

			' Define the bounds for the image, centered in the button really.
			Dim imageBounds As Rectangle
			' Example: a 24 px cell at X 0 puts the image at 3 through 21 horizontally and 2
			' through 20 vertically.
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Draw the image.
			graphics.DrawImage(imageDisabled, imageBounds)
			imageDisabled.Dispose()
			' Disposal order matters: the bitmap first, then the stream it reads from.
			imageDisabledStream.Dispose()
		Else
			' Paint the regular button look by calling the base class version of Paint.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value,
				formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

			Dim Image As Image
			Dim imageStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageIni.bmp")
			Image = New Bitmap(imageStream)
			Dim imageBounds As Rectangle
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Drawn last so the icon appears over the base button face.
			graphics.DrawImage(Image, imageBounds)
			Image.Dispose()
			imageStream.Dispose()
		End If
	End Sub

End Class

Public Class ImageIniColumn : Inherits DataGridViewButtonColumn

	'***************************************************************
	Public Sub New()

		' Installs ImageIniCell as the template, so its False default applies to each row.
		Me.CellTemplate = New ImageIniCell

		Me.MinimumWidth = 24
		Me.Width = 24
		Me.HeaderText = ""
		Me.Name = "ImageIni" 'column name
		' A data-bound grid fills this column from a member named ImageIni.
		Me.DataPropertyName = Me.Name
		Me.SortMode = DataGridViewColumnSortMode.NotSortable

	End Sub

End Class

#End Region

#Region " Image File Type Cell & Column "

''' <summary>
''' Read-only text box cell that paints its normal text through the base, then overlays one icon
''' chosen by FileType. FileType is a separate property, not the cell value, so it has to be set on
''' each cell; bound data only drives the base text.
''' </summary>
Public Class ImageFileTypeCell : Inherits DataGridViewTextBoxCell

	Public Property Enabled As Boolean
	Public Property FileType As CFile.FileTypes_e

	'***************************************************************
	Public Sub New()

		Me.Enabled = True

	End Sub

	Public Overrides Function Clone() As Object

		Dim cell As ImageFileTypeCell = DirectCast(MyBase.Clone(), ImageFileTypeCell)
		cell.Enabled = Me.Enabled
		' FileType is copied as well, so cells cloned from a template keep its file type.
		cell.FileType = Me.FileType

		Return cell

	End Function

	Protected Overrides Sub Paint(ByVal graphics As Graphics,
		ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
		ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
		ByVal value As Object, ByVal formattedValue As Object,
		ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
		ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
		ByVal paintParts As DataGridViewPaintParts)

		' The base paints the background, border, selection colours and formatted value text
		' before the icon goes on top.
		MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value,
			formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

		' All six icons are loaded on every paint, at most one of them is drawn, and all six are
		' disposed at the end.
		Dim PdfStream As Stream = Reflection.Assembly.GetExecutingAssembly _
			.GetManifestResourceStream("AlsaFen.FileTypes.Pdf.ico")
		Dim PdfImage As Image = New Bitmap(PdfStream)

		Dim SwpStream As Stream = Reflection.Assembly.GetExecutingAssembly _
			.GetManifestResourceStream("AlsaFen.FileTypes.Swp.ico")
		Dim SwpImage As Image = New Bitmap(SwpStream)

		Dim ExeStream As Stream = Reflection.Assembly.GetExecutingAssembly _
			.GetManifestResourceStream("AlsaFen.FileTypes.Exe.ico")
		Dim ExeImage As Image = New Bitmap(ExeStream)

		Dim BatStream As Stream = Reflection.Assembly.GetExecutingAssembly _
			.GetManifestResourceStream("AlsaFen.FileTypes.Bat.ico")
		Dim BatImage As Image = New Bitmap(BatStream)

		Dim DocStream As Stream = Reflection.Assembly.GetExecutingAssembly _
			.GetManifestResourceStream("AlsaFen.FileTypes.Doc.ico")
		Dim DocImage As Image = New Bitmap(DocStream)

		Dim TxtStream As Stream = Reflection.Assembly.GetExecutingAssembly _
			.GetManifestResourceStream("AlsaFen.FileTypes.Txt.ico")
		Dim TxtImage As Image = New Bitmap(TxtStream)

		Dim ImageBounds As Rectangle
		' One pixel further left than in the button cells. With the column's 30 px width at X 0,
		' the box starts at 0 + 15 - 9 - 1 = 5 and ends at 23.
		ImageBounds =
			New Rectangle(
				New Point(CInt(cellBounds.X +
									 cellBounds.Width / 2 - 9 - 1),
									 cellBounds.Y + 2),
				New Size(18, 18))

		' A FileType outside these six cases draws no icon, leaving only the base text.
		Select Case Me.FileType
			Case CFile.FileTypes_e.swp : graphics.DrawImage(SwpImage, ImageBounds)
			Case CFile.FileTypes_e.pdf : graphics.DrawImage(PdfImage, ImageBounds)
			Case CFile.FileTypes_e.exe : graphics.DrawImage(ExeImage, ImageBounds)
			Case CFile.FileTypes_e.bat : graphics.DrawImage(BatImage, ImageBounds)
			Case CFile.FileTypes_e.docx : graphics.DrawImage(DocImage, ImageBounds)
			Case CFile.FileTypes_e.txt : graphics.DrawImage(TxtImage, ImageBounds)
		End Select

		' Each image is disposed before its stream, since a Bitmap built from a stream relies on
		' that stream while it lives.
		PdfImage.Dispose() : PdfStream.Dispose()
		SwpImage.Dispose() : SwpStream.Dispose()
		ExeImage.Dispose() : ExeStream.Dispose()
		BatImage.Dispose() : BatStream.Dispose()
		DocImage.Dispose() : DocStream.Dispose()
		TxtImage.Dispose() : TxtStream.Dispose()

	End Sub

End Class

''' <summary>
''' Text box column whose template is ImageFileTypeCell, so each row gets a clone carrying the
''' template's FileType and Enabled.
''' </summary>
Public Class ImageFileTypeColumn : Inherits DataGridViewTextBoxColumn

	'***************************************************************
	Public Sub New()

		Me.CellTemplate = New ImageFileTypeCell

		' 30 px holds the 18 px icon with a few pixels spare either side.
		Me.MinimumWidth = 30
		Me.Width = 30
		Me.HeaderText = ""
		' Named Type, so a data-bound grid fills the base text from a source member of that name.
		Me.Name = "Type" 'column name
		Me.DataPropertyName = Me.Name
		' ReadOnly stops the grid from opening a text editor when the cell is clicked.
		Me.ReadOnly = True
		Me.SortMode = DataGridViewColumnSortMode.NotSortable

	End Sub

End Class

#End Region

#Region " ImageRemoveCell "

''' <summary>
''' Button cell for the remove images, with the same Enabled, Clone and Paint pattern as the other
''' button cells; it starts enabled.
''' </summary>
Public Class ImageRemoveCell : Inherits DataGridViewButtonCell

	Public Property Enabled As Boolean

	'***************************************************************
	Public Sub New()

		Me.Enabled = True

	End Sub

	Public Overrides Function Clone() As Object

		Dim cell As ImageRemoveCell = DirectCast(MyBase.Clone(), ImageRemoveCell)
		' Keeps Enabled across the cloning the grid does when it adds rows.
		cell.Enabled = Me.Enabled

		Return cell

	End Function

	Protected Overrides Sub Paint(ByVal graphics As Graphics,
		ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
		ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates,
		ByVal value As Object, ByVal formattedValue As Object,
		ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
		ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
		ByVal paintParts As DataGridViewPaintParts)

		' Disabled cells skip the base paint, so the value text, focus cue and hot or pressed
		' looks are not shown.
		If Not (Me.Enabled) Then
			' Create a variable that stores the disabled image.
			Dim imageDisabled As Image
			' Load the image from the top-level (class level) project namespace.
			Dim imageDisabledStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageRemoveDisabled.bmp")
			' Fails with an exception if the disabled remove image is not embedded under exactly
			' this name.
			imageDisabled = New Bitmap(imageDisabledStream)

			' Paint the background and the borders if required by the paintParts parameter.
			If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
				Using cellBackground As SolidBrush = New SolidBrush(cellStyle.BackColor)
					graphics.FillRectangle(cellBackground, cellBounds)
				End Using
			End If
			If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
				MyBase.PaintBorder(graphics, clipBounds, cellBounds, cellStyle,
					advancedBorderStyle)
			End If

			' Calculate the area in which to draw the button.
			Dim buttonArea As Rectangle = cellBounds
			Dim buttonAdjustment As Rectangle = MyBase.BorderWidths(advancedBorderStyle)
			buttonArea.X += buttonAdjustment.X
			buttonArea.Y += buttonAdjustment.Y
			buttonArea.Height -= buttonAdjustment.Height
			buttonArea.Width -= buttonAdjustment.Width

			' Draw the button.
			ButtonRenderer.DrawButton(graphics, buttonArea, VisualStyles.PushButtonState.Disabled)

			' Define the bounds for the image, centered in the button really.
			Dim imageBounds As Rectangle
			' Uses the same top-centre 18 by 18 box as the enabled branch, so the icon stays put
			' when the state flips.
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' Draw the image.
			graphics.DrawImage(imageDisabled, imageBounds)
			imageDisabled.Dispose()
			imageDisabledStream.Dispose()
		Else
			' Paint the regular button look by calling the base class version of Paint.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value,
				formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

			Dim Image As Image
			Dim imageStream As Stream = Reflection.Assembly.GetExecutingAssembly _
				.GetManifestResourceStream("AlsaFen.ImageRemove.bmp")
			Image = New Bitmap(imageStream)
			Dim imageBounds As Rectangle
			imageBounds =
				New Rectangle(New Point(CInt(cellBounds.X + cellBounds.Width / 2 - 9), cellBounds.Y + 2),
				New Size(18, 18))

			' The remove image is laid over the standard button drawn by the base, then released
			' with its stream.
			graphics.DrawImage(Image, imageBounds)
			Image.Dispose()
			imageStream.Dispose()
		End If
	End Sub

End Class

#End Region

#End Region ' Image Button Cells & Columns
