' Builds the options user control as three stacked sections for parts, assemblies and drawings.
' Each section is a bordered myGroupBox inside its own panel, and the three panels sit in one
' column of a TableLayoutPanel. Each section has a highlighted check box, a data grid whose rows
' only code can supply, a group with two radio buttons plus a directory text box and button, and a
' group with an export-file-definition text box and button. The assembly section adds four more
' check boxes and the drawing section three. Most sizes, positions and texts come from the
' control's localized resources, while the code fixes grid behaviour, border and text colours and
' one shared tooltip. BuildLayout must run before any of the fields it fills are used, and it
' keeps layout suspended until every child is placed.
Partial Class OptionsControl
    Inherits System.Windows.Forms.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub BuildLayout()
        ' The tooltip created below is built with this container, so it is disposed together with
        ' whatever disposes the container.
        Me._components = New System.ComponentModel.Container()
        ' The resource manager is keyed on the OptionsControl type. Each ApplyResources call below
        ' copies the stored property values for one key prefix onto a control, and GetString reads
        ' the per-control tooltip texts, so renaming a control also needs its resource keys
        ' renamed.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsControl))
        ' Every child control is created before any property or parent is set, so the wiring below
        ' can refer to any control regardless of its order.
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        ' The three outer section boxes use myGroupBox because they need the BorderColor property
        ' set below, which the plain GroupBox used for the inner groups does not have.
        Me.GroupBox1 = New myGroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PartButtonExportFileDef = New System.Windows.Forms.Button()
        Me.PartTextBoxExportFileDef = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PartRadioButtonUseDocDir2 = New System.Windows.Forms.RadioButton()
        Me.PartRadioButtonUseDocDir1 = New System.Windows.Forms.RadioButton()
        Me.PartTextBoxDir = New System.Windows.Forms.TextBox()
        Me.PartButtonDir = New System.Windows.Forms.Button()
        Me.PartDataGridView = New System.Windows.Forms.DataGridView()
        Me.PartCheckBox = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New myGroupBox()
        Me.AssCheckBoxAllRefAssems = New System.Windows.Forms.CheckBox()
        Me.AssCheckBoxAllRefParts = New System.Windows.Forms.CheckBox()
        Me.AssCheckBoxAllRefTopLevel = New System.Windows.Forms.CheckBox()
        Me.AssCheckBoxAllRefComponents = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.AssButtonExportFileDef = New System.Windows.Forms.Button()
        Me.AssTextBoxExportFileDef = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.AssRadioButtonUseDocDir2 = New System.Windows.Forms.RadioButton()
        Me.AssRadioButtonUseDocDir1 = New System.Windows.Forms.RadioButton()
        Me.AssTextBoxDir = New System.Windows.Forms.TextBox()
        Me.AssButtonDir = New System.Windows.Forms.Button()
        Me.AssCheckBox = New System.Windows.Forms.CheckBox()
        Me.AsmDataGridView = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New myGroupBox()
        Me.DrwCheckBoxAllRefAssems = New System.Windows.Forms.CheckBox()
        Me.DrwCheckBoxAllRefParts = New System.Windows.Forms.CheckBox()
        Me.DrwCheckBoxAllRefModells = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.DrwButtonExportFileDef = New System.Windows.Forms.Button()
        Me.DrwTextBoxExportFileDef = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.DrwRadioButtonUseDocDir2 = New System.Windows.Forms.RadioButton()
        Me.DrwRadioButtonUseDocDir1 = New System.Windows.Forms.RadioButton()
        Me.DrwTextBoxDir = New System.Windows.Forms.TextBox()
        Me.DrwButtonDir = New System.Windows.Forms.Button()
        Me.DrwCheckBox = New System.Windows.Forms.CheckBox()
        Me.DrwDataGridView = New System.Windows.Forms.DataGridView()
        ' All later tooltip calls go through GetToolTip, so this registration must come before the
        ' first of them. From here on the code relies on GetToolTip returning a tooltip that is
        ' not Nothing.
        Me.SetToolTip2(New System.Windows.Forms.ToolTip(Me._components))
        ' Layout is suspended on every container that receives children, so adding controls and
        ' applying resource sizes does not trigger a relayout for each change. Each container is
        ' resumed near the end in the same order.
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        ' BeginInit defers the grid's own initialization until the matching EndInit, so its
        ' properties can be set in any order. Each grid's EndInit follows the resumes of its own
        ' section.
        CType(Me.PartDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.AsmDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.DrwDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        ' The control itself is suspended last and resumed last, so its outer arrangement waits
        ' until all three sections are built.
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        ' Controls.Add(control, column, row) places the three section panels in column 0, rows 0
        ' to 2: parts on top, assemblies in the middle and drawings at the bottom. Row and column
        ' sizing comes from the TableLayoutPanel1 resources applied just above.
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        ' Every control reads its tooltip text from a resource key made of its name plus
        ' ".ToolTip", and each child below repeats this pattern.
        Me.GetToolTip().SetToolTip(Me.TableLayoutPanel1, resources.GetString("TableLayoutPanel1.ToolTip"))
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Controls.Add(Me.GroupBox1)
        Me.Panel4.Name = "Panel4"
        Me.GetToolTip().SetToolTip(Me.Panel4, resources.GetString("Panel4.ToolTip"))
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        ' BorderColor is assigned after ApplyResources, so this value wins over any resource entry
        ' for it. All three section boxes use HotTrack, the same colour as the ForeColor of their
        ' section check boxes.
        Me.GroupBox1.BorderColor = System.Drawing.SystemColors.HotTrack
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        ' The part section holds only these four children. Unlike the assembly and drawing
        ' sections, it has no extra check boxes for referenced documents.
        Me.GroupBox1.Controls.Add(Me.PartDataGridView)
        Me.GroupBox1.Controls.Add(Me.PartCheckBox)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Name = "GroupBox1"
        ' Group boxes take no focus themselves, so Tab moves straight into their child controls.
        Me.GroupBox1.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        ' GroupBox5 pairs the export-file-definition text box with its button. GroupBox7 and
        ' GroupBox9 repeat the same pairing for the assembly and drawing sections.
        Me.GroupBox5.Controls.Add(Me.PartButtonExportFileDef)
        Me.GroupBox5.Controls.Add(Me.PartTextBoxExportFileDef)
        ' FlatStyle.System leaves drawing of the inner group frames to the operating system.
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox5, resources.GetString("GroupBox5.ToolTip"))
        '
        'PartButtonExportFileDef
        '
        resources.ApplyResources(Me.PartButtonExportFileDef, "PartButtonExportFileDef")
        ' ApplyResources looks up values by the key string passed to it, not by Name, so changing
        ' Name alone does not change which resources a control receives.
        Me.PartButtonExportFileDef.Name = "PartButtonExportFileDef"
        Me.GetToolTip().SetToolTip(Me.PartButtonExportFileDef, resources.GetString("PartButtonExportFileDef.ToolTip"))
        ' UseVisualStyleBackColor lets the button draw its background with the current visual
        ' style instead of a flat BackColor.
        Me.PartButtonExportFileDef.UseVisualStyleBackColor = True
        '
        'PartTextBoxExportFileDef
        '
        resources.ApplyResources(Me.PartTextBoxExportFileDef, "PartTextBoxExportFileDef")
        Me.PartTextBoxExportFileDef.Name = "PartTextBoxExportFileDef"
        Me.GetToolTip().SetToolTip(Me.PartTextBoxExportFileDef, resources.GetString("PartTextBoxExportFileDef.ToolTip"))
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        ' Both radio buttons share GroupBox4 as parent, and WinForms unchecks a radio button's
        ' checked siblings in the same container. At most one of the two doc-dir choices is
        ' checked per section, and only the radio buttons take part in that grouping, not the text
        ' box and button beside them.
        Me.GroupBox4.Controls.Add(Me.PartRadioButtonUseDocDir2)
        Me.GroupBox4.Controls.Add(Me.PartRadioButtonUseDocDir1)
        Me.GroupBox4.Controls.Add(Me.PartTextBoxDir)
        Me.GroupBox4.Controls.Add(Me.PartButtonDir)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip"))
        '
        'PartRadioButtonUseDocDir2
        '
        resources.ApplyResources(Me.PartRadioButtonUseDocDir2, "PartRadioButtonUseDocDir2")
        Me.PartRadioButtonUseDocDir2.Name = "PartRadioButtonUseDocDir2"
        ' TabStop True on both radio buttons lets Tab land on either of them.
        Me.PartRadioButtonUseDocDir2.TabStop = True
        Me.GetToolTip().SetToolTip(Me.PartRadioButtonUseDocDir2, resources.GetString("PartRadioButtonUseDocDir2.ToolTip"))
        Me.PartRadioButtonUseDocDir2.UseVisualStyleBackColor = True
        '
        'PartRadioButtonUseDocDir1
        '
        resources.ApplyResources(Me.PartRadioButtonUseDocDir1, "PartRadioButtonUseDocDir1")
        Me.PartRadioButtonUseDocDir1.Name = "PartRadioButtonUseDocDir1"
        Me.PartRadioButtonUseDocDir1.TabStop = True
        Me.GetToolTip().SetToolTip(Me.PartRadioButtonUseDocDir1, resources.GetString("PartRadioButtonUseDocDir1.ToolTip"))
        Me.PartRadioButtonUseDocDir1.UseVisualStyleBackColor = True
        '
        'PartTextBoxDir
        '
        resources.ApplyResources(Me.PartTextBoxDir, "PartTextBoxDir")
        Me.PartTextBoxDir.Name = "PartTextBoxDir"
        Me.GetToolTip().SetToolTip(Me.PartTextBoxDir, resources.GetString("PartTextBoxDir.ToolTip"))
        '
        'PartButtonDir
        '
        resources.ApplyResources(Me.PartButtonDir, "PartButtonDir")
        Me.PartButtonDir.Name = "PartButtonDir"
        Me.GetToolTip().SetToolTip(Me.PartButtonDir, resources.GetString("PartButtonDir.ToolTip"))
        Me.PartButtonDir.UseVisualStyleBackColor = True
        '
        'PartDataGridView
        '
        resources.ApplyResources(Me.PartDataGridView, "PartDataGridView")
        ' Users cannot add, delete or resize rows, so the grid's rows exist only as code fills
        ' them. With the new-row placeholder disabled, Rows.Count equals the number of real rows.
        Me.PartDataGridView.AllowUserToAddRows = False
        Me.PartDataGridView.AllowUserToDeleteRows = False
        Me.PartDataGridView.AllowUserToResizeRows = False
        ' Header height follows the header text, so longer or wrapped localized captions still
        ' fit.
        Me.PartDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PartDataGridView.MultiSelect = False
        Me.PartDataGridView.Name = "PartDataGridView"
        ' Hiding row headers removes the left selector column, so selection happens only by
        ' clicking cells.
        Me.PartDataGridView.RowHeadersVisible = False
        ' With CellSelect and MultiSelect off, at most one cell is selected at a time, and that
        ' cell is the current cell.
        Me.PartDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GetToolTip().SetToolTip(Me.PartDataGridView, resources.GetString("PartDataGridView.ToolTip"))
        '
        'PartCheckBox
        '
        resources.ApplyResources(Me.PartCheckBox, "PartCheckBox")
        ' The section's main check box uses the same HotTrack colour as its section border, which
        ' sets it apart from the other check boxes.
        Me.PartCheckBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.PartCheckBox.Name = "PartCheckBox"
        Me.GetToolTip().SetToolTip(Me.PartCheckBox, resources.GetString("PartCheckBox.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Name = "Panel1"
        Me.GetToolTip().SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BorderColor = System.Drawing.SystemColors.HotTrack
        ' The assembly section holds eight children: four extra check boxes for referenced items,
        ' the two inner groups, the main check box and the grid.
        Me.GroupBox2.Controls.Add(Me.AssCheckBoxAllRefAssems)
        Me.GroupBox2.Controls.Add(Me.AssCheckBoxAllRefParts)
        Me.GroupBox2.Controls.Add(Me.AssCheckBoxAllRefTopLevel)
        Me.GroupBox2.Controls.Add(Me.AssCheckBoxAllRefComponents)
        Me.GroupBox2.Controls.Add(Me.GroupBox7)
        Me.GroupBox2.Controls.Add(Me.GroupBox6)
        Me.GroupBox2.Controls.Add(Me.AssCheckBox)
        Me.GroupBox2.Controls.Add(Me.AsmDataGridView)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip"))
        '
        'AssCheckBoxAllRefAssems
        '
        resources.ApplyResources(Me.AssCheckBoxAllRefAssems, "AssCheckBoxAllRefAssems")
        Me.AssCheckBoxAllRefAssems.Name = "AssCheckBoxAllRefAssems"
        Me.GetToolTip().SetToolTip(Me.AssCheckBoxAllRefAssems, resources.GetString("AssCheckBoxAllRefAssems.ToolTip"))
        Me.AssCheckBoxAllRefAssems.UseVisualStyleBackColor = True
        '
        'AssCheckBoxAllRefParts
        '
        resources.ApplyResources(Me.AssCheckBoxAllRefParts, "AssCheckBoxAllRefParts")
        Me.AssCheckBoxAllRefParts.Name = "AssCheckBoxAllRefParts"
        Me.GetToolTip().SetToolTip(Me.AssCheckBoxAllRefParts, resources.GetString("AssCheckBoxAllRefParts.ToolTip"))
        Me.AssCheckBoxAllRefParts.UseVisualStyleBackColor = True
        '
        'AssCheckBoxAllRefTopLevel
        '
        resources.ApplyResources(Me.AssCheckBoxAllRefTopLevel, "AssCheckBoxAllRefTopLevel")
        Me.AssCheckBoxAllRefTopLevel.Name = "AssCheckBoxAllRefTopLevel"
        Me.GetToolTip().SetToolTip(Me.AssCheckBoxAllRefTopLevel, resources.GetString("AssCheckBoxAllRefTopLevel.ToolTip"))
        Me.AssCheckBoxAllRefTopLevel.UseVisualStyleBackColor = True
        '
        'AssCheckBoxAllRefComponents
        '
        resources.ApplyResources(Me.AssCheckBoxAllRefComponents, "AssCheckBoxAllRefComponents")
        Me.AssCheckBoxAllRefComponents.Name = "AssCheckBoxAllRefComponents"
        Me.GetToolTip().SetToolTip(Me.AssCheckBoxAllRefComponents, resources.GetString("AssCheckBoxAllRefComponents.ToolTip"))
        Me.AssCheckBoxAllRefComponents.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        ' Same layout as the part section's export-file-definition group, with assembly-specific
        ' resource keys.
        Me.GroupBox7.Controls.Add(Me.AssButtonExportFileDef)
        Me.GroupBox7.Controls.Add(Me.AssTextBoxExportFileDef)
        Me.GroupBox7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox7, resources.GetString("GroupBox7.ToolTip"))
        '
        'AssButtonExportFileDef
        '
        resources.ApplyResources(Me.AssButtonExportFileDef, "AssButtonExportFileDef")
        Me.AssButtonExportFileDef.Name = "AssButtonExportFileDef"
        Me.GetToolTip().SetToolTip(Me.AssButtonExportFileDef, resources.GetString("AssButtonExportFileDef.ToolTip"))
        Me.AssButtonExportFileDef.UseVisualStyleBackColor = True
        '
        'AssTextBoxExportFileDef
        '
        resources.ApplyResources(Me.AssTextBoxExportFileDef, "AssTextBoxExportFileDef")
        Me.AssTextBoxExportFileDef.Name = "AssTextBoxExportFileDef"
        Me.GetToolTip().SetToolTip(Me.AssTextBoxExportFileDef, resources.GetString("AssTextBoxExportFileDef.ToolTip"))
        '
        'GroupBox6
        '
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        ' As with the part section, the two radio buttons here are exclusive with each other only,
        ' and checking one does not affect the radio buttons of the other sections, since each
        ' pair has its own parent group.
        Me.GroupBox6.Controls.Add(Me.AssRadioButtonUseDocDir2)
        Me.GroupBox6.Controls.Add(Me.AssRadioButtonUseDocDir1)
        Me.GroupBox6.Controls.Add(Me.AssTextBoxDir)
        Me.GroupBox6.Controls.Add(Me.AssButtonDir)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox6, resources.GetString("GroupBox6.ToolTip"))
        '
        'AssRadioButtonUseDocDir2
        '
        resources.ApplyResources(Me.AssRadioButtonUseDocDir2, "AssRadioButtonUseDocDir2")
        Me.AssRadioButtonUseDocDir2.Name = "AssRadioButtonUseDocDir2"
        Me.AssRadioButtonUseDocDir2.TabStop = True
        Me.GetToolTip().SetToolTip(Me.AssRadioButtonUseDocDir2, resources.GetString("AssRadioButtonUseDocDir2.ToolTip"))
        Me.AssRadioButtonUseDocDir2.UseVisualStyleBackColor = True
        '
        'AssRadioButtonUseDocDir1
        '
        resources.ApplyResources(Me.AssRadioButtonUseDocDir1, "AssRadioButtonUseDocDir1")
        Me.AssRadioButtonUseDocDir1.Name = "AssRadioButtonUseDocDir1"
        Me.AssRadioButtonUseDocDir1.TabStop = True
        Me.GetToolTip().SetToolTip(Me.AssRadioButtonUseDocDir1, resources.GetString("AssRadioButtonUseDocDir1.ToolTip"))
        Me.AssRadioButtonUseDocDir1.UseVisualStyleBackColor = True
        '
        'AssTextBoxDir
        '
        resources.ApplyResources(Me.AssTextBoxDir, "AssTextBoxDir")
        Me.AssTextBoxDir.Name = "AssTextBoxDir"
        Me.GetToolTip().SetToolTip(Me.AssTextBoxDir, resources.GetString("AssTextBoxDir.ToolTip"))
        '
        'AssButtonDir
        '
        resources.ApplyResources(Me.AssButtonDir, "AssButtonDir")
        Me.AssButtonDir.Name = "AssButtonDir"
        Me.GetToolTip().SetToolTip(Me.AssButtonDir, resources.GetString("AssButtonDir.ToolTip"))
        Me.AssButtonDir.UseVisualStyleBackColor = True
        '
        'AssCheckBox
        '
        resources.ApplyResources(Me.AssCheckBox, "AssCheckBox")
        Me.AssCheckBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.AssCheckBox.Name = "AssCheckBox"
        Me.GetToolTip().SetToolTip(Me.AssCheckBox, resources.GetString("AssCheckBox.ToolTip"))
        Me.AssCheckBox.UseVisualStyleBackColor = True
        '
        'AsmDataGridView
        '
        resources.ApplyResources(Me.AsmDataGridView, "AsmDataGridView")
        ' The assembly grid gets exactly the same behaviour settings as the part grid: no user row
        ' changes, auto-sized headers, no row headers and single-cell selection.
        Me.AsmDataGridView.AllowUserToAddRows = False
        Me.AsmDataGridView.AllowUserToDeleteRows = False
        Me.AsmDataGridView.AllowUserToResizeRows = False
        Me.AsmDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AsmDataGridView.MultiSelect = False
        Me.AsmDataGridView.Name = "AsmDataGridView"
        Me.AsmDataGridView.RowHeadersVisible = False
        Me.AsmDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GetToolTip().SetToolTip(Me.AsmDataGridView, resources.GetString("AsmDataGridView.ToolTip"))
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Name = "Panel2"
        Me.GetToolTip().SetToolTip(Me.Panel2, resources.GetString("Panel2.ToolTip"))
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BorderColor = System.Drawing.SystemColors.HotTrack
        ' The drawing section adds three check boxes for referenced assemblies, parts and models,
        ' one fewer than the assembly section.
        Me.GroupBox3.Controls.Add(Me.DrwCheckBoxAllRefAssems)
        Me.GroupBox3.Controls.Add(Me.DrwCheckBoxAllRefParts)
        Me.GroupBox3.Controls.Add(Me.DrwCheckBoxAllRefModells)
        Me.GroupBox3.Controls.Add(Me.GroupBox9)
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.DrwCheckBox)
        Me.GroupBox3.Controls.Add(Me.DrwDataGridView)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox3, resources.GetString("GroupBox3.ToolTip"))
        '
        'DrwCheckBoxAllRefAssems
        '
        resources.ApplyResources(Me.DrwCheckBoxAllRefAssems, "DrwCheckBoxAllRefAssems")
        Me.DrwCheckBoxAllRefAssems.Name = "DrwCheckBoxAllRefAssems"
        Me.GetToolTip().SetToolTip(Me.DrwCheckBoxAllRefAssems, resources.GetString("DrwCheckBoxAllRefAssems.ToolTip"))
        Me.DrwCheckBoxAllRefAssems.UseVisualStyleBackColor = True
        '
        'DrwCheckBoxAllRefParts
        '
        resources.ApplyResources(Me.DrwCheckBoxAllRefParts, "DrwCheckBoxAllRefParts")
        Me.DrwCheckBoxAllRefParts.Name = "DrwCheckBoxAllRefParts"
        Me.GetToolTip().SetToolTip(Me.DrwCheckBoxAllRefParts, resources.GetString("DrwCheckBoxAllRefParts.ToolTip"))
        Me.DrwCheckBoxAllRefParts.UseVisualStyleBackColor = True
        '
        'DrwCheckBoxAllRefModells
        '
        resources.ApplyResources(Me.DrwCheckBoxAllRefModells, "DrwCheckBoxAllRefModells")
        Me.DrwCheckBoxAllRefModells.Name = "DrwCheckBoxAllRefModells"
        Me.GetToolTip().SetToolTip(Me.DrwCheckBoxAllRefModells, resources.GetString("DrwCheckBoxAllRefModells.ToolTip"))
        Me.DrwCheckBoxAllRefModells.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        ' GroupBox9 pairs the drawing export-file-definition text box with its button.
        Me.GroupBox9.Controls.Add(Me.DrwButtonExportFileDef)
        Me.GroupBox9.Controls.Add(Me.DrwTextBoxExportFileDef)
        Me.GroupBox9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox9, resources.GetString("GroupBox9.ToolTip"))
        '
        'DrwButtonExportFileDef
        '
        resources.ApplyResources(Me.DrwButtonExportFileDef, "DrwButtonExportFileDef")
        Me.DrwButtonExportFileDef.Name = "DrwButtonExportFileDef"
        Me.GetToolTip().SetToolTip(Me.DrwButtonExportFileDef, resources.GetString("DrwButtonExportFileDef.ToolTip"))
        Me.DrwButtonExportFileDef.UseVisualStyleBackColor = True
        '
        'DrwTextBoxExportFileDef
        '
        resources.ApplyResources(Me.DrwTextBoxExportFileDef, "DrwTextBoxExportFileDef")
        Me.DrwTextBoxExportFileDef.Name = "DrwTextBoxExportFileDef"
        Me.GetToolTip().SetToolTip(Me.DrwTextBoxExportFileDef, resources.GetString("DrwTextBoxExportFileDef.ToolTip"))
        '
        'GroupBox8
        '
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        ' This is the drawing section's exclusive pair of radio buttons, next to its directory
        ' text box and browse button.
        Me.GroupBox8.Controls.Add(Me.DrwRadioButtonUseDocDir2)
        Me.GroupBox8.Controls.Add(Me.DrwRadioButtonUseDocDir1)
        Me.GroupBox8.Controls.Add(Me.DrwTextBoxDir)
        Me.GroupBox8.Controls.Add(Me.DrwButtonDir)
        Me.GroupBox8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        Me.GetToolTip().SetToolTip(Me.GroupBox8, resources.GetString("GroupBox8.ToolTip"))
        '
        'DrwRadioButtonUseDocDir2
        '
        resources.ApplyResources(Me.DrwRadioButtonUseDocDir2, "DrwRadioButtonUseDocDir2")
        Me.DrwRadioButtonUseDocDir2.Name = "DrwRadioButtonUseDocDir2"
        Me.DrwRadioButtonUseDocDir2.TabStop = True
        Me.GetToolTip().SetToolTip(Me.DrwRadioButtonUseDocDir2, resources.GetString("DrwRadioButtonUseDocDir2.ToolTip"))
        Me.DrwRadioButtonUseDocDir2.UseVisualStyleBackColor = True
        '
        'DrwRadioButtonUseDocDir1
        '
        resources.ApplyResources(Me.DrwRadioButtonUseDocDir1, "DrwRadioButtonUseDocDir1")
        Me.DrwRadioButtonUseDocDir1.Name = "DrwRadioButtonUseDocDir1"
        Me.DrwRadioButtonUseDocDir1.TabStop = True
        Me.GetToolTip().SetToolTip(Me.DrwRadioButtonUseDocDir1, resources.GetString("DrwRadioButtonUseDocDir1.ToolTip"))
        Me.DrwRadioButtonUseDocDir1.UseVisualStyleBackColor = True
        '
        'DrwTextBoxDir
        '
        resources.ApplyResources(Me.DrwTextBoxDir, "DrwTextBoxDir")
        Me.DrwTextBoxDir.Name = "DrwTextBoxDir"
        Me.GetToolTip().SetToolTip(Me.DrwTextBoxDir, resources.GetString("DrwTextBoxDir.ToolTip"))
        '
        'DrwButtonDir
        '
        resources.ApplyResources(Me.DrwButtonDir, "DrwButtonDir")
        Me.DrwButtonDir.Name = "DrwButtonDir"
        Me.GetToolTip().SetToolTip(Me.DrwButtonDir, resources.GetString("DrwButtonDir.ToolTip"))
        Me.DrwButtonDir.UseVisualStyleBackColor = True
        '
        'DrwCheckBox
        '
        resources.ApplyResources(Me.DrwCheckBox, "DrwCheckBox")
        Me.DrwCheckBox.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.DrwCheckBox.Name = "DrwCheckBox"
        Me.GetToolTip().SetToolTip(Me.DrwCheckBox, resources.GetString("DrwCheckBox.ToolTip"))
        Me.DrwCheckBox.UseVisualStyleBackColor = True
        '
        'DrwDataGridView
        '
        resources.ApplyResources(Me.DrwDataGridView, "DrwDataGridView")
        ' These settings repeat those of the other two grids, so all three grids behave the same
        ' for the user.
        Me.DrwDataGridView.AllowUserToAddRows = False
        Me.DrwDataGridView.AllowUserToDeleteRows = False
        Me.DrwDataGridView.AllowUserToResizeRows = False
        Me.DrwDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DrwDataGridView.MultiSelect = False
        Me.DrwDataGridView.Name = "DrwDataGridView"
        Me.DrwDataGridView.RowHeadersVisible = False
        Me.DrwDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GetToolTip().SetToolTip(Me.DrwDataGridView, resources.GetString("DrwDataGridView.ToolTip"))
        '
        'ToolTip1
        '
        Me.GetToolTip().AutoPopDelay = 15000
        ' A tooltip appears after the mouse has rested on a control for 500 milliseconds.
        Me.GetToolTip().InitialDelay = 500
        ' Moving from one control to another shows the next tooltip after 100 milliseconds,
        ' instead of waiting the full initial delay again.
        Me.GetToolTip().ReshowDelay = 100
        '
        'OptionsControl
        '
        resources.ApplyResources(Me, "$this")
        ' Font scaling resizes children in proportion to the current font compared with the design
        ' font. For example, if the average character width grows by a quarter, a child stored as
        ' 400 pixels wide becomes about 500.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' TableLayoutPanel1 is the control's only direct child, and all three sections hang below
        ' it.
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "OptionsControl"
        Me.GetToolTip().SetToolTip(Me, resources.GetString("$this.ToolTip"))
        ' ResumeLayout(False) re-enables layout without forcing a pass. Each group box then calls
        ' PerformLayout so its children are arranged once with their final settings.
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        ' EndInit completes the part grid's deferred setup now that its section's containers have
        ' resumed layout.
        CType(Me.PartDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        ' The assembly grid's deferred initialization completes here, after its group boxes have
        ' been arranged.
        CType(Me.AsmDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        ' This is the last grid to finish initialization, after the drawing section's groups are
        ' laid out.
        CType(Me.DrwDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        ' The control's own layout resumes last, and no immediate layout pass is forced here.
        Me.ResumeLayout(False)

    End Sub

End Class
