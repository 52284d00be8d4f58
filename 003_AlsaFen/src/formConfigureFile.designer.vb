Imports System.ComponentModel

Partial Class formConfigureFile
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formConfigureFile))
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.tabSWP = New System.Windows.Forms.TabPage()
        Me.gb_documentation = New System.Windows.Forms.GroupBox()
        Me.tb_documentationFile = New System.Windows.Forms.TextBox()
        Me.btn_removeDocumentation = New System.Windows.Forms.Button()
        Me.btn_save_SWP = New System.Windows.Forms.Button()
        Me.btn_cancel_SWP = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.tb_SWP_preCommand = New System.Windows.Forms.TextBox()
        Me.tb_SWP_postCommand = New System.Windows.Forms.TextBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.cb_SWP_PreCommand = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_PostCommand = New System.Windows.Forms.CheckBox()
        Me.gb_drawing = New System.Windows.Forms.GroupBox()
        Me.cb_SWP_DRW_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_DRW_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cb_SWP_DRW_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_DRW_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_DRW_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_DRW_openPost = New System.Windows.Forms.CheckBox()
        Me.gb_assembly = New System.Windows.Forms.GroupBox()
        Me.cb_SWP_ASM_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_ASM_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cb_SWP_ASM_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_ASM_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_ASM_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_ASM_openPost = New System.Windows.Forms.CheckBox()
        Me.gb_part = New System.Windows.Forms.GroupBox()
        Me.cb_SWP_PRT_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_PRT_savePre = New System.Windows.Forms.CheckBox()
        Me.panel_grey = New System.Windows.Forms.Panel()
        Me.cb_SWP_PRT_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_PRT_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_PRT_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_SWP_PRT_openPost = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_modul = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabDOKU = New System.Windows.Forms.TabPage()
        Me.gb_txt = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cb_txt_linkwith = New System.Windows.Forms.ComboBox()
        Me.gb_docx = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cb_doc_linkwith = New System.Windows.Forms.ComboBox()
        Me.gb_pdf = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cb_pdf_linkwith = New System.Windows.Forms.ComboBox()
        Me.btn_save_DOKU = New System.Windows.Forms.Button()
        Me.btn_cancel_PDF = New System.Windows.Forms.Button()
        Me.tabBAT = New System.Windows.Forms.TabPage()
        Me.btn_save_BAT = New System.Windows.Forms.Button()
        Me.btn_cancel_BAT = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.tb_BAT_documentationFile = New System.Windows.Forms.TextBox()
        Me.btn_BAT_removeDocumentation = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cb_BAT_DRW_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_DRW_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cb_BAT_DRW_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_DRW_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_DRW_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_DRW_openPost = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cb_BAT_ASM_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_ASM_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cb_BAT_ASM_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_ASM_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_ASM_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_ASM_openPost = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cb_BAT_PRT_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_PRT_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cb_BAT_PRT_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_PRT_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_PRT_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_BAT_PRT_openPost = New System.Windows.Forms.CheckBox()
        Me.tabEXE = New System.Windows.Forms.TabPage()
        Me.btn_save_EXE = New System.Windows.Forms.Button()
        Me.btn_cancel_EXE = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.tb_EXE_documentationFile = New System.Windows.Forms.TextBox()
        Me.btn_EXE_removeDocumentation = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.cb_EXE_DRW_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_DRW_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.cb_EXE_DRW_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_DRW_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_DRW_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_DRW_openPost = New System.Windows.Forms.CheckBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.cb_EXE_ASM_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_ASM_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.cb_EXE_ASM_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_ASM_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_ASM_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_ASM_openPost = New System.Windows.Forms.CheckBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.cb_EXE_PRT_saveAsPre = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_PRT_savePre = New System.Windows.Forms.CheckBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.cb_EXE_PRT_closePre = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_PRT_saveAsPost = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_PRT_savePost = New System.Windows.Forms.CheckBox()
        Me.cb_EXE_PRT_openPost = New System.Windows.Forms.CheckBox()
        Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.panel_head = New System.Windows.Forms.Panel()
        Me.lb_subtitle1 = New System.Windows.Forms.Label()
        Me.lb_subtitle = New System.Windows.Forms.Label()
        Me.panel_topline = New System.Windows.Forms.Panel()
        Me.panel_foot = New System.Windows.Forms.Panel()
        Me.panel_bottomline = New System.Windows.Forms.Panel()
        Me.panel_content = New System.Windows.Forms.Panel()
        Me.tabControl.SuspendLayout()
        Me.tabSWP.SuspendLayout()
        Me.gb_documentation.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gb_drawing.SuspendLayout()
        Me.gb_assembly.SuspendLayout()
        Me.gb_part.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabDOKU.SuspendLayout()
        Me.gb_txt.SuspendLayout()
        Me.gb_docx.SuspendLayout()
        Me.gb_pdf.SuspendLayout()
        Me.tabBAT.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.tabEXE.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.panel_head.SuspendLayout()
        Me.panel_foot.SuspendLayout()
        Me.panel_content.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl
        '
        resources.ApplyResources(Me.tabControl, "tabControl")
        Me.tabControl.Controls.Add(Me.tabSWP)
        Me.tabControl.Controls.Add(Me.tabDOKU)
        Me.tabControl.Controls.Add(Me.tabBAT)
        Me.tabControl.Controls.Add(Me.tabEXE)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        '
        'tabSWP
        '
        Me.tabSWP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabSWP.Controls.Add(Me.gb_documentation)
        Me.tabSWP.Controls.Add(Me.btn_save_SWP)
        Me.tabSWP.Controls.Add(Me.btn_cancel_SWP)
        Me.tabSWP.Controls.Add(Me.GroupBox2)
        Me.tabSWP.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.tabSWP, "tabSWP")
        Me.tabSWP.Name = "tabSWP"
        '
        'gb_documentation
        '
        Me.gb_documentation.Controls.Add(Me.tb_documentationFile)
        Me.gb_documentation.Controls.Add(Me.btn_removeDocumentation)
        Me.gb_documentation.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gb_documentation, "gb_documentation")
        Me.gb_documentation.Name = "gb_documentation"
        Me.gb_documentation.TabStop = False
        '
        'tb_documentationFile
        '
        resources.ApplyResources(Me.tb_documentationFile, "tb_documentationFile")
        Me.tb_documentationFile.Name = "tb_documentationFile"
        Me.tb_documentationFile.ReadOnly = True
        '
        'btn_removeDocumentation
        '
        resources.ApplyResources(Me.btn_removeDocumentation, "btn_removeDocumentation")
        Me.btn_removeDocumentation.Name = "btn_removeDocumentation"
        Me.tooltip.SetToolTip(Me.btn_removeDocumentation, resources.GetString("btn_removeDocumentation.ToolTip"))
        Me.btn_removeDocumentation.UseVisualStyleBackColor = True
        '
        'btn_save_SWP
        '
        resources.ApplyResources(Me.btn_save_SWP, "btn_save_SWP")
        Me.btn_save_SWP.Name = "btn_save_SWP"
        Me.btn_save_SWP.UseVisualStyleBackColor = True
        '
        'btn_cancel_SWP
        '
        resources.ApplyResources(Me.btn_cancel_SWP, "btn_cancel_SWP")
        Me.btn_cancel_SWP.Name = "btn_cancel_SWP"
        Me.btn_cancel_SWP.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.gb_drawing)
        Me.GroupBox2.Controls.Add(Me.gb_assembly)
        Me.GroupBox2.Controls.Add(Me.gb_part)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.tb_SWP_preCommand)
        Me.GroupBox3.Controls.Add(Me.tb_SWP_postCommand)
        Me.GroupBox3.Controls.Add(Me.Panel9)
        Me.GroupBox3.Controls.Add(Me.cb_SWP_PreCommand)
        Me.GroupBox3.Controls.Add(Me.cb_SWP_PostCommand)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        Me.tooltip.SetToolTip(Me.PictureBox1, resources.GetString("PictureBox1.ToolTip"))
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        Me.tooltip.SetToolTip(Me.PictureBox2, resources.GetString("PictureBox2.ToolTip"))
        '
        'tb_SWP_preCommand
        '
        resources.ApplyResources(Me.tb_SWP_preCommand, "tb_SWP_preCommand")
        Me.tb_SWP_preCommand.Name = "tb_SWP_preCommand"
        Me.tooltip.SetToolTip(Me.tb_SWP_preCommand, resources.GetString("tb_SWP_preCommand.ToolTip"))
        '
        'tb_SWP_postCommand
        '
        resources.ApplyResources(Me.tb_SWP_postCommand, "tb_SWP_postCommand")
        Me.tb_SWP_postCommand.Name = "tb_SWP_postCommand"
        Me.tooltip.SetToolTip(Me.tb_SWP_postCommand, resources.GetString("tb_SWP_postCommand.ToolTip"))
        '
        'Panel9
        '
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.BackColor = System.Drawing.Color.LightGray
        Me.Panel9.Name = "Panel9"
        '
        'cb_SWP_PreCommand
        '
        resources.ApplyResources(Me.cb_SWP_PreCommand, "cb_SWP_PreCommand")
        Me.cb_SWP_PreCommand.Name = "cb_SWP_PreCommand"
        Me.tooltip.SetToolTip(Me.cb_SWP_PreCommand, resources.GetString("cb_SWP_PreCommand.ToolTip"))
        Me.cb_SWP_PreCommand.UseVisualStyleBackColor = True
        '
        'cb_SWP_PostCommand
        '
        resources.ApplyResources(Me.cb_SWP_PostCommand, "cb_SWP_PostCommand")
        Me.cb_SWP_PostCommand.Name = "cb_SWP_PostCommand"
        Me.tooltip.SetToolTip(Me.cb_SWP_PostCommand, resources.GetString("cb_SWP_PostCommand.ToolTip"))
        Me.cb_SWP_PostCommand.UseVisualStyleBackColor = True
        '
        'gb_drawing
        '
        Me.gb_drawing.Controls.Add(Me.cb_SWP_DRW_saveAsPre)
        Me.gb_drawing.Controls.Add(Me.cb_SWP_DRW_savePre)
        Me.gb_drawing.Controls.Add(Me.Panel2)
        Me.gb_drawing.Controls.Add(Me.cb_SWP_DRW_closePre)
        Me.gb_drawing.Controls.Add(Me.cb_SWP_DRW_saveAsPost)
        Me.gb_drawing.Controls.Add(Me.cb_SWP_DRW_savePost)
        Me.gb_drawing.Controls.Add(Me.cb_SWP_DRW_openPost)
        Me.gb_drawing.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gb_drawing, "gb_drawing")
        Me.gb_drawing.Name = "gb_drawing"
        Me.gb_drawing.TabStop = False
        '
        'cb_SWP_DRW_saveAsPre
        '
        resources.ApplyResources(Me.cb_SWP_DRW_saveAsPre, "cb_SWP_DRW_saveAsPre")
        Me.cb_SWP_DRW_saveAsPre.Name = "cb_SWP_DRW_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_SWP_DRW_saveAsPre, resources.GetString("cb_SWP_DRW_saveAsPre.ToolTip"))
        Me.cb_SWP_DRW_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_SWP_DRW_savePre
        '
        resources.ApplyResources(Me.cb_SWP_DRW_savePre, "cb_SWP_DRW_savePre")
        Me.cb_SWP_DRW_savePre.Name = "cb_SWP_DRW_savePre"
        Me.tooltip.SetToolTip(Me.cb_SWP_DRW_savePre, resources.GetString("cb_SWP_DRW_savePre.ToolTip"))
        Me.cb_SWP_DRW_savePre.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.Color.LightGray
        Me.Panel2.Name = "Panel2"
        '
        'cb_SWP_DRW_closePre
        '
        resources.ApplyResources(Me.cb_SWP_DRW_closePre, "cb_SWP_DRW_closePre")
        Me.cb_SWP_DRW_closePre.Name = "cb_SWP_DRW_closePre"
        Me.tooltip.SetToolTip(Me.cb_SWP_DRW_closePre, resources.GetString("cb_SWP_DRW_closePre.ToolTip"))
        Me.cb_SWP_DRW_closePre.UseVisualStyleBackColor = True
        '
        'cb_SWP_DRW_saveAsPost
        '
        resources.ApplyResources(Me.cb_SWP_DRW_saveAsPost, "cb_SWP_DRW_saveAsPost")
        Me.cb_SWP_DRW_saveAsPost.Name = "cb_SWP_DRW_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_SWP_DRW_saveAsPost, resources.GetString("cb_SWP_DRW_saveAsPost.ToolTip"))
        Me.cb_SWP_DRW_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_SWP_DRW_savePost
        '
        resources.ApplyResources(Me.cb_SWP_DRW_savePost, "cb_SWP_DRW_savePost")
        Me.cb_SWP_DRW_savePost.Name = "cb_SWP_DRW_savePost"
        Me.tooltip.SetToolTip(Me.cb_SWP_DRW_savePost, resources.GetString("cb_SWP_DRW_savePost.ToolTip"))
        Me.cb_SWP_DRW_savePost.UseVisualStyleBackColor = True
        '
        'cb_SWP_DRW_openPost
        '
        resources.ApplyResources(Me.cb_SWP_DRW_openPost, "cb_SWP_DRW_openPost")
        Me.cb_SWP_DRW_openPost.Name = "cb_SWP_DRW_openPost"
        Me.tooltip.SetToolTip(Me.cb_SWP_DRW_openPost, resources.GetString("cb_SWP_DRW_openPost.ToolTip"))
        Me.cb_SWP_DRW_openPost.UseVisualStyleBackColor = True
        '
        'gb_assembly
        '
        Me.gb_assembly.Controls.Add(Me.cb_SWP_ASM_saveAsPre)
        Me.gb_assembly.Controls.Add(Me.cb_SWP_ASM_savePre)
        Me.gb_assembly.Controls.Add(Me.Panel1)
        Me.gb_assembly.Controls.Add(Me.cb_SWP_ASM_closePre)
        Me.gb_assembly.Controls.Add(Me.cb_SWP_ASM_saveAsPost)
        Me.gb_assembly.Controls.Add(Me.cb_SWP_ASM_savePost)
        Me.gb_assembly.Controls.Add(Me.cb_SWP_ASM_openPost)
        Me.gb_assembly.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gb_assembly, "gb_assembly")
        Me.gb_assembly.Name = "gb_assembly"
        Me.gb_assembly.TabStop = False
        '
        'cb_SWP_ASM_saveAsPre
        '
        resources.ApplyResources(Me.cb_SWP_ASM_saveAsPre, "cb_SWP_ASM_saveAsPre")
        Me.cb_SWP_ASM_saveAsPre.Name = "cb_SWP_ASM_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_SWP_ASM_saveAsPre, resources.GetString("cb_SWP_ASM_saveAsPre.ToolTip"))
        Me.cb_SWP_ASM_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_SWP_ASM_savePre
        '
        resources.ApplyResources(Me.cb_SWP_ASM_savePre, "cb_SWP_ASM_savePre")
        Me.cb_SWP_ASM_savePre.Name = "cb_SWP_ASM_savePre"
        Me.tooltip.SetToolTip(Me.cb_SWP_ASM_savePre, resources.GetString("cb_SWP_ASM_savePre.ToolTip"))
        Me.cb_SWP_ASM_savePre.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.Name = "Panel1"
        '
        'cb_SWP_ASM_closePre
        '
        resources.ApplyResources(Me.cb_SWP_ASM_closePre, "cb_SWP_ASM_closePre")
        Me.cb_SWP_ASM_closePre.Name = "cb_SWP_ASM_closePre"
        Me.tooltip.SetToolTip(Me.cb_SWP_ASM_closePre, resources.GetString("cb_SWP_ASM_closePre.ToolTip"))
        Me.cb_SWP_ASM_closePre.UseVisualStyleBackColor = True
        '
        'cb_SWP_ASM_saveAsPost
        '
        resources.ApplyResources(Me.cb_SWP_ASM_saveAsPost, "cb_SWP_ASM_saveAsPost")
        Me.cb_SWP_ASM_saveAsPost.Name = "cb_SWP_ASM_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_SWP_ASM_saveAsPost, resources.GetString("cb_SWP_ASM_saveAsPost.ToolTip"))
        Me.cb_SWP_ASM_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_SWP_ASM_savePost
        '
        resources.ApplyResources(Me.cb_SWP_ASM_savePost, "cb_SWP_ASM_savePost")
        Me.cb_SWP_ASM_savePost.Name = "cb_SWP_ASM_savePost"
        Me.tooltip.SetToolTip(Me.cb_SWP_ASM_savePost, resources.GetString("cb_SWP_ASM_savePost.ToolTip"))
        Me.cb_SWP_ASM_savePost.UseVisualStyleBackColor = True
        '
        'cb_SWP_ASM_openPost
        '
        resources.ApplyResources(Me.cb_SWP_ASM_openPost, "cb_SWP_ASM_openPost")
        Me.cb_SWP_ASM_openPost.Name = "cb_SWP_ASM_openPost"
        Me.tooltip.SetToolTip(Me.cb_SWP_ASM_openPost, resources.GetString("cb_SWP_ASM_openPost.ToolTip"))
        Me.cb_SWP_ASM_openPost.UseVisualStyleBackColor = True
        '
        'gb_part
        '
        Me.gb_part.Controls.Add(Me.cb_SWP_PRT_saveAsPre)
        Me.gb_part.Controls.Add(Me.cb_SWP_PRT_savePre)
        Me.gb_part.Controls.Add(Me.panel_grey)
        Me.gb_part.Controls.Add(Me.cb_SWP_PRT_closePre)
        Me.gb_part.Controls.Add(Me.cb_SWP_PRT_saveAsPost)
        Me.gb_part.Controls.Add(Me.cb_SWP_PRT_savePost)
        Me.gb_part.Controls.Add(Me.cb_SWP_PRT_openPost)
        Me.gb_part.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.gb_part, "gb_part")
        Me.gb_part.Name = "gb_part"
        Me.gb_part.TabStop = False
        '
        'cb_SWP_PRT_saveAsPre
        '
        resources.ApplyResources(Me.cb_SWP_PRT_saveAsPre, "cb_SWP_PRT_saveAsPre")
        Me.cb_SWP_PRT_saveAsPre.Name = "cb_SWP_PRT_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_SWP_PRT_saveAsPre, resources.GetString("cb_SWP_PRT_saveAsPre.ToolTip"))
        Me.cb_SWP_PRT_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_SWP_PRT_savePre
        '
        resources.ApplyResources(Me.cb_SWP_PRT_savePre, "cb_SWP_PRT_savePre")
        Me.cb_SWP_PRT_savePre.Name = "cb_SWP_PRT_savePre"
        Me.tooltip.SetToolTip(Me.cb_SWP_PRT_savePre, resources.GetString("cb_SWP_PRT_savePre.ToolTip"))
        Me.cb_SWP_PRT_savePre.UseVisualStyleBackColor = True
        '
        'panel_grey
        '
        resources.ApplyResources(Me.panel_grey, "panel_grey")
        Me.panel_grey.BackColor = System.Drawing.Color.LightGray
        Me.panel_grey.Name = "panel_grey"
        '
        'cb_SWP_PRT_closePre
        '
        resources.ApplyResources(Me.cb_SWP_PRT_closePre, "cb_SWP_PRT_closePre")
        Me.cb_SWP_PRT_closePre.Name = "cb_SWP_PRT_closePre"
        Me.tooltip.SetToolTip(Me.cb_SWP_PRT_closePre, resources.GetString("cb_SWP_PRT_closePre.ToolTip"))
        Me.cb_SWP_PRT_closePre.UseVisualStyleBackColor = True
        '
        'cb_SWP_PRT_saveAsPost
        '
        resources.ApplyResources(Me.cb_SWP_PRT_saveAsPost, "cb_SWP_PRT_saveAsPost")
        Me.cb_SWP_PRT_saveAsPost.Name = "cb_SWP_PRT_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_SWP_PRT_saveAsPost, resources.GetString("cb_SWP_PRT_saveAsPost.ToolTip"))
        Me.cb_SWP_PRT_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_SWP_PRT_savePost
        '
        resources.ApplyResources(Me.cb_SWP_PRT_savePost, "cb_SWP_PRT_savePost")
        Me.cb_SWP_PRT_savePost.Name = "cb_SWP_PRT_savePost"
        Me.tooltip.SetToolTip(Me.cb_SWP_PRT_savePost, resources.GetString("cb_SWP_PRT_savePost.ToolTip"))
        Me.cb_SWP_PRT_savePost.UseVisualStyleBackColor = True
        '
        'cb_SWP_PRT_openPost
        '
        resources.ApplyResources(Me.cb_SWP_PRT_openPost, "cb_SWP_PRT_openPost")
        Me.cb_SWP_PRT_openPost.Name = "cb_SWP_PRT_openPost"
        Me.tooltip.SetToolTip(Me.cb_SWP_PRT_openPost, resources.GetString("cb_SWP_PRT_openPost.ToolTip"))
        Me.cb_SWP_PRT_openPost.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_modul)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cb_modul
        '
        Me.cb_modul.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_modul.FormattingEnabled = True
        resources.ApplyResources(Me.cb_modul, "cb_modul")
        Me.cb_modul.Name = "cb_modul"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Name = "Label1"
        '
        'tabDOKU
        '
        Me.tabDOKU.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabDOKU.Controls.Add(Me.gb_txt)
        Me.tabDOKU.Controls.Add(Me.gb_docx)
        Me.tabDOKU.Controls.Add(Me.gb_pdf)
        Me.tabDOKU.Controls.Add(Me.btn_save_DOKU)
        Me.tabDOKU.Controls.Add(Me.btn_cancel_PDF)
        resources.ApplyResources(Me.tabDOKU, "tabDOKU")
        Me.tabDOKU.Name = "tabDOKU"
        '
        'gb_txt
        '
        Me.gb_txt.Controls.Add(Me.Label6)
        Me.gb_txt.Controls.Add(Me.Label7)
        Me.gb_txt.Controls.Add(Me.cb_txt_linkwith)
        resources.ApplyResources(Me.gb_txt, "gb_txt")
        Me.gb_txt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_txt.Name = "gb_txt"
        Me.gb_txt.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Name = "Label7"
        '
        'cb_txt_linkwith
        '
        resources.ApplyResources(Me.cb_txt_linkwith, "cb_txt_linkwith")
        Me.cb_txt_linkwith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_txt_linkwith.FormattingEnabled = True
        Me.cb_txt_linkwith.Name = "cb_txt_linkwith"
        '
        'gb_docx
        '
        Me.gb_docx.Controls.Add(Me.Label4)
        Me.gb_docx.Controls.Add(Me.Label5)
        Me.gb_docx.Controls.Add(Me.cb_doc_linkwith)
        resources.ApplyResources(Me.gb_docx, "gb_docx")
        Me.gb_docx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_docx.Name = "gb_docx"
        Me.gb_docx.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Name = "Label5"
        '
        'cb_doc_linkwith
        '
        resources.ApplyResources(Me.cb_doc_linkwith, "cb_doc_linkwith")
        Me.cb_doc_linkwith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_doc_linkwith.FormattingEnabled = True
        Me.cb_doc_linkwith.Name = "cb_doc_linkwith"
        '
        'gb_pdf
        '
        Me.gb_pdf.Controls.Add(Me.Label3)
        Me.gb_pdf.Controls.Add(Me.Label2)
        Me.gb_pdf.Controls.Add(Me.cb_pdf_linkwith)
        resources.ApplyResources(Me.gb_pdf, "gb_pdf")
        Me.gb_pdf.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gb_pdf.Name = "gb_pdf"
        Me.gb_pdf.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Name = "Label2"
        '
        'cb_pdf_linkwith
        '
        resources.ApplyResources(Me.cb_pdf_linkwith, "cb_pdf_linkwith")
        Me.cb_pdf_linkwith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_pdf_linkwith.FormattingEnabled = True
        Me.cb_pdf_linkwith.Name = "cb_pdf_linkwith"
        '
        'btn_save_DOKU
        '
        resources.ApplyResources(Me.btn_save_DOKU, "btn_save_DOKU")
        Me.btn_save_DOKU.Name = "btn_save_DOKU"
        Me.btn_save_DOKU.UseVisualStyleBackColor = True
        '
        'btn_cancel_PDF
        '
        resources.ApplyResources(Me.btn_cancel_PDF, "btn_cancel_PDF")
        Me.btn_cancel_PDF.Name = "btn_cancel_PDF"
        Me.btn_cancel_PDF.UseVisualStyleBackColor = True
        '
        'tabBAT
        '
        Me.tabBAT.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabBAT.Controls.Add(Me.btn_save_BAT)
        Me.tabBAT.Controls.Add(Me.btn_cancel_BAT)
        Me.tabBAT.Controls.Add(Me.GroupBox4)
        Me.tabBAT.Controls.Add(Me.GroupBox5)
        resources.ApplyResources(Me.tabBAT, "tabBAT")
        Me.tabBAT.Name = "tabBAT"
        '
        'btn_save_BAT
        '
        resources.ApplyResources(Me.btn_save_BAT, "btn_save_BAT")
        Me.btn_save_BAT.Name = "btn_save_BAT"
        Me.btn_save_BAT.UseVisualStyleBackColor = True
        '
        'btn_cancel_BAT
        '
        resources.ApplyResources(Me.btn_cancel_BAT, "btn_cancel_BAT")
        Me.btn_cancel_BAT.Name = "btn_cancel_BAT"
        Me.btn_cancel_BAT.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.tb_BAT_documentationFile)
        Me.GroupBox4.Controls.Add(Me.btn_BAT_removeDocumentation)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'tb_BAT_documentationFile
        '
        resources.ApplyResources(Me.tb_BAT_documentationFile, "tb_BAT_documentationFile")
        Me.tb_BAT_documentationFile.Name = "tb_BAT_documentationFile"
        Me.tb_BAT_documentationFile.ReadOnly = True
        '
        'btn_BAT_removeDocumentation
        '
        resources.ApplyResources(Me.btn_BAT_removeDocumentation, "btn_BAT_removeDocumentation")
        Me.btn_BAT_removeDocumentation.Name = "btn_BAT_removeDocumentation"
        Me.tooltip.SetToolTip(Me.btn_BAT_removeDocumentation, resources.GetString("btn_BAT_removeDocumentation.ToolTip"))
        Me.btn_BAT_removeDocumentation.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.GroupBox6)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.GroupBox8)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cb_BAT_DRW_saveAsPre)
        Me.GroupBox6.Controls.Add(Me.cb_BAT_DRW_savePre)
        Me.GroupBox6.Controls.Add(Me.Panel3)
        Me.GroupBox6.Controls.Add(Me.cb_BAT_DRW_closePre)
        Me.GroupBox6.Controls.Add(Me.cb_BAT_DRW_saveAsPost)
        Me.GroupBox6.Controls.Add(Me.cb_BAT_DRW_savePost)
        Me.GroupBox6.Controls.Add(Me.cb_BAT_DRW_openPost)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'cb_BAT_DRW_saveAsPre
        '
        resources.ApplyResources(Me.cb_BAT_DRW_saveAsPre, "cb_BAT_DRW_saveAsPre")
        Me.cb_BAT_DRW_saveAsPre.Name = "cb_BAT_DRW_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_BAT_DRW_saveAsPre, resources.GetString("cb_BAT_DRW_saveAsPre.ToolTip"))
        Me.cb_BAT_DRW_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_BAT_DRW_savePre
        '
        resources.ApplyResources(Me.cb_BAT_DRW_savePre, "cb_BAT_DRW_savePre")
        Me.cb_BAT_DRW_savePre.Name = "cb_BAT_DRW_savePre"
        Me.tooltip.SetToolTip(Me.cb_BAT_DRW_savePre, resources.GetString("cb_BAT_DRW_savePre.ToolTip"))
        Me.cb_BAT_DRW_savePre.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.Color.LightGray
        Me.Panel3.Name = "Panel3"
        '
        'cb_BAT_DRW_closePre
        '
        resources.ApplyResources(Me.cb_BAT_DRW_closePre, "cb_BAT_DRW_closePre")
        Me.cb_BAT_DRW_closePre.Name = "cb_BAT_DRW_closePre"
        Me.tooltip.SetToolTip(Me.cb_BAT_DRW_closePre, resources.GetString("cb_BAT_DRW_closePre.ToolTip"))
        Me.cb_BAT_DRW_closePre.UseVisualStyleBackColor = True
        '
        'cb_BAT_DRW_saveAsPost
        '
        resources.ApplyResources(Me.cb_BAT_DRW_saveAsPost, "cb_BAT_DRW_saveAsPost")
        Me.cb_BAT_DRW_saveAsPost.Name = "cb_BAT_DRW_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_BAT_DRW_saveAsPost, resources.GetString("cb_BAT_DRW_saveAsPost.ToolTip"))
        Me.cb_BAT_DRW_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_BAT_DRW_savePost
        '
        resources.ApplyResources(Me.cb_BAT_DRW_savePost, "cb_BAT_DRW_savePost")
        Me.cb_BAT_DRW_savePost.Name = "cb_BAT_DRW_savePost"
        Me.tooltip.SetToolTip(Me.cb_BAT_DRW_savePost, resources.GetString("cb_BAT_DRW_savePost.ToolTip"))
        Me.cb_BAT_DRW_savePost.UseVisualStyleBackColor = True
        '
        'cb_BAT_DRW_openPost
        '
        resources.ApplyResources(Me.cb_BAT_DRW_openPost, "cb_BAT_DRW_openPost")
        Me.cb_BAT_DRW_openPost.Name = "cb_BAT_DRW_openPost"
        Me.tooltip.SetToolTip(Me.cb_BAT_DRW_openPost, resources.GetString("cb_BAT_DRW_openPost.ToolTip"))
        Me.cb_BAT_DRW_openPost.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cb_BAT_ASM_saveAsPre)
        Me.GroupBox7.Controls.Add(Me.cb_BAT_ASM_savePre)
        Me.GroupBox7.Controls.Add(Me.Panel4)
        Me.GroupBox7.Controls.Add(Me.cb_BAT_ASM_closePre)
        Me.GroupBox7.Controls.Add(Me.cb_BAT_ASM_saveAsPost)
        Me.GroupBox7.Controls.Add(Me.cb_BAT_ASM_savePost)
        Me.GroupBox7.Controls.Add(Me.cb_BAT_ASM_openPost)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'cb_BAT_ASM_saveAsPre
        '
        resources.ApplyResources(Me.cb_BAT_ASM_saveAsPre, "cb_BAT_ASM_saveAsPre")
        Me.cb_BAT_ASM_saveAsPre.Name = "cb_BAT_ASM_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_BAT_ASM_saveAsPre, resources.GetString("cb_BAT_ASM_saveAsPre.ToolTip"))
        Me.cb_BAT_ASM_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_BAT_ASM_savePre
        '
        resources.ApplyResources(Me.cb_BAT_ASM_savePre, "cb_BAT_ASM_savePre")
        Me.cb_BAT_ASM_savePre.Name = "cb_BAT_ASM_savePre"
        Me.tooltip.SetToolTip(Me.cb_BAT_ASM_savePre, resources.GetString("cb_BAT_ASM_savePre.ToolTip"))
        Me.cb_BAT_ASM_savePre.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.Name = "Panel4"
        '
        'cb_BAT_ASM_closePre
        '
        resources.ApplyResources(Me.cb_BAT_ASM_closePre, "cb_BAT_ASM_closePre")
        Me.cb_BAT_ASM_closePre.Name = "cb_BAT_ASM_closePre"
        Me.tooltip.SetToolTip(Me.cb_BAT_ASM_closePre, resources.GetString("cb_BAT_ASM_closePre.ToolTip"))
        Me.cb_BAT_ASM_closePre.UseVisualStyleBackColor = True
        '
        'cb_BAT_ASM_saveAsPost
        '
        resources.ApplyResources(Me.cb_BAT_ASM_saveAsPost, "cb_BAT_ASM_saveAsPost")
        Me.cb_BAT_ASM_saveAsPost.Name = "cb_BAT_ASM_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_BAT_ASM_saveAsPost, resources.GetString("cb_BAT_ASM_saveAsPost.ToolTip"))
        Me.cb_BAT_ASM_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_BAT_ASM_savePost
        '
        resources.ApplyResources(Me.cb_BAT_ASM_savePost, "cb_BAT_ASM_savePost")
        Me.cb_BAT_ASM_savePost.Name = "cb_BAT_ASM_savePost"
        Me.tooltip.SetToolTip(Me.cb_BAT_ASM_savePost, resources.GetString("cb_BAT_ASM_savePost.ToolTip"))
        Me.cb_BAT_ASM_savePost.UseVisualStyleBackColor = True
        '
        'cb_BAT_ASM_openPost
        '
        resources.ApplyResources(Me.cb_BAT_ASM_openPost, "cb_BAT_ASM_openPost")
        Me.cb_BAT_ASM_openPost.Name = "cb_BAT_ASM_openPost"
        Me.tooltip.SetToolTip(Me.cb_BAT_ASM_openPost, resources.GetString("cb_BAT_ASM_openPost.ToolTip"))
        Me.cb_BAT_ASM_openPost.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cb_BAT_PRT_saveAsPre)
        Me.GroupBox8.Controls.Add(Me.cb_BAT_PRT_savePre)
        Me.GroupBox8.Controls.Add(Me.Panel5)
        Me.GroupBox8.Controls.Add(Me.cb_BAT_PRT_closePre)
        Me.GroupBox8.Controls.Add(Me.cb_BAT_PRT_saveAsPost)
        Me.GroupBox8.Controls.Add(Me.cb_BAT_PRT_savePost)
        Me.GroupBox8.Controls.Add(Me.cb_BAT_PRT_openPost)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'cb_BAT_PRT_saveAsPre
        '
        resources.ApplyResources(Me.cb_BAT_PRT_saveAsPre, "cb_BAT_PRT_saveAsPre")
        Me.cb_BAT_PRT_saveAsPre.Name = "cb_BAT_PRT_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_BAT_PRT_saveAsPre, resources.GetString("cb_BAT_PRT_saveAsPre.ToolTip"))
        Me.cb_BAT_PRT_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_BAT_PRT_savePre
        '
        resources.ApplyResources(Me.cb_BAT_PRT_savePre, "cb_BAT_PRT_savePre")
        Me.cb_BAT_PRT_savePre.Name = "cb_BAT_PRT_savePre"
        Me.tooltip.SetToolTip(Me.cb_BAT_PRT_savePre, resources.GetString("cb_BAT_PRT_savePre.ToolTip"))
        Me.cb_BAT_PRT_savePre.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.Color.LightGray
        Me.Panel5.Name = "Panel5"
        '
        'cb_BAT_PRT_closePre
        '
        resources.ApplyResources(Me.cb_BAT_PRT_closePre, "cb_BAT_PRT_closePre")
        Me.cb_BAT_PRT_closePre.Name = "cb_BAT_PRT_closePre"
        Me.tooltip.SetToolTip(Me.cb_BAT_PRT_closePre, resources.GetString("cb_BAT_PRT_closePre.ToolTip"))
        Me.cb_BAT_PRT_closePre.UseVisualStyleBackColor = True
        '
        'cb_BAT_PRT_saveAsPost
        '
        resources.ApplyResources(Me.cb_BAT_PRT_saveAsPost, "cb_BAT_PRT_saveAsPost")
        Me.cb_BAT_PRT_saveAsPost.Name = "cb_BAT_PRT_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_BAT_PRT_saveAsPost, resources.GetString("cb_BAT_PRT_saveAsPost.ToolTip"))
        Me.cb_BAT_PRT_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_BAT_PRT_savePost
        '
        resources.ApplyResources(Me.cb_BAT_PRT_savePost, "cb_BAT_PRT_savePost")
        Me.cb_BAT_PRT_savePost.Name = "cb_BAT_PRT_savePost"
        Me.tooltip.SetToolTip(Me.cb_BAT_PRT_savePost, resources.GetString("cb_BAT_PRT_savePost.ToolTip"))
        Me.cb_BAT_PRT_savePost.UseVisualStyleBackColor = True
        '
        'cb_BAT_PRT_openPost
        '
        resources.ApplyResources(Me.cb_BAT_PRT_openPost, "cb_BAT_PRT_openPost")
        Me.cb_BAT_PRT_openPost.Name = "cb_BAT_PRT_openPost"
        Me.tooltip.SetToolTip(Me.cb_BAT_PRT_openPost, resources.GetString("cb_BAT_PRT_openPost.ToolTip"))
        Me.cb_BAT_PRT_openPost.UseVisualStyleBackColor = True
        '
        'tabEXE
        '
        Me.tabEXE.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabEXE.Controls.Add(Me.btn_save_EXE)
        Me.tabEXE.Controls.Add(Me.btn_cancel_EXE)
        Me.tabEXE.Controls.Add(Me.GroupBox9)
        Me.tabEXE.Controls.Add(Me.GroupBox10)
        resources.ApplyResources(Me.tabEXE, "tabEXE")
        Me.tabEXE.Name = "tabEXE"
        '
        'btn_save_EXE
        '
        resources.ApplyResources(Me.btn_save_EXE, "btn_save_EXE")
        Me.btn_save_EXE.Name = "btn_save_EXE"
        Me.btn_save_EXE.UseVisualStyleBackColor = True
        '
        'btn_cancel_EXE
        '
        resources.ApplyResources(Me.btn_cancel_EXE, "btn_cancel_EXE")
        Me.btn_cancel_EXE.Name = "btn_cancel_EXE"
        Me.btn_cancel_EXE.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.tb_EXE_documentationFile)
        Me.GroupBox9.Controls.Add(Me.btn_EXE_removeDocumentation)
        Me.GroupBox9.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'tb_EXE_documentationFile
        '
        resources.ApplyResources(Me.tb_EXE_documentationFile, "tb_EXE_documentationFile")
        Me.tb_EXE_documentationFile.Name = "tb_EXE_documentationFile"
        Me.tb_EXE_documentationFile.ReadOnly = True
        '
        'btn_EXE_removeDocumentation
        '
        resources.ApplyResources(Me.btn_EXE_removeDocumentation, "btn_EXE_removeDocumentation")
        Me.btn_EXE_removeDocumentation.Name = "btn_EXE_removeDocumentation"
        Me.tooltip.SetToolTip(Me.btn_EXE_removeDocumentation, resources.GetString("btn_EXE_removeDocumentation.ToolTip"))
        Me.btn_EXE_removeDocumentation.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Controls.Add(Me.GroupBox11)
        Me.GroupBox10.Controls.Add(Me.GroupBox12)
        Me.GroupBox10.Controls.Add(Me.GroupBox13)
        Me.GroupBox10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cb_EXE_DRW_saveAsPre)
        Me.GroupBox11.Controls.Add(Me.cb_EXE_DRW_savePre)
        Me.GroupBox11.Controls.Add(Me.Panel6)
        Me.GroupBox11.Controls.Add(Me.cb_EXE_DRW_closePre)
        Me.GroupBox11.Controls.Add(Me.cb_EXE_DRW_saveAsPost)
        Me.GroupBox11.Controls.Add(Me.cb_EXE_DRW_savePost)
        Me.GroupBox11.Controls.Add(Me.cb_EXE_DRW_openPost)
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'cb_EXE_DRW_saveAsPre
        '
        resources.ApplyResources(Me.cb_EXE_DRW_saveAsPre, "cb_EXE_DRW_saveAsPre")
        Me.cb_EXE_DRW_saveAsPre.Name = "cb_EXE_DRW_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_EXE_DRW_saveAsPre, resources.GetString("cb_EXE_DRW_saveAsPre.ToolTip"))
        Me.cb_EXE_DRW_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_EXE_DRW_savePre
        '
        resources.ApplyResources(Me.cb_EXE_DRW_savePre, "cb_EXE_DRW_savePre")
        Me.cb_EXE_DRW_savePre.Name = "cb_EXE_DRW_savePre"
        Me.tooltip.SetToolTip(Me.cb_EXE_DRW_savePre, resources.GetString("cb_EXE_DRW_savePre.ToolTip"))
        Me.cb_EXE_DRW_savePre.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.Color.LightGray
        Me.Panel6.Name = "Panel6"
        '
        'cb_EXE_DRW_closePre
        '
        resources.ApplyResources(Me.cb_EXE_DRW_closePre, "cb_EXE_DRW_closePre")
        Me.cb_EXE_DRW_closePre.Name = "cb_EXE_DRW_closePre"
        Me.tooltip.SetToolTip(Me.cb_EXE_DRW_closePre, resources.GetString("cb_EXE_DRW_closePre.ToolTip"))
        Me.cb_EXE_DRW_closePre.UseVisualStyleBackColor = True
        '
        'cb_EXE_DRW_saveAsPost
        '
        resources.ApplyResources(Me.cb_EXE_DRW_saveAsPost, "cb_EXE_DRW_saveAsPost")
        Me.cb_EXE_DRW_saveAsPost.Name = "cb_EXE_DRW_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_EXE_DRW_saveAsPost, resources.GetString("cb_EXE_DRW_saveAsPost.ToolTip"))
        Me.cb_EXE_DRW_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_EXE_DRW_savePost
        '
        resources.ApplyResources(Me.cb_EXE_DRW_savePost, "cb_EXE_DRW_savePost")
        Me.cb_EXE_DRW_savePost.Name = "cb_EXE_DRW_savePost"
        Me.tooltip.SetToolTip(Me.cb_EXE_DRW_savePost, resources.GetString("cb_EXE_DRW_savePost.ToolTip"))
        Me.cb_EXE_DRW_savePost.UseVisualStyleBackColor = True
        '
        'cb_EXE_DRW_openPost
        '
        resources.ApplyResources(Me.cb_EXE_DRW_openPost, "cb_EXE_DRW_openPost")
        Me.cb_EXE_DRW_openPost.Name = "cb_EXE_DRW_openPost"
        Me.tooltip.SetToolTip(Me.cb_EXE_DRW_openPost, resources.GetString("cb_EXE_DRW_openPost.ToolTip"))
        Me.cb_EXE_DRW_openPost.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.cb_EXE_ASM_saveAsPre)
        Me.GroupBox12.Controls.Add(Me.cb_EXE_ASM_savePre)
        Me.GroupBox12.Controls.Add(Me.Panel7)
        Me.GroupBox12.Controls.Add(Me.cb_EXE_ASM_closePre)
        Me.GroupBox12.Controls.Add(Me.cb_EXE_ASM_saveAsPost)
        Me.GroupBox12.Controls.Add(Me.cb_EXE_ASM_savePost)
        Me.GroupBox12.Controls.Add(Me.cb_EXE_ASM_openPost)
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        '
        'cb_EXE_ASM_saveAsPre
        '
        resources.ApplyResources(Me.cb_EXE_ASM_saveAsPre, "cb_EXE_ASM_saveAsPre")
        Me.cb_EXE_ASM_saveAsPre.Name = "cb_EXE_ASM_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_EXE_ASM_saveAsPre, resources.GetString("cb_EXE_ASM_saveAsPre.ToolTip"))
        Me.cb_EXE_ASM_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_EXE_ASM_savePre
        '
        resources.ApplyResources(Me.cb_EXE_ASM_savePre, "cb_EXE_ASM_savePre")
        Me.cb_EXE_ASM_savePre.Name = "cb_EXE_ASM_savePre"
        Me.tooltip.SetToolTip(Me.cb_EXE_ASM_savePre, resources.GetString("cb_EXE_ASM_savePre.ToolTip"))
        Me.cb_EXE_ASM_savePre.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.BackColor = System.Drawing.Color.LightGray
        Me.Panel7.Name = "Panel7"
        '
        'cb_EXE_ASM_closePre
        '
        resources.ApplyResources(Me.cb_EXE_ASM_closePre, "cb_EXE_ASM_closePre")
        Me.cb_EXE_ASM_closePre.Name = "cb_EXE_ASM_closePre"
        Me.tooltip.SetToolTip(Me.cb_EXE_ASM_closePre, resources.GetString("cb_EXE_ASM_closePre.ToolTip"))
        Me.cb_EXE_ASM_closePre.UseVisualStyleBackColor = True
        '
        'cb_EXE_ASM_saveAsPost
        '
        resources.ApplyResources(Me.cb_EXE_ASM_saveAsPost, "cb_EXE_ASM_saveAsPost")
        Me.cb_EXE_ASM_saveAsPost.Name = "cb_EXE_ASM_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_EXE_ASM_saveAsPost, resources.GetString("cb_EXE_ASM_saveAsPost.ToolTip"))
        Me.cb_EXE_ASM_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_EXE_ASM_savePost
        '
        resources.ApplyResources(Me.cb_EXE_ASM_savePost, "cb_EXE_ASM_savePost")
        Me.cb_EXE_ASM_savePost.Name = "cb_EXE_ASM_savePost"
        Me.tooltip.SetToolTip(Me.cb_EXE_ASM_savePost, resources.GetString("cb_EXE_ASM_savePost.ToolTip"))
        Me.cb_EXE_ASM_savePost.UseVisualStyleBackColor = True
        '
        'cb_EXE_ASM_openPost
        '
        resources.ApplyResources(Me.cb_EXE_ASM_openPost, "cb_EXE_ASM_openPost")
        Me.cb_EXE_ASM_openPost.Name = "cb_EXE_ASM_openPost"
        Me.tooltip.SetToolTip(Me.cb_EXE_ASM_openPost, resources.GetString("cb_EXE_ASM_openPost.ToolTip"))
        Me.cb_EXE_ASM_openPost.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.cb_EXE_PRT_saveAsPre)
        Me.GroupBox13.Controls.Add(Me.cb_EXE_PRT_savePre)
        Me.GroupBox13.Controls.Add(Me.Panel8)
        Me.GroupBox13.Controls.Add(Me.cb_EXE_PRT_closePre)
        Me.GroupBox13.Controls.Add(Me.cb_EXE_PRT_saveAsPost)
        Me.GroupBox13.Controls.Add(Me.cb_EXE_PRT_savePost)
        Me.GroupBox13.Controls.Add(Me.cb_EXE_PRT_openPost)
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        '
        'cb_EXE_PRT_saveAsPre
        '
        resources.ApplyResources(Me.cb_EXE_PRT_saveAsPre, "cb_EXE_PRT_saveAsPre")
        Me.cb_EXE_PRT_saveAsPre.Name = "cb_EXE_PRT_saveAsPre"
        Me.tooltip.SetToolTip(Me.cb_EXE_PRT_saveAsPre, resources.GetString("cb_EXE_PRT_saveAsPre.ToolTip"))
        Me.cb_EXE_PRT_saveAsPre.UseVisualStyleBackColor = True
        '
        'cb_EXE_PRT_savePre
        '
        resources.ApplyResources(Me.cb_EXE_PRT_savePre, "cb_EXE_PRT_savePre")
        Me.cb_EXE_PRT_savePre.Name = "cb_EXE_PRT_savePre"
        Me.tooltip.SetToolTip(Me.cb_EXE_PRT_savePre, resources.GetString("cb_EXE_PRT_savePre.ToolTip"))
        Me.cb_EXE_PRT_savePre.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.BackColor = System.Drawing.Color.LightGray
        Me.Panel8.Name = "Panel8"
        '
        'cb_EXE_PRT_closePre
        '
        resources.ApplyResources(Me.cb_EXE_PRT_closePre, "cb_EXE_PRT_closePre")
        Me.cb_EXE_PRT_closePre.Name = "cb_EXE_PRT_closePre"
        Me.tooltip.SetToolTip(Me.cb_EXE_PRT_closePre, resources.GetString("cb_EXE_PRT_closePre.ToolTip"))
        Me.cb_EXE_PRT_closePre.UseVisualStyleBackColor = True
        '
        'cb_EXE_PRT_saveAsPost
        '
        resources.ApplyResources(Me.cb_EXE_PRT_saveAsPost, "cb_EXE_PRT_saveAsPost")
        Me.cb_EXE_PRT_saveAsPost.Name = "cb_EXE_PRT_saveAsPost"
        Me.tooltip.SetToolTip(Me.cb_EXE_PRT_saveAsPost, resources.GetString("cb_EXE_PRT_saveAsPost.ToolTip"))
        Me.cb_EXE_PRT_saveAsPost.UseVisualStyleBackColor = True
        '
        'cb_EXE_PRT_savePost
        '
        resources.ApplyResources(Me.cb_EXE_PRT_savePost, "cb_EXE_PRT_savePost")
        Me.cb_EXE_PRT_savePost.Name = "cb_EXE_PRT_savePost"
        Me.tooltip.SetToolTip(Me.cb_EXE_PRT_savePost, resources.GetString("cb_EXE_PRT_savePost.ToolTip"))
        Me.cb_EXE_PRT_savePost.UseVisualStyleBackColor = True
        '
        'cb_EXE_PRT_openPost
        '
        resources.ApplyResources(Me.cb_EXE_PRT_openPost, "cb_EXE_PRT_openPost")
        Me.cb_EXE_PRT_openPost.Name = "cb_EXE_PRT_openPost"
        Me.tooltip.SetToolTip(Me.cb_EXE_PRT_openPost, resources.GetString("cb_EXE_PRT_openPost.ToolTip"))
        Me.cb_EXE_PRT_openPost.UseVisualStyleBackColor = True
        '
        'tooltip
        '
        Me.tooltip.ShowAlways = True
        '
        'panel_head
        '
        resources.ApplyResources(Me.panel_head, "panel_head")
        Me.panel_head.Controls.Add(Me.lb_subtitle1)
        Me.panel_head.Controls.Add(Me.lb_subtitle)
        Me.panel_head.Controls.Add(Me.panel_topline)
        Me.panel_head.Name = "panel_head"
        '
        'lb_subtitle1
        '
        resources.ApplyResources(Me.lb_subtitle1, "lb_subtitle1")
        Me.lb_subtitle1.BackColor = System.Drawing.Color.Transparent
        Me.lb_subtitle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle1.Name = "lb_subtitle1"
        '
        'lb_subtitle
        '
        resources.ApplyResources(Me.lb_subtitle, "lb_subtitle")
        Me.lb_subtitle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lb_subtitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lb_subtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.lb_subtitle.Name = "lb_subtitle"
        '
        'panel_topline
        '
        resources.ApplyResources(Me.panel_topline, "panel_topline")
        Me.panel_topline.Name = "panel_topline"
        '
        'panel_foot
        '
        resources.ApplyResources(Me.panel_foot, "panel_foot")
        Me.panel_foot.Controls.Add(Me.panel_bottomline)
        Me.panel_foot.Name = "panel_foot"
        '
        'panel_bottomline
        '
        resources.ApplyResources(Me.panel_bottomline, "panel_bottomline")
        Me.panel_bottomline.Name = "panel_bottomline"
        '
        'panel_content
        '
        Me.panel_content.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.panel_content, "panel_content")
        Me.panel_content.Controls.Add(Me.tabControl)
        Me.panel_content.Name = "panel_content"
        '
        'formConfigureFile
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel_content)
        Me.Controls.Add(Me.panel_foot)
        Me.Controls.Add(Me.panel_head)
        Me.Name = "formConfigureFile"
        Me.tabControl.ResumeLayout(False)
        Me.tabSWP.ResumeLayout(False)
        Me.gb_documentation.ResumeLayout(False)
        Me.gb_documentation.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gb_drawing.ResumeLayout(False)
        Me.gb_drawing.PerformLayout()
        Me.gb_assembly.ResumeLayout(False)
        Me.gb_assembly.PerformLayout()
        Me.gb_part.ResumeLayout(False)
        Me.gb_part.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabDOKU.ResumeLayout(False)
        Me.gb_txt.ResumeLayout(False)
        Me.gb_txt.PerformLayout()
        Me.gb_docx.ResumeLayout(False)
        Me.gb_docx.PerformLayout()
        Me.gb_pdf.ResumeLayout(False)
        Me.gb_pdf.PerformLayout()
        Me.tabBAT.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.tabEXE.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.panel_head.ResumeLayout(False)
        Me.panel_head.PerformLayout()
        Me.panel_foot.ResumeLayout(False)
        Me.panel_content.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
