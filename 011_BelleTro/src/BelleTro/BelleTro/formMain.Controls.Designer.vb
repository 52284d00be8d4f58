Namespace BelleTro.BelleTro
Partial Class formMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnClearListBox As System.Windows.Forms.Button
    Friend WithEvents chbAssem As System.Windows.Forms.CheckBox
    Friend WithEvents btnHelp As Button
    Friend WithEvents btnInfoLicense As Button
    Friend WithEvents PanelOptionen As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chbFeatHis As CheckBox
    Friend WithEvents chbDocHis As CheckBox
    Friend WithEvents chbOnlyLoadingTimes As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cbSWVersion As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chbSubFolder As CheckBox
    Friend WithEvents chbLibFeat As CheckBox
    Friend WithEvents chbDrawing As CheckBox
    Friend WithEvents chbPart As CheckBox
    Friend WithEvents lDataCount As System.Windows.Forms.Label
    Friend WithEvents TabControlMain As TabControl
    Friend WithEvents TabOptions As TabPage
    Friend WithEvents GroupBoxMiddeFill As GroupBox
    Friend WithEvents lbDataToCheck As ListBox
    Friend WithEvents GroupBoxUnten As GroupBox
    Friend WithEvents btnStart As Button
    Friend WithEvents btnSearchFile As Button
    Friend WithEvents btnSearchFolder As Button
    Friend WithEvents TabResults As TabPage
    Friend WithEvents PanelHilfeLizenz As Panel
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents chbSaveDoc As CheckBox
    Friend WithEvents chbAdvancedBodyChecking As CheckBox
    Friend WithEvents chbRebuild As CheckBox
    Friend WithEvents tlpTotals As TableLayoutPanel
    Friend WithEvents lTotalCheckedDocs As Label
    Friend WithEvents lTotalErrors As Label
    Friend WithEvents panel_foot As System.Windows.Forms.Panel
    Friend WithEvents panel_bottomline As System.Windows.Forms.Panel
    Friend WithEvents panel_topline As System.Windows.Forms.Panel
    Friend WithEvents PanelSpacer As System.Windows.Forms.Panel
    Friend WithEvents TabControlResults As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents dgvAllgemeines As DataGridView
    Friend WithEvents TabPage3 As TabPage
End Class
End Namespace
