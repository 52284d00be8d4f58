Imports System.ComponentModel

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Header texts of the number and path columns: the PDF report writes them as the first two
    ''' cells of each row.
    ''' </summary>
    Friend Const cNumberHeader As String = "Nr."
    Friend Const cPathHeader As String = "Pfad"

    ''' <summary>
    ''' Cell indices in the feature history grid (number, path, feature, created by, modified
    ''' date, modified version, creation date, creation version) that MarkNotFilledCells marks.
    ''' </summary>
    Friend Const ID_HISTORY_NUMBER As Integer = 0
    Friend Const ID_HISTORY_FEATURE As Integer = 2
    Friend Const ID_HISTORY_CREATEDBY As Integer = 3
    Friend Const ID_HISTORY_MODIFIEDDATE As Integer = 4
    Friend Const ID_HISTORY_MODIFIEDVERSION As Integer = 5
    Friend Const ID_HISTORY_CREATIONDATE As Integer = 6

    ''' <summary>
    ''' Markers in the HTML report template where WriteHtml puts the head and the rows of each
    ''' grid; lower case, as WriteHtml replaces them.
    ''' </summary>
    Friend Const HTML_THE_DATA_1 As String = "<!--the_data_1-->"
    Friend Const HTML_THE_DATA_2 As String = "<!--the_data_2-->"
    Friend Const HTML_THE_SYMBOLFEATURES_1 As String = "<!--the_symbolfeatures_1-->"
    Friend Const HTML_THE_SYMBOLFEATURES_2 As String = "<!--the_symbolfeatures_2-->"
    Friend Const HTML_THE_INFO_1 As String = "<!--the_info_1-->"
    Friend Const HTML_THE_INFO_2 As String = "<!--the_info_2-->"
    Friend Const HTML_THE_MODELHISTORY_1 As String = "<!--the_modelhistory_1-->"
    Friend Const HTML_THE_MODELHISTORY_2 As String = "<!--the_modelhistory_2-->"

    ''' <summary>
    ''' Sorts a result grid by its first column, ascending; the grid's Sorted handler then marks
    ''' and bands its rows.
    ''' </summary>
    Private Sub SortByFirstColumn(ByVal dgv As DataGridView)
        If dgv.Columns.Count > 0 AndAlso dgv.RowCount > 0 Then
            dgv.Sort(dgv.Columns(0), ListSortDirection.Ascending)
        End If
    End Sub

End Class
End Namespace
