' Defines the columns of an export-options grid and fills its backing DataTable with one row per
' part export format. InitColumns adds each grid column together with a DataTable column of the
' same name, in a fixed order of eight. GetPartDatasource then adds rows as positional eight-value
' arrays that rely on that order, so InitColumns must run on the same table first. Check-box
' states are stored as the strings "True"/"False", not as Booleans, so the grid's
' TrueValue/FalseValue and the table's defaults must agree.
Imports SolidWorks.Interop.swconst

Partial Public Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the grid and table side by side, column by column, so that index i of each row array
    ''' matches the i-th column added here. When swDocType is a drawing, the third column is named
    ''' exportonlydisabled instead of exportonly, so any code that reads that column by name has to
    ''' check both names.
    ''' </summary>
    Sub InitColumns(ByVal swDocType As SolidWorks.Interop.swconst.swDocumentTypes_e, ByVal DataGridView As DataGridView, ByVal DT As DataTable)


        ' Header captions come from the localized Strings resource in the add-in assembly.
        ' GetString returns Nothing for a missing key, and the header is then blank.
        Dim resources As New System.Resources.ResourceManager("PWAutoExport.Strings", GetType(SwAddin).Assembly)

        ' Kolumne zum Gridview hinzufügen
        Dim column As DataGridViewTextBoxColumn

        Dim ckCol As DataGridViewCheckBoxColumn

        Dim bCol As DataGridViewButtonColumn

        Dim DColumn As DataColumn

        ' Checkboxen Select für Alle
        ckCol = New DataGridViewCheckBoxColumn
        ckCol.HeaderText = ""
        ckCol.Name = "SelColumn"
        ckCol.MinimumWidth = 20
        ckCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        ckCol.ReadOnly = False
        ' DataPropertyName equals the DataColumn name added below, so once the table is bound each
        ' grid column shows the table column with the same name.
        ckCol.DataPropertyName = "SelColumn"
        ckCol.Resizable = DataGridViewTriState.[False]
        ckCol.SortMode = DataGridViewColumnSortMode.NotSortable
        ' The bound column holds strings, so the check box maps "True"/"False" text to checked and
        ' unchecked instead of Boolean values.
        ckCol.TrueValue = Boolean.TrueString
        ckCol.FalseValue = Boolean.FalseString
        DataGridView.Columns.Add(ckCol)

        ' Datasource erzeuugen
        DColumn = New DataColumn
        DColumn.ColumnName = "SelColumn"
        DColumn.DataType = Type.GetType("System.String")
        ' New rows start unchecked even when they are added without a value for this column.
        DColumn.DefaultValue = Boolean.FalseString
        DT.Columns.Add(DColumn)


        ' Filenamen
        column = New DataGridViewTextBoxColumn
        column.HeaderText = resources.GetString("FileName") '"Dateiname"
        column.Name = "filename"
        column.Width = 160
        column.ReadOnly = True
        column.DataPropertyName = "filename"
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView.Columns.Add(column)

        DColumn = New DataColumn
        DColumn.ColumnName = "filename"
        DColumn.DataType = Type.GetType("System.String")
        DT.Columns.Add(DColumn)

        ' Parts and assemblies get a normal Export check box. Drawings get the custom check-box
        ' column type under a different name.
        If Not swDocType = swDocumentTypes_e.swDocDRAWING Then
            ' Export
            ckCol = New DataGridViewCheckBoxColumn
            ckCol.HeaderText = resources.GetString("Export")
            ckCol.Name = "exportonly"
            ckCol.MinimumWidth = 20
            ckCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            ckCol.ReadOnly = False
            ckCol.DataPropertyName = "exportonly"
            ckCol.Resizable = DataGridViewTriState.[False]
            ckCol.SortMode = DataGridViewColumnSortMode.NotSortable
            ckCol.TrueValue = Boolean.TrueString
            ckCol.FalseValue = Boolean.FalseString
            DataGridView.Columns.Add(ckCol)
            ' Datasource erzeuugen
            DColumn = New DataColumn
            DColumn.ColumnName = "exportonly"
            DColumn.DataType = Type.GetType("System.String")
            DColumn.DefaultValue = Boolean.FalseString
            DT.Columns.Add(DColumn)
        Else
            ' Disable Export for Drawings
            ckCol = New DataGridViewDisableCheckBoxColumn
            ckCol.HeaderText = resources.GetString("Export")
            ckCol.Name = "exportonlydisabled"
            ckCol.MinimumWidth = 20
            ckCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            ckCol.ReadOnly = False
            ' This binds to its own table column, so the drawing flag is kept apart from
            ' exportonly.
            ckCol.DataPropertyName = "exportonlydisabled"
            ckCol.Resizable = DataGridViewTriState.[False]
            ckCol.SortMode = DataGridViewColumnSortMode.NotSortable
            ckCol.TrueValue = Boolean.TrueString
            ckCol.FalseValue = Boolean.FalseString
            DataGridView.Columns.Add(ckCol)
            DColumn = New DataColumn
            DColumn.ColumnName = "exportonlydisabled"
            DColumn.DataType = Type.GetType("System.String")
            DColumn.DefaultValue = Boolean.FalseString
            DT.Columns.Add(DColumn)
        End If

        ' Statusteext
        column = New DataGridViewTextBoxColumn
        column.HeaderText = resources.GetString("Status") '"Status"
        ' The name and bound column are spelled "statu", and lookups elsewhere must use that same
        ' spelling.
        column.Name = "statu"
        column.Width = 120
        column.ReadOnly = False
        column.DataPropertyName = "statu"
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView.Columns.Add(column)
        ' Datasource erzeuugen
        DColumn = New DataColumn
        DColumn.ColumnName = "statu"
        DColumn.DataType = Type.GetType("System.String")
        DT.Columns.Add(DColumn)

        ' Button Statusneu prüfen Here
        bCol = New DataGridViewButtonColumn
        bCol.HeaderText = ""
        bCol.Name = "imagecheck"

        bCol.MinimumWidth = 30
        bCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        ' UseColumnTextForButtonValue is left False, so the button caption is the bound cell value
        ' and not this Text. The rows from GetPartDatasource put "..." in this column.
        bCol.Text = "..."

        bCol.ReadOnly = False
        bCol.DataPropertyName = "imagecheck"
        bCol.Resizable = DataGridViewTriState.[False]
        bCol.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView.Columns.Add(bCol)
        ' Datasource erzeuugen
        DColumn = New DataColumn
        DColumn.ColumnName = "imagecheck"
        DColumn.DataType = Type.GetType("System.String")
        DT.Columns.Add(DColumn)

        ' Imagefilename
        column = New DataGridViewTextBoxColumn
        column.HeaderText = resources.GetString("Export-As") '"Exportname"
        column.Name = "imagefilename"
        column.Width = 120
        column.ReadOnly = False
        column.DataPropertyName = "imagefilename"
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView.Columns.Add(column)
        ' Datasource erzeuugen
        DColumn = New DataColumn
        DColumn.ColumnName = "imagefilename"
        DColumn.DataType = Type.GetType("System.String")
        DT.Columns.Add(DColumn)

        ' Button Imagefile
        bCol = New DataGridViewButtonColumn
        bCol.HeaderText = ""
        bCol.Name = "imagebutton"

        bCol.MinimumWidth = 30
        bCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        bCol.Text = "..."

        bCol.ReadOnly = False
        bCol.DataPropertyName = "imagebutton"
        bCol.Resizable = DataGridViewTriState.[False]
        bCol.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView.Columns.Add(bCol)
        ' Datasource erzeuugen
        DColumn = New DataColumn
        DColumn.ColumnName = "imagebutton"
        DColumn.DataType = Type.GetType("System.String")
        DT.Columns.Add(DColumn)

        ' Button Imageformat
        bCol = New DataGridViewDisableButtonColumn
        bCol.HeaderText = ""
        bCol.Name = "numberbutton"

        bCol.MinimumWidth = 80
        bCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        ' The caption actually shown is the bound value, which GetPartDatasource sets to the
        ' localized 3D-part string, not "Options".
        bCol.Text = "Options"

        bCol.ReadOnly = False
        bCol.DataPropertyName = "numberbutton"
        bCol.Resizable = DataGridViewTriState.[False]
        bCol.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView.Columns.Add(bCol)

        ' This is set on the whole grid and not on the column, so every row's height follows its
        ' displayed cells.
        DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
        ' Datasource erzeuugen
        DColumn = New DataColumn
        DColumn.ColumnName = "numberbutton"
        DColumn.DataType = Type.GetType("System.String")
        DT.Columns.Add(DColumn)



    End Sub


    ''' <summary>
    ''' Adds one row per export format name for a part, where swmajnum is the SolidWorks major
    ''' version. Each array fills, in order: select=False, filename=format, export=False, status
    ''' empty, check button "...", export name empty, file button "...", options button caption. For
    ''' 2018 that gives 30 rows: the 28 unconditional ones plus PWx and VRML. 2016 gives 29, 2019 to
    ''' 2023 give 31, and 2024 gives 30 (PWx and PDF_3D).
    ''' </summary>
    Sub GetPartDatasource(ByVal swmajnum As Integer, ByRef DT As DataTable)

        Dim resources As New System.Resources.ResourceManager("PWAutoExport.Strings", GetType(SwAddin).Assembly)


        ' This is the same caption for every row, and the last column's button shows it.
        Dim str3D As String = resources.GetString("3dpart")
        ' Any exception, such as a table with fewer than eight columns, stops adding at that row.
        ' Rows already added stay, and nothing is reported to the caller.
        Try
            ' Filename, Exportflag, etc
            If swmajnum >= 2017 Then

                ' Filetype
                DT.Rows.Add(New Object() {Boolean.FalseString, "PWx", Boolean.FalseString, "", "...", "", "...", str3D})
            End If

            ' These formats are added for every version, and the grid shows them in the order they
            ' are added here.
            DT.Rows.Add(New Object() {Boolean.FalseString, "SLDPRT", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "STL", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "IGS", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "STEP", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "ACIS", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "PARASOLID", Boolean.FalseString, "", "...", "", "...", str3D})

            ' VRML is offered only up to 2023. For 2024 and later the row is left out, while the
            ' WRL row below is always added.
            If swmajnum <= 2023 Then

                DT.Rows.Add(New Object() {Boolean.FalseString, "VRML", Boolean.FalseString, "", "...", "", "...", str3D})
            End If

            DT.Rows.Add(New Object() {Boolean.FalseString, "VDA", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "X_T", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "HCG", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "HSF", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "MESH_TOOLBOX", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "E57", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "3MF", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "WRL", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "OBJ", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "JT", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "XBF", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "DXF", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "DWG", Boolean.FalseString, "", "...", "", "...", str3D})

            ' PDF_3D appears only from 2019 on, so a 2018 value skips it.
            If swmajnum >= 2019 Then
                DT.Rows.Add(New Object() {Boolean.FalseString, "PDF_3D", Boolean.FalseString, "", "...", "", "...", str3D})
            End If


            ' These rows reuse the part layout unchanged. Only the filename text differs, and that
            ' is all that tells the rows apart.
            DT.Rows.Add(New Object() {Boolean.FalseString, "EPRT", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "EASM", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "SLDASM", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "CADDOC", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "XML", Boolean.FalseString, "", "...", "", "...", str3D})

            ' The last four rows are added unconditionally, so they always end the list whatever
            ' the version.
            DT.Rows.Add(New Object() {Boolean.FalseString, "DDP", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "PV_ZIP", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "PROPS_CSV", Boolean.FalseString, "", "...", "", "...", str3D})
            DT.Rows.Add(New Object() {Boolean.FalseString, "PROPS_TXT", Boolean.FalseString, "", "...", "", "...", str3D})
        Catch ex As Exception

        End Try

    End Sub

End Class
