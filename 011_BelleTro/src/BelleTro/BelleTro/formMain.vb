' Declares part of the main window form, holding Boolean option flags, a library interface
' reference, settings and PDF output objects, and releases the designer component container when
' the form is disposed.
Imports PdfFileWriter
Imports DraveTraLibrary
Imports DraveTraLibrary.Interface

Namespace BelleTro.BelleTro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents caSheetMetalThickness As DataGridViewTextBoxColumn

    Public Const DEMO_FILE_COUNTER_MAX As Integer = 5

    ''' <summary>
    ''' These option and status flags default to False when the form is created.
    ''' </summary>
    Private _searchSubfolders As Boolean
    Private _onlyLoadingTimes As Boolean
    Private _rebuild As Boolean
    Private _saveDocuments As Boolean
    Private _advancedBodyChecking As Boolean
    Private _docHistory As Boolean
    Private _featureHistory As Boolean
    Private _exportCompleted As Boolean

    Private _library As IDraveTraLibrary

    Private _settings As cSettings

    Private _pdfDocument As PdfDocument     ' Object representing the PDF document
    Private _pdfFont As PdfFont

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call, not from the finalizer,
            ' and only when a container exists.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
