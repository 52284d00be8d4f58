''' <summary>
''' Shows an export-image options object in a dialog and hands back the edited values. The
''' constructor keeps a Clone of the argument in TEMP_eximage and loads its values into the controls
''' through ApplyToForm. The OK button copies the controls back into that copy through
''' ApplyToObject, and GetOptions gives the caller a Clone of it. Each combo index is mapped to a
''' value and back by matching Select Case tables, so the item order in each combo must follow those
''' tables. Cancel leaves the copy as it was loaded, so GetOptions then returns the values that were
''' passed in.
''' </summary>
Public Class DlgOptionsImage

    ''' <summary>
    ''' Working copy edited by the dialog; the constructor only reads the caller's object, and the
    ''' caller gets the result through GetOptions.
    ''' </summary>
    Private TEMP_eximage As ExportArgumentImage

    Public Sub New(exp_image As ExportArgumentImage)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        TEMP_eximage = exp_image.Clone

        ApplyToForm(TEMP_eximage)

    End Sub

    ''' <summary>
    ''' ByRef replaces the caller's variable with a fresh Clone of the working copy.
    ''' </summary>
    Public Sub GetOptions(ByRef exp_image As ExportArgumentImage)
        exp_image = TEMP_eximage.Clone
    End Sub

    ''' <summary>
    ''' Reads every control, including those inside GroupBox1, so their values are stored even while
    ''' CHECK_USESW is ticked and the group is disabled.
    ''' </summary>
    Private Sub ApplyToObject(ByRef e As ExportArgumentImage)

        e.useSWsettings = CHECK_USESW.Checked

        Dim idx As Integer

        Try
            idx = COMBO_IMAGETYPE.SelectedIndex
            ' An index of -1 means nothing is selected; the property then keeps the value it had
            ' before.
            If idx > -1 Then
                Select Case idx
                    Case 0
                        e.ImageType = ExportFormatType.Bitmap
                    Case 1
                        e.ImageType = ExportFormatType.Jpeg

                    Case 2
                        e.ImageType = ExportFormatType.Tiff

                    Case Else
                        e.ImageType = ExportFormatType.Jpeg

                End Select
            End If
        Catch

        End Try

        Try
            idx = COMBO_TIFFCOMPR.SelectedIndex
            If idx > -1 Then
                Select Case idx
                    Case 0
                        e.TiffCompressionScheme = 0
                    Case 1
                        e.TiffCompressionScheme = 1
                    Case 2
                        e.TiffCompressionScheme = 2
                    Case Else
                        e.TiffCompressionScheme = 0
                End Select
            End If
        Catch

        End Try

        e.RemoveBackground = CHECK_REMOVEBACKGROUND.Checked

        ' The trackbar position is stored as the JPEG compression value without any conversion.
        e.JpgCompression = TrackBar1.Value

        Try
            idx = COMBO_ORIENTATION.SelectedIndex
            If idx > -1 Then
                Select Case idx
                    Case 0
                        e.Orientation = ExportOrientationType.LeftTop
                    Case 1
                        e.Orientation = ExportOrientationType.RightTop

                    Case 2
                        e.Orientation = ExportOrientationType.RightBottom

                    Case 3
                        e.Orientation = ExportOrientationType.LeftBottom

                    Case 4
                        e.Orientation = ExportOrientationType.TopRight

                    Case 5
                        e.Orientation = ExportOrientationType.BottomRight

                    Case 6
                        e.Orientation = ExportOrientationType.BottomLeft
                    Case 7
                        e.Orientation = ExportOrientationType.TopLeft
                    Case 8
                        e.Orientation = ExportOrientationType.LeftMiddle
                    Case 9
                        e.Orientation = ExportOrientationType.RightMiddle
                    ' Indices 0 to 9 mirror the table in ApplyToForm; for example index 4 gives
                    ' TopRight, which ApplyToForm maps back to index 4.
                    Case Else
                        e.Orientation = 0
                End Select
            End If
        Catch

        End Try

    End Sub

    Private Sub ApplyToForm(ByRef e As ExportArgumentImage)

        CHECK_USESW.Checked = e.useSWsettings

        Dim idx As Integer

        ' An image type not in the table shows as index 1, so pressing OK saves it as Jpeg.
        Try
            Select Case e.ImageType
                Case ExportFormatType.Bitmap
                    idx = 0
                Case ExportFormatType.Jpeg
                    idx = 1
                Case ExportFormatType.Tiff
                    idx = 2
                Case Else
                    idx = 1
            End Select

            ' If SelectedIndex rejects idx, for instance because the combo has fewer items, the
            ' exception is swallowed. The control keeps its previous selection and the remaining
            ' settings are still loaded.
            COMBO_IMAGETYPE.SelectedIndex = idx
        Catch

        End Try

        ' A scheme outside 0 to 2 shows as index 0 and is saved as 0 when OK is pressed.
        Try
            Select Case e.TiffCompressionScheme
                Case 0
                    idx = 0
                Case 1
                    idx = 1
                Case 2
                    idx = 2
                Case Else
                    idx = 0
            End Select
            COMBO_TIFFCOMPR.SelectedIndex = idx
        Catch

        End Try

        CHECK_REMOVEBACKGROUND.Checked = e.RemoveBackground

        TrackBar1.Value = e.JpgCompression

        Try
            Select Case e.Orientation
                Case ExportOrientationType.LeftTop
                    idx = 0

                Case ExportOrientationType.RightTop
                    idx = 1

                Case ExportOrientationType.RightBottom
                    idx = 2

                Case ExportOrientationType.LeftBottom
                    idx = 3

                Case ExportOrientationType.TopRight
                    idx = 4

                Case ExportOrientationType.BottomRight
                    idx = 5

                Case ExportOrientationType.BottomLeft
                    idx = 6
                Case ExportOrientationType.TopLeft
                    idx = 7
                Case ExportOrientationType.LeftMiddle
                    idx = 8
                Case ExportOrientationType.RightMiddle
                    idx = 9
                Case Else
                    ' An orientation outside the table shows as LeftTop, so pressing OK saves it
                    ' as LeftTop.
                    idx = 0
            End Select
            COMBO_ORIENTATION.SelectedIndex = idx
        Catch

        End Try

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

        ' The controls are copied into the working copy only on OK, after the dialog result has
        ' been set.
        ApplyToObject(TEMP_eximage)

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CHECK_USESW_CheckedChanged(sender As Object, e As EventArgs) Handles CHECK_USESW.CheckedChanged

        ' Ticking the box disables GroupBox1. When ApplyToForm changes Checked, this handler runs,
        ' so the group's state matches the loaded setting when the dialog opens.
        If CHECK_USESW.Checked = True Then
            GroupBox1.Enabled = False
        Else
            GroupBox1.Enabled = True
        End If


    End Sub
End Class
