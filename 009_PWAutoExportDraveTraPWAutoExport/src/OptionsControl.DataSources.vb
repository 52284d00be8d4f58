' Fills the export option grids' data tables and then sets, row by row, which button and check box
' cells the user can use. GetAsmDatasource and GetDrwDatasource append rows to a DataTable the
' caller passes in. The assembly list includes or drops some rows depending on swmajnum.
' PartDisableButtons, AsmDisableButtons and DrwDisableButtons walk a grid's rows and switch custom
' cells on or off when a text cell contains one of several fixed substrings. BrowseForFolder opens
' a folder picker and writes the chosen path back through its ByRef argument.
Imports Core.Utilities

Partial Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Appends rows to DT in a fixed order, and the grid shows them in that order. There are 25
    ''' unconditional rows plus three gated on swmajnum. For example, 2018 gives 27 rows (the 2017
    ''' and 2023 gates pass), 2024 gives 27 (the 2017 and 2019 gates pass), and 2016 gives 26 (only
    ''' the 2023 gate passes).
    ''' </summary>
    Public Sub GetAsmDatasource(ByVal swmajnum As Integer, ByRef DT As DataTable)
        ' The resource lookup is built on each call, and it looks up strings in the assembly that
        ' contains SwAddin.
        Dim rm = New Resources.ResourceManager("PWAutoExport.Strings", GetType(SwAddin).Assembly)
        Const EDITDEFBTTN As String = "..."
        ' Every row gets this same localized text as its last column. GetString returns Nothing if
        ' the key is absent, and Nothing is then stored in that column.
        Dim exportTxt As String = rm.GetString("PWDMS_38")


        ' If DT's columns do not accept these eight values, Rows.Add throws and the empty Catch
        ' ends the fill early. Rows added before the failure stay in DT.
        Try
            ' Each row has eight values: two False strings (as text, not Boolean), the decoded
            ' entry, two empty strings each followed by the "..." caption, and the export text. DT
            ' must have matching columns in this order.
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24306), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)

            ' This row is added only when swmajnum is 2017 or more.
            If swmajnum >= 2017 Then
                DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(22914), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            End If

            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(22980), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23016), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23044), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23118), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23182), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23244), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)


            ' This row is added only up to and including 2023, so at 2024 and above it is left
            ' out.
            If swmajnum <= 2023 Then
                DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23324), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            End If

            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24362), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)


            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23506), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23532), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23570), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23604), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24402), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23662), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23690), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23740), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23790), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)

            ' This row is added from 2019 upward, so its position among the rows shifts the ones
            ' after it only when it is present.
            If swmajnum >= 2019 Then
                DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23854), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            End If

            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23912), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24442), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24030), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24072), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24498), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24524), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24220), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24248), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)


        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Builds the drawing list the same way but with nine fixed rows. swmajnum plays no part here,
    ''' so the row set is the same for every value. Some entries reuse the same decoded numbers as
    ''' the assembly list.
    ''' </summary>
    Public Sub GetDrwDatasource(ByVal swmajnum As Integer, ByRef DT As DataTable)
        Dim rm = New Resources.ResourceManager("PWAutoExport.Strings", GetType(SwAddin).Assembly)
        Const EDITDEFBTTN As String = "..."
        Dim exportTxt As String = rm.GetString("PWDMS_38")

        ' The row layout must match DT's columns, as in GetAsmDatasource. A failed Add is
        ' swallowed, and earlier rows remain.
        Try
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23118), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23182), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23244), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23372), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23398), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24550), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23662), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(23912), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
            DT.Rows.Add(False.ToString, NativeHelper.DecodeEmbeddedString(24524), False.ToString, "", EDITDEFBTTN, "", EDITDEFBTTN, exportTxt)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Walks every row of the given grid and enables the row's button cell only when its text cell
    ''' contains at least one of eight fixed substrings; otherwise the button is disabled. The grid
    ''' is only read and changed, never replaced, despite ByRef.
    ''' </summary>
    Public Sub PartDisableButtons(ByRef DataGridView As DataGridView)
        For Each DataGridViewRow As DataGridViewRow In DataGridView.Rows
            ' The cell must actually be a DataGridViewDisableButtonCell, or CType throws
            ' InvalidCastException. There is no Catch here, so the exception reaches the caller.
            Dim CellButton As DataGridViewDisableButtonCell = CType(DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22860)), DataGridViewDisableButtonCell)
            ' IndexOf matches a substring anywhere in the text, so a longer value that contains a
            ' listed substring also enables the button. The comparison is case-sensitive and
            ' culture-based. A row whose text cell value is Nothing throws NullReferenceException
            ' on ToString.
            If DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24590)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24604)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24618)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24632)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24646)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24660)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24674)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24688)) > -1 Then
                CellButton.Enabled = True
            Else
                CellButton.Enabled = False
            End If
        Next
        ' Forces a repaint so the changed Enabled states show at once rather than on the next
        ' natural redraw.
        DataGridView.Invalidate()
    End Sub

    ''' <summary>
    ''' Same scan as PartDisableButtons but with a set of seven substrings. Five of them are shared
    ''' with the part and drawing checks, and two are used only here.
    ''' </summary>
    Public Sub AsmDisableButtons(ByRef DataGridView As DataGridView)
        For Each DataGridViewRow As DataGridViewRow In DataGridView.Rows
            Dim CellButton As DataGridViewDisableButtonCell = CType(DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22860)), DataGridViewDisableButtonCell)
            ' Any one match enables the button; rows that match none have it disabled, so earlier
            ' states are always overwritten.
            If DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24704)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24618)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24632)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24646)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24660)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24674)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24724)) > -1 Then
                CellButton.Enabled = True
            Else
                CellButton.Enabled = False
            End If
        Next
        DataGridView.Invalidate()
    End Sub

    ''' <summary>
    ''' Handles drawing rows in two passes per row. The button cell follows an eight-substring test.
    ''' The check box cell follows a separate three-substring test with the opposite outcome.
    ''' </summary>
    Public Sub DrwDisableButtons(ByRef DataGridView As DataGridView)
        For Each DataGridViewRow As DataGridViewRow In DataGridView.Rows
            Dim CellButton As DataGridViewDisableButtonCell = CType(DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22860)), DataGridViewDisableButtonCell)
            ' Uses the part list's first seven substrings plus one of its own.
            If DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24590)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24604)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24618)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24632)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24646)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24660)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24674)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24740)) > -1 Then
                CellButton.Enabled = True
            Else
                CellButton.Enabled = False
            End If
            ' The check box cell must be a DataGridViewDisableCheckBoxCell, or the cast throws.
            Dim CellCheckBox As DataGridViewDisableCheckBoxCell = CType(DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(21580)), DataGridViewDisableCheckBoxCell)
            ' A match disables the check box, and every other row has it enabled. These three
            ' substrings also appear in the button test above, so such rows end up with the button
            ' enabled and the check box disabled.
            If DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24590)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24604)) > -1 OrElse
            DataGridViewRow.Cells(NativeHelper.DecodeEmbeddedString(22590)).Value.ToString.IndexOf(NativeHelper.DecodeEmbeddedString(24674)) > -1 Then
                CellCheckBox.Enabled = False
            Else
                CellCheckBox.Enabled = True
            End If
        Next
        ' Repaints once after all rows are updated, rather than once per row.
        DataGridView.Invalidate()
    End Sub

    ''' <summary>
    ''' strPath is both the starting folder and the result. It is changed only when the dialog
    ''' returns True, so a cancelled dialog leaves the caller's value as it was.
    ''' </summary>
    Private Sub BrowseForFolder(ByRef strPath As String, ByVal resourceName As String)
        Dim oFolderDlg As New DraveTraLibrary.cDialog_FolderSelect
        Dim rm As New Resources.ResourceManager("PWAutoExport.Strings", GetType(SwAddin).Assembly)
        ' The title is the localized prefix, a decoded separator, resourceName, and a closing
        ' double quote added as the literable """".
        oFolderDlg.Title = rm.GetString("PWDMS_22") + NativeHelper.DecodeEmbeddedString(24756) + resourceName + """"
        ' Or evaluates both sides. Directory.Exists returns False for Nothing or an empty string
        ' rather than throwing, so a missing or invalid path falls back to the user's Documents
        ' folder.
        If String.IsNullOrEmpty(strPath) = True Or IO.Directory.Exists(strPath) = False Then
            oFolderDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Else
            oFolderDlg.InitialDirectory = strPath
        End If
        ' Passing Me.Handle gives the dialog this control as its owner window.
        If oFolderDlg.ShowDialog(Me.Handle) = True Then
            strPath = oFolderDlg.FileName
        End If
    End Sub

End Class
