' Provides an options panel for the SolidWorks export add-in that covers part, assembly and
' drawing exports. The constructor takes two clones of the add-in's options and fills the three
' format grids with tables built for the running SolidWorks version. It then applies the host's
' background color to the panel. LoadOptionsIntoControls copies the working options into the
' checkboxes, text boxes, radio buttons and grids. It calls each toggle or update handler right
' after setting the control that handler depends on. Options returns that same working object, not
' the add-in's own options.
Imports PWAutoExport.DraveTra.PWAutoExport.DraveTra
Imports DraveTraLibrary
Imports SolidWorks.Interop.swconst

Partial Public Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the object cloned from GetOptions in the constructor, so callers see the values held
    ''' by this panel rather than the add-in's stored options.
    ''' </summary>
    Public ReadOnly Property Options As cOptions
        Get
            Return _currentOptions
        End Get
    End Property


    Public Sub New(ByRef swapp As SolidWorks.Interop.sldworks.SldWorks, ByVal userAddin As SwAddin)

        ' Dieser Aufruf ist für den Designer erforderlich.
        BuildLayout()

        _solidWorksApp = swapp

        _addin = userAddin

        _currentOptions = _addin.GetOptions.Clone
        _exportOptionsSecondary = _addin.GetOptions.Clone

        ' Keeps only the major revision and adds 1992, so a revision string of "30.1.0" gives 30 +
        ' 1992 = 2022; this number is passed to all three Get...Datasource calls.
        Dim versionNumber As Integer = CInt(_solidWorksApp.RevisionNumber.Split(".")(0)) + 1992


        Dim partTable As New DataTable
        ' Turning off column generation before binding means the grid shows only the columns
        ' InitColumns defines, not one per DataTable column.
        PartDataGridView.AutoGenerateColumns = False
        InitColumns(swDocumentTypes_e.swDocPART, PartDataGridView, partTable)
        GetPartDatasource(versionNumber, partTable)
        PartDataGridView.DataSource = partTable

        Dim asmTable As New DataTable
        AsmDataGridView.AutoGenerateColumns = False
        InitColumns(swDocumentTypes_e.swDocASSEMBLY, AsmDataGridView, asmTable)
        GetAsmDatasource(versionNumber, asmTable)
        AsmDataGridView.DataSource = asmTable

        Dim drwTable As New DataTable
        DrwDataGridView.AutoGenerateColumns = False
        InitColumns(swDocumentTypes_e.swDocDRAWING, DrwDataGridView, drwTable)
        GetDrwDatasource(versionNumber, drwTable)
        DrwDataGridView.DataSource = drwTable


        ' The color comes back as Object and may be Nothing, in which case every control keeps its
        ' designer color.
        Dim clr As Object = _addin.GetAutoExport.GetDraveTraLibrary.GetSWXBackgroundColor()


        ' Assigning an Object to a Color property relies on late-bound conversion at run time.
        If IsNothing(clr) = False Then BackColor = clr

        If IsNothing(clr) = False Then

            PartDataGridView.BackgroundColor = clr

            AsmDataGridView.BackgroundColor = clr
            DrwDataGridView.BackgroundColor = clr

            GroupBox1.BackColor = clr
            GroupBox2.BackColor = clr
            GroupBox3.BackColor = clr


            Panel1.BackColor = clr
            Panel2.BackColor = clr
            Panel4.BackColor = clr


            TableLayoutPanel1.BackColor = clr

        End If


    End Sub

    ''' <summary>
    ''' Each checkbox or radio button is set before its handler is called, because the handler reads
    ''' the control's new state to enable or disable the dependent controls.
    ''' </summary>
    Private Sub LoadOptionsIntoControls()

        PartCheckBox.Checked = _currentOptions.PartActive
        ' Handlers are invoked directly with Nothing for sender and event args, so they must not
        ' use either argument.
        TogglePartControls(Nothing, Nothing)

        AssCheckBox.Checked = _currentOptions.AssActive
        ToggleAssControls(Nothing, Nothing)

        DrwCheckBox.Checked = _currentOptions.DrwActive
        ToggleDrwControls(Nothing, Nothing)

        PartTextBoxDir.Text = _currentOptions.PartPath
        AssTextBoxDir.Text = _currentOptions.AssPath
        DrwTextBoxDir.Text = _currentOptions.DrwPath

        AssCheckBoxAllRefComponents.Checked = _currentOptions.AssAllRefComponents
        AssCheckBoxAllRefTopLevel.Checked = _currentOptions.AssAllRefTopLevel
        AssCheckBoxAllRefParts.Checked = _currentOptions.AssAllRefParts
        AssCheckBoxAllRefAssems.Checked = _currentOptions.AssAllRefAssems
        ToggleAssemblyRefOptions(Nothing, Nothing)

        DrwCheckBoxAllRefModells.Checked = _currentOptions.DrwAllRefModells
        DrwCheckBoxAllRefParts.Checked = _currentOptions.DrwAllRefParts
        DrwCheckBoxAllRefAssems.Checked = _currentOptions.DrwAllRefAssems
        ToggleDrawingRefOptions(Nothing, Nothing)

        PartTextBoxExportFileDef.Text = _currentOptions.PartExportFileDef
        AssTextBoxExportFileDef.Text = _currentOptions.AssExportFileDef
        DrwTextBoxExportFileDef.Text = _currentOptions.DrwExportFileDef

        PartRadioButtonUseDocDir1.Checked = _currentOptions.PartUseDocDir
        ' Both radio buttons are set explicitly so the pair always shows exactly one choice
        ' matching PartUseDocDir.
        PartRadioButtonUseDocDir2.Checked = Not _currentOptions.PartUseDocDir
        UpdatePartDirState(Nothing, Nothing)

        AssRadioButtonUseDocDir1.Checked = _currentOptions.AssUseDocDir
        AssRadioButtonUseDocDir2.Checked = Not _currentOptions.AssUseDocDir
        UpdateAssDirState(Nothing, Nothing)

        DrwRadioButtonUseDocDir1.Checked = _currentOptions.DrwUseDocDir
        DrwRadioButtonUseDocDir2.Checked = Not _currentOptions.DrwUseDocDir
        UpdateDrwDirState(Nothing, Nothing)

        ' Each grid is cleared before it is refilled from the option lists below.
        ClearDataGridView(swDocumentTypes_e.swDocPART, Me.PartDataGridView)
        ClearDataGridView(swDocumentTypes_e.swDocASSEMBLY, Me.AsmDataGridView)
        ClearDataGridView(swDocumentTypes_e.swDocDRAWING, Me.DrwDataGridView)


        ' The option lists are passed as parallel arrays. Parts and assemblies supply an
        ' all-configurations list and Nothing for sheets, while drawings supply Nothing for
        ' configurations and an all-sheets list.
        InitDataGridView(swDocumentTypes_e.swDocPART, _currentOptions.part_extarr.ToArray, _currentOptions.part_pathes_arr.ToArray, _currentOptions.PartExportFileDefArr.ToArray, _currentOptions.part_allconfigs_arr.ToArray, Nothing, Me.PartDataGridView)
        InitDataGridView(swDocumentTypes_e.swDocASSEMBLY, _currentOptions.ass_extarr.ToArray, _currentOptions.ass_pathes_arr.ToArray, _currentOptions.AssExportFileDefArr.ToArray, _currentOptions.ass_allconfigs_arr.ToArray, Nothing, Me.AsmDataGridView)
        InitDataGridView(swDocumentTypes_e.swDocDRAWING, _currentOptions.drw_extarr.ToArray, _currentOptions.drw_pathes_arr.ToArray, _currentOptions.DrwExportFileDefArr.ToArray, Nothing, _currentOptions.drw_allsheets_arr.ToArray, Me.DrwDataGridView)


    End Sub


End Class
