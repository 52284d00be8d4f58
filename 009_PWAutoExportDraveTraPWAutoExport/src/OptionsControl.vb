' Designer-managed part of a Windows Forms user control that holds the assembly and drawing
' reference checkboxes and the SolidWorks application, add-in and option objects, and frees its
' component container on dispose.
Imports SolidWorks.Interop.sldworks

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, not from the finalizer, where
            ' they may already be gone.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base control is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these checkboxes through Handles clauses.
    ''' </summary>
    Friend WithEvents AssCheckBoxAllRefAssems As CheckBox
    Friend WithEvents AssCheckBoxAllRefParts As CheckBox
    Friend WithEvents AssCheckBoxAllRefTopLevel As CheckBox
    Friend WithEvents AssCheckBoxAllRefComponents As CheckBox
    Friend WithEvents DrwCheckBoxAllRefModells As CheckBox
    Friend WithEvents DrwCheckBoxAllRefAssems As CheckBox
    Friend WithEvents DrwCheckBoxAllRefParts As CheckBox

    Private _solidWorksApp As SldWorks
    Private _addin As SwAddin
    Private _currentOptions As cOptions
    Private _exportOptionsSecondary As cOptions

End Class
