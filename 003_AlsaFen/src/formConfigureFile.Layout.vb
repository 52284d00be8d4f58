Partial Public Class formConfigureFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the form to the shown tab: the tab control takes the size of the page's controls, the
    ''' form the tab control's size plus its head and foot.
    ''' </summary>
    Private Sub redim_form()
        Dim page As TabPage = tabControl.SelectedTab
        If page Is Nothing Then
            Exit Sub
        End If
        Dim width As Integer = 0
        Dim height As Integer = 0
        For Each control As Control In page.Controls
            width = Math.Max(width, control.Right)
            height = Math.Max(height, control.Bottom)
        Next
        Dim extraWidth As Integer = tabControl.Width - page.Width
        Dim extraHeight As Integer = tabControl.Height - page.Height
        Dim grow As New Size(width + 8 + extraWidth - tabControl.Width, height + 8 + extraHeight - tabControl.Height)
        tabControl.Size = tabControl.Size + grow
        ClientSize = ClientSize + grow
    End Sub
End Class
