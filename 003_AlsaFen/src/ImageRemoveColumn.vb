''' <summary>
''' A fixed 24-pixel, unsortable button column whose cells are created from an ImageRemoveCell
''' template.
''' </summary>
Public Class ImageRemoveColumn
    Inherits DataGridViewButtonColumn

    Public Sub New()

        MyBase.New()

        Me.CellTemplate = New ImageRemoveCell

        MinimumWidth = 24
        Width = 24

        HeaderText = ""
        [Name] = "RemoveColumn"

        ' Binding uses the column name, so a bound source needs a "RemoveColumn" property to
        ' supply cell values.
        DataPropertyName = [Name]

        SortMode = DataGridViewColumnSortMode.NotSortable


        AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet


    End Sub


End Class
