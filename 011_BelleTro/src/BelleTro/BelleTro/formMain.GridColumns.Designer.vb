Namespace BelleTro.BelleTro
Partial Class formMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvMasseneigenschaften As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelTrenner As System.Windows.Forms.Panel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvDocHistory As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents dgvFeatHistory As System.Windows.Forms.DataGridView
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cFeature As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cCreatedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cModifiedDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cModifiedVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cCreationDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cCreationVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lb_subtitle1 As Label
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents chkAllConfigs As CheckBox
    Friend WithEvents cNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cPathname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cSP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCreationDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cAuthor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLastSaveDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cSavedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSettings As Button
    Friend WithEvents caNr As DataGridViewTextBoxColumn
    Friend WithEvents caIsReference As DataGridViewTextBoxColumn
    Friend WithEvents caPathname As DataGridViewTextBoxColumn
    Friend WithEvents caDate As DataGridViewTextBoxColumn
    Friend WithEvents caLoadingTime As DataGridViewTextBoxColumn
    Friend WithEvents caWarning As DataGridViewTextBoxColumn
    Friend WithEvents caError As DataGridViewTextBoxColumn
    Friend WithEvents caConfigName As DataGridViewTextBoxColumn
    Friend WithEvents caFeatError As DataGridViewTextBoxColumn
    Friend WithEvents caPicQuality As DataGridViewTextBoxColumn
    Friend WithEvents caConfigCount As DataGridViewTextBoxColumn
    Friend WithEvents caVolumeCount As DataGridViewTextBoxColumn
    Friend WithEvents caSurfaceCount As DataGridViewTextBoxColumn
    Friend WithEvents caFaceCount As DataGridViewTextBoxColumn
    Friend WithEvents caWeldment As DataGridViewTextBoxColumn
    Friend WithEvents caSheetMetal As DataGridViewTextBoxColumn
End Class
End Namespace
