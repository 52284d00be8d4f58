''' <summary>
''' Dialog for editing eDrawings export options held in an ExportArgumentEDRW. The constructor works
''' on a clone of the caller's argument and loads it into the controls through [SET]. OK copies the
''' control states back into that clone through [GET], and GetOptions hands the caller a further
''' clone. The CheckedChanged handlers call one another so that dependent controls are enabled only
''' when the options they rely on are checked.
''' </summary>
Public Class DlgOptionsEDRW

    'datos internos//Internal Data
    Private exp_edrw As ExportArgumentEDRW

    ''' <summary>
    ''' *******************************************************************
    ''' Constructor
    ''' Objetivo:/ Initialize text controls with values
    ''' 
    ''' </summary>
    ''' <param name="exp_edrw">argumentos de exportación/Export Arguments</param>
    Public Sub New(ByVal exp_edrw As ExportArgumentEDRW)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.exp_edrw = exp_edrw.Clone
        ' [SET] ends by calling CHECK_USESW_CheckedChanged, so the enabled states match the loaded
        ' values even when assigning Checked raises no event because the value did not change.
        [SET](Me.exp_edrw)

    End Sub

    ''' <summary>
    ''' *******************************************************************
    ''' Objetivo:/Purpose:
    ''' 
    ''' </summary>
    ''' <param name="exp_image">argumentos de exportación/Export Arguments</param>
    Public Sub GetOptions(ByRef exp_image As ExportArgumentEDRW)
        ' Returns a new clone, so the caller and the dialog never share one object. If OK was not
        ' clicked, it holds the values given to the constructor.
        exp_image = exp_edrw.Clone
    End Sub
    Private Sub CHECK_USESW_CheckedChanged(sender As Object, e As EventArgs) Handles CHECK_USESW.CheckedChanged
        ' The logic is inverted: when the global-settings box is checked, both group boxes are
        ' disabled.
        Dim current_state As Boolean = Not CHECK_USESW.Checked

        GroupBox1.Enabled = current_state
        GroupBox2.Enabled = current_state

        ' The dependent handlers are run again so that their nested controls follow the new state.
        chkEDrawingsSaveAnimationOkay_CheckedChanged(Nothing, Nothing)
        chkEDrawingsSaveFileProperties_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub chkEDrawingsSaveAnimationOkay_CheckedChanged(sender As Object, e As EventArgs) Handles chkEDrawingsSaveAnimationOkay.CheckedChanged
        Dim current_state As Boolean = chkEDrawingsSaveAnimationOkay.Checked

        ' The animation scope radio buttons are usable only while animation saving is checked.
        RadioButton1.Enabled = current_state
        RadioButton2.Enabled = current_state

        RadioButton2_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        ' Both conditions are needed. For example, with animation saving checked and RadioButton2
        ' selected, the box is enabled. With animation saving unchecked, it is disabled whichever
        ' radio button is selected.
        chkEDrawingsSaveAnimationRecalculate.Enabled = RadioButton2.Checked And chkEDrawingsSaveAnimationOkay.Checked
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        ' Copies the controls into the private clone that GetOptions later returns.
        [GET](exp_edrw)
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub [GET](ByRef e As ExportArgumentEDRW)
        With e
            .useSWsettings = CHECK_USESW.Checked
            .EDrawingsOkayToMeasure = chkEDrawingsOkayToMeasure.Checked
            .EDrawingsExportSTLOkay = chkEDrawingsExportSTLOkay.Checked
            .EDrawingsSaveBOM = chkEDrawingsSaveBOM.Checked
            .EDrawingsSaveAnimationOkay = chkEDrawingsSaveAnimationOkay.Checked
            ' Only RadioButton1 is stored; the RadioButton2 choice is implied as its opposite.
            .EDrawingsSaveAnimationToAllConfigs = RadioButton1.Checked
            .EDrawingsSaveAnimationRecalculate = chkEDrawingsSaveAnimationRecalculate.Checked
            .EDrawingsSaveShadedDataInDrawings = chkEDrawingsSaveShadedDataInDrawings.Checked
            .EDrawingsIncludeLayersNotToPrint = chkEDrawingsIncludeLayersNotToPrint.Checked
            .all_sheets = chkAll_Sheets.Checked
            .EDrawingsSaveFileProperties = chkEDrawingsSaveFileProperties.Checked
            .EDrawingsSaveFilePropertiesForEachAssComp = chkEDrawingsSaveFilePropertiesForEachAssComp.Checked
        End With

    End Sub

    Private Sub [SET](ByRef e As ExportArgumentEDRW)

        With e
            CHECK_USESW.Checked = .useSWsettings
            chkEDrawingsOkayToMeasure.Checked = .EDrawingsOkayToMeasure
            chkEDrawingsExportSTLOkay.Checked = .EDrawingsExportSTLOkay
            chkEDrawingsSaveBOM.Checked = .EDrawingsSaveBOM
            chkEDrawingsSaveAnimationOkay.Checked = .EDrawingsSaveAnimationOkay
            RadioButton1.Checked = .EDrawingsSaveAnimationToAllConfigs
            ' Sets the complement so that exactly one radio button of the pair is selected after
            ' loading.
            RadioButton2.Checked = Not RadioButton1.Checked
            chkEDrawingsSaveAnimationRecalculate.Checked = .EDrawingsSaveAnimationRecalculate
            chkEDrawingsSaveShadedDataInDrawings.Checked = .EDrawingsSaveShadedDataInDrawings
            chkEDrawingsIncludeLayersNotToPrint.Checked = .EDrawingsIncludeLayersNotToPrint
            chkAll_Sheets.Checked = .all_sheets
            chkEDrawingsSaveFileProperties.Checked = .EDrawingsSaveFileProperties
            chkEDrawingsSaveFilePropertiesForEachAssComp.Checked = .EDrawingsSaveFilePropertiesForEachAssComp

            ' Refreshes the whole chain of enabled states once all values have been assigned.
            CHECK_USESW_CheckedChanged(Nothing, Nothing)
        End With
    End Sub

    Private Sub chkEDrawingsSaveFileProperties_CheckedChanged(sender As Object, e As EventArgs) Handles chkEDrawingsSaveFileProperties.CheckedChanged
        ' The per-component properties option is available only when saving file properties is
        ' checked.
        chkEDrawingsSaveFilePropertiesForEachAssComp.Enabled = chkEDrawingsSaveFileProperties.Checked
    End Sub
End Class
