Imports SolidWorks.Interop.sldworks

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class formConfigureFile
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form still releases its resources even if disposing
        ' the component container throws.
        Try
            ' disposing is False when the call comes from the finalizer, and other managed objects
            ' must not be touched then, so the container is released only on an explicit Dispose.
            ' The Nothing check covers a form where the container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on both the normal and the exception path, once per call.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cb_EXE_PRT_savePre As CheckBox
    Friend WithEvents Panel8 As Panel
    Friend WithEvents cb_EXE_PRT_closePre As CheckBox
    Friend WithEvents cb_EXE_PRT_saveAsPost As CheckBox
    Friend WithEvents cb_EXE_PRT_savePost As CheckBox
    Friend WithEvents cb_EXE_PRT_openPost As CheckBox
    Friend WithEvents btn_save_BAT As Button
    Friend WithEvents btn_cancel_BAT As Button
    Friend WithEvents btn_save_EXE As Button
    Friend WithEvents btn_cancel_EXE As Button
    Friend WithEvents gb_txt As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents cb_txt_linkwith As ComboBox
    Friend WithEvents gb_docx As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cb_doc_linkwith As ComboBox
    Friend WithEvents panel_head As Panel
    Friend WithEvents lb_subtitle1 As Label
    Friend WithEvents lb_subtitle As Label
    Friend WithEvents panel_topline As Panel
    Friend WithEvents panel_foot As Panel
    Friend WithEvents panel_bottomline As Panel
    Friend WithEvents panel_content As Panel
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Panel9 As Panel
    ''' <summary>
    ''' Pre and post command controls are declared only for the SWP tab. The BAT and EXE tabs have
    ''' no counterparts.
    ''' </summary>
    Friend WithEvents cb_SWP_PreCommand As CheckBox
    Friend WithEvents cb_SWP_PostCommand As CheckBox
    Friend WithEvents tb_SWP_preCommand As TextBox
    Friend WithEvents tb_SWP_postCommand As TextBox

    ' =======================================================
    '           P R E D E F I N E D  V A R I A B L E S
    ' =======================================================

    'instance of solid works
    Private swApp As SldWorks
    'file config
    Public cFile As Global.AlsaFen.AlsaFen.CFile
    Private workFolder As Global.AlsaFen.AlsaFen.CWorkFolder

    ''' <summary>
    '''     initializes if settings are changed or not
    ''' </summary>
    Private settingsChanged As Boolean

End Class
