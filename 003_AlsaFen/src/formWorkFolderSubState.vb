' Dialog that sorts a work folder's immediate subdirectories into hidden and visible lists, lets
' the user move names between them, and on save returns the hidden names as one semicolon string
' in ReturnValue.
Imports AlsaFen.AlsaFen

Public Class formWorkFolderSubState


    Dim workFolder As CWorkFolder
    ''' <summary>
    ''' Stays Nothing unless Save is clicked, so Cancel leaves it unset.
    ''' </summary>
    Public ReturnValue As String

    Public Sub New(ByVal cWorkFolder As CWorkFolder)

        ' Dieser Aufruf ist erforderlich.
        InitializeComponent()

        Me.workFolder = cWorkFolder

        ' Hidden names are loaded first because the visible list below is filtered against them.
        For Each foo As String In cWorkFolder.HiddenDirectories
            lb_folders_hidden.Items.Add(foo)
        Next

        Dim dirInfo As IO.DirectoryInfo = New IO.DirectoryInfo(cWorkFolder.Path)
        ' Only direct subdirectories are listed.
        Dim dirs = dirInfo.GetDirectories()

        For Each di In dirs
            ' Exact string match on the folder name.
            If lb_folders_hidden.Items.Contains(di.Name) Then Continue For
            lb_folders_visible.Items.Add(di.Name)
        Next

    End Sub

    Private Sub btn_hide_Click(sender As Object, e As EventArgs) Handles btn_hide.Click

        ' SelectedIndex is -1 when nothing is selected, so no name moves.
        If lb_folders_visible.SelectedIndex <> -1 Then

            Dim selectedItem As String = lb_folders_visible.Items(lb_folders_visible.SelectedIndex)
            lb_folders_hidden.Items.Add(selectedItem)
            lb_folders_visible.Items.Remove(selectedItem)

        End If

        ' Turning Sorted on re-sorts the lists, so both stay alphabetical after a move.
        lb_folders_visible.Sorted = True
        lb_folders_hidden.Sorted = True

    End Sub

    Private Sub btn_show_Click(sender As Object, e As EventArgs) Handles btn_show.Click

        If lb_folders_hidden.SelectedIndex <> -1 Then

            Dim selectedItem As String = lb_folders_hidden.Items(lb_folders_hidden.SelectedIndex)
            lb_folders_visible.Items.Add(selectedItem)
            lb_folders_hidden.Items.Remove(selectedItem)

        End If

        lb_folders_hidden.Sorted = True
        lb_folders_visible.Sorted = True

    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click

        Me.Close()

    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click

        ' Only hidden names are returned, because the visible list is rebuilt from disk.
        Me.ReturnValue = CWorkFolder.ToSemicolonString(lb_folders_hidden.Items)

        Me.Close()

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

End Class
