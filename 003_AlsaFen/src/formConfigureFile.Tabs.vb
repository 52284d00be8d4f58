' Configures one file object in a dialog that shows only the tab for the file's type. The
' constructor stores the caller's form, SolidWorks application and file, and maps the type to a
' tab. It then prunes the other tabs before calling prepareSelection and redim_form.
Imports SolidWorks.Interop.sldworks
Imports AlsaFen.AlsaFen

Partial Public Class formConfigureFile
    Inherits System.Windows.Forms.Form

    Private WithEvents PictureBox1 As PictureBox
    Private WithEvents PictureBox2 As PictureBox

    Private formMain As Form1

    Private isModified As Boolean = False

    Public Sub New(ByRef formMain_IN As Form1, ByRef swApp_IN As SldWorks, ByVal cFile_IN As Object)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        formMain = formMain_IN
        swApp = swApp_IN
        cFile = cFile_IN
        workFolder = cFile_IN.workfolder
        Dim wantedTab As TabPage = Nothing
        ' pdf, docx and txt share one tab and differ only in which group box gets enabled.
        Select Case CType(cFile_IN.type, CFile.FileTypes_e)
            Case CFile.FileTypes_e.swp
                wantedTab = tabControl.TabPages("tabSWP")
            Case CFile.FileTypes_e.exe
                wantedTab = tabControl.TabPages("tabEXE")
            Case CFile.FileTypes_e.bat
                wantedTab = tabControl.TabPages("tabBAT")
            Case CFile.FileTypes_e.pdf
                wantedTab = tabControl.TabPages("tabDOKU")
                gb_pdf.Enabled = True
            Case CFile.FileTypes_e.docx
                wantedTab = tabControl.TabPages("tabDOKU")
                gb_docx.Enabled = True
            Case CFile.FileTypes_e.txt
                wantedTab = tabControl.TabPages("tabDOKU")
                gb_txt.Enabled = True
            ' Other types close the form and return early, so FormProcessControls never receives
            ' Nothing.
            Case Else
                Me.Close()
                Return
        End Select
        FormProcessControls(wantedTab)
        prepareSelection()
        redim_form()
    End Sub

    Private Sub FormProcessControls(ByVal wantedTab_IN As TabPage)
        ' A ToList copy is enumerated so tabs can be removed without altering the collection being
        ' iterated.
        For Each eachPage As Control In tabControl.TabPages.Cast(Of TabPage)().ToList()
            If eachPage.Name <> wantedTab_IN.Name Then
                tabControl.TabPages.Remove(eachPage)
            End If
        Next
        tabControl.SelectedTab = wantedTab_IN
    End Sub


    ''' <summary>
    ''' Runs on the Selected event, so the form is resized whenever a tab becomes selected.
    ''' </summary>
    Private Sub event_tabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabControl.Selected
        redim_form()
    End Sub


End Class
