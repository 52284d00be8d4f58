/*
 * Builds and runs an options page inside SolidWorks' PropertyManager, and keeps the add-in's
 * option object in step with what the user changes on it. The constructor creates the page with
 * this object as its handler, then adds three groups of controls. Show loads the stored settings,
 * copies them into the controls and opens the page. SolidWorks then calls the On… methods, which
 * write each edit into mQuaviRen.getoptions as it happens. Only OnClose with Okay saves the
 * settings, and for the ODBC database type it also tests a connection.
 */
using System;
using System.Data.Odbc;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using DraveTra.QuaviRen.Properties;
using DraveTra.QuaviRen.Kernel;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// ComVisible lets SolidWorks reach the handler callbacks through COM, because it calls this
    /// object as an IPropertyManagerPage2Handler3.
    /// </summary>
    [ComVisible(true)]
    public class PMPOptions : IPropertyManagerPage2Handler3
    {
        /// <summary>
        /// Central add-in object: it gives access to the SolidWorks application and active model,
        /// the option object, the ODBC layer data and the user add-in. Every callback reaches it.
        /// </summary>
        private cQuaviRen mQuaviRen;
        /// <summary>
        /// Feature manager width read in Show just before Show sets it to 500. Nothing in this
        /// class reads it back.
        /// </summary>
        public int iInitialPageWidth;
        /// <summary>
        /// SolidWorks passes these IDs back to the callbacks, which compare them with the id
        /// argument to find the control that fired. Every value in this list is distinct, and a new
        /// control needs an ID that no group or control here already uses.
        /// </summary>
        public const int group1ID = 0;
        public const int g1_formatSettingsID = 6;
        public const int group2ID = 31;
        public const int g2_converttoblock_checkboxID = 32;
        public const int g2_mainlayer_comboboxID = 33;
        public const int g2_mainlayer_layerID = 34;
        public const int group3ID = 17;
        public const int g3_exportpath_labelID = 18;
        public const int g3_exportpath_textboxID = 19;
        public const int g3_databasetype_labelID = 20;
        public const int g3_sql_optionID = 21;
        public const int g3_excel_optionID = 22;
        /// <summary>
        /// Despite its name, this ID belongs to the main-layer label, not to a layer control.
        /// </summary>
        public const int g3_odbc_buttonID = 24;
        public const int g3_sqlite_optionID = 28;
        public const int group4ID = 25;
        public const int g4_dataGridID = 26;
        public const int g3_showmissingtranslations_checkboxID = 27;
        public const int g3_showmissingtranslations_labelID = 29;
        public const int g3_showmissingtranslations_textboxID = 30;
        public const int g3_allowFontID = 35;
        public const int g3_translateRowsID = 36;
        public const int g3_translateFileProperties_CustomID = 37;
        public const int g3_translateFileProperties_ConfigID = 38;
        public const int g3_translateFileProperties_DrawingID = 39;
        public const int g3_translateFileProperties_ModelID = 40;
        public const int g3_fp_layerID = 41;
        public const int g3_exportmissingtranslations_checkboxID = 42;
        /// <summary>
        /// Control references handed out by AddControl. They stay null if page creation failed or
        /// AddControls threw partway through.
        /// </summary>
        private PropertyManagerPageGroup group1;
        public PropertyManagerPageWindowFromHandle g1_formatSettings;
        private PropertyManagerPageGroup group2;
        private PropertyManagerPageCheckbox g2_converttoblock_checkbox;
        private PropertyManagerPageCombobox g2_mainlayer_combobox;
        private PropertyManagerPageLabel g2_mainlayer_label;
        private PropertyManagerPageGroup group3;
        private PropertyManagerPageLabel g3_exportpath_label;
        public PropertyManagerPageTextbox g3_exportpath_textboxc;
        private PropertyManagerPageLabel g3_databasetype_label;
        private PropertyManagerPageButton g3_odbc_button;
        private PropertyManagerPageCheckbox g3_showmissingtranslations_checkbox;
        private PropertyManagerPageCheckbox g3_exportmissingtranslations_checkbox;
        private PropertyManagerPageLabel g3_showmissingtranslations_label;
        private PropertyManagerPageTextbox g3_showmissingtranslations_textbox;
        private PropertyManagerPageCheckbox g3_allowFont_checkbox;
        private PropertyManagerPageCheckbox g3_translateRows_checkbox;
        private PropertyManagerPageCheckbox g3_translateFP_Custom_checkbox;
        private PropertyManagerPageCheckbox g3_translateFP_Config_checkbox;
        private PropertyManagerPageCheckbox g3_translateFP_Drawing_checkbox;
        private PropertyManagerPageCheckbox g3_translateFP_Model_checkbox;
        private PropertyManagerPageLabel g3_fp_label;
        private PropertyManagerPage2 page;
        /// <summary>
        /// Windows Forms window created with the page; Show embeds its handle in g1_formatSettings.
        /// </summary>
        private ExportSettings exportSettings;
        /// <summary>
        /// When this is true at Okay, OnClose shows the change-database-type message once and then
        /// clears it.
        /// </summary>
        private bool bDatabaseTypeChanged;

        /// <summary>
        /// Stores the add-in object before building the page, because CreatePropertyManagerPage
        /// reaches SwApp through mQuaviRen.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public PMPOptions(cQuaviRen quaviRen)
        {
            mQuaviRen = null;
            page = null;
            bDatabaseTypeChanged = false;
            mQuaviRen = quaviRen;
            CreatePropertyManagerPage();
        }

        /// <summary>
        /// Creates the three expanded groups first and then each control inside its group. Within a
        /// group, controls appear in the order of these calls. The enum flags are added together
        /// rather than OR-ed, which gives the same value only because each flag is a distinct bit,
        /// so no flag may be listed twice.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected void AddControls()
        {
            // In each AddControl call, controlType has to agree with the cast on the result, or the
            // cast fails.
            short controlType = -1;
            short alignment = -1;
            int options = -1;
            
            // Expanded plus Visible makes each group open and shown as soon as the page appears.
            options = (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded + (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Visible;
            group1 = (PropertyManagerPageGroup)page.AddGroupBox(group1ID, Resources.PMPOptions_Group1, options);

            options = (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded + (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Visible;
            group2 = (PropertyManagerPageGroup)page.AddGroupBox(group2ID, Resources.PMPOptions_Group2, options);

            options = (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded + (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Visible;
            group3 = (PropertyManagerPageGroup)page.AddGroupBox(group3ID, Resources.PMPOptions_Group3, options);

            // A window-from-handle control embeds a Windows Forms window. Its handle is set later
            // in Show, not here.
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_WindowFromHandle;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g1_formatSettings = (PropertyManagerPageWindowFromHandle)group1.AddControl(g1_formatSettingsID, controlType, Resources.PMPOptions_FormatSettings, alignment, options, Resources.PMPOptions_FormatSettings);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            // Show disables this box and forces it off when there are no layer links, and
            // OnCheckboxCheck stores its state only while layer links exist.
            g2_converttoblock_checkbox = (PropertyManagerPageCheckbox)group2.AddControl(g2_converttoblock_checkboxID, controlType, Resources.PMPOptions_Group2_converttoblock, alignment, options, Resources.PMPOptions_Group2_converttoblock_tip);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            // Label placed above the main-layer combobox. Show fills the combobox with entries
            // from the user add-in.
            g2_mainlayer_label = (PropertyManagerPageLabel)group2.AddControl(g2_mainlayer_layerID, controlType, Resources.PMPOptions_MainLayer_Text, alignment, options, Resources.PMPOptions_MainLayer_Text);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Combobox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g2_mainlayer_combobox = (PropertyManagerPageCombobox)group2.AddControl(g2_mainlayer_comboboxID, controlType, Resources.PMPOptions_Group2_mainlayer, alignment, options, Resources.PMPOptions_Group2_mainlayer);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_allowFont_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_allowFontID, controlType, Resources.PMPOptions_AllowFont, alignment, options, Resources.PMPOptions_AllowFontInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_translateRows_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_translateRowsID, controlType, Resources.PMPOptions_TranslateRows, alignment, options, Resources.PMPOptions_TranslateRowsInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_showmissingtranslations_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_showmissingtranslations_checkboxID, controlType, Resources.PMPOptions_ShowMissingTranslations, alignment, options, Resources.PMPOptions_ShowMissingTranslationsInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_exportmissingtranslations_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_exportmissingtranslations_checkboxID, controlType, Resources.PMPOptions_ExportMissingTranslations, alignment, options, Resources.PMPOptions_ExportMissingTranslationsInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_showmissingtranslations_label = (PropertyManagerPageLabel)group3.AddControl(g3_showmissingtranslations_labelID, controlType, Resources.PMPOptions_ShowMissingTranslationsLabel, alignment, options, Resources.PMPOptions_ShowMissingTranslationsLabel);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Textbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            // The textbox has an empty caption, because the label added just before it supplies
            // the visible text; the tip reuses that label text.
            g3_showmissingtranslations_textbox = (PropertyManagerPageTextbox)group3.AddControl(g3_showmissingtranslations_textboxID, controlType, "", alignment, options, Resources.PMPOptions_ShowMissingTranslationsLabel);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_fp_label = (PropertyManagerPageLabel)group3.AddControl(g3_fp_layerID, controlType, Resources.PMPOptions_fp_Text, alignment, options, Resources.PMPOptions_fp_Text);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            // Drawing and Model are left-aligned top-level boxes. Their enabled state depends only
            // on their own lock flags.
            g3_translateFP_Drawing_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_translateFileProperties_DrawingID, controlType, Resources.PMPOptions_TranslateFP_Drawing, alignment, options, Resources.PMPOptions_TranslateFPDrawingInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_translateFP_Model_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_translateFileProperties_ModelID, controlType, Resources.PMPOptions_TranslateFP_Model, alignment, options, Resources.PMPOptions_TranslateFP_ModelInfo);

            // Custom and Config are indented, so they sit below the Model box they depend on.
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_translateFP_Custom_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_translateFileProperties_CustomID, controlType, Resources.PMPOptions_TranslateFP_Custom, alignment, options, Resources.PMPOptions_TranslateFP_CustomInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_translateFP_Config_checkbox = (PropertyManagerPageCheckbox)group3.AddControl(g3_translateFileProperties_ConfigID, controlType, Resources.PMPOptions_TranslateFP_Config, alignment, options, Resources.PMPOptions_TranslateFP_ConfigInfo);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_exportpath_label = (PropertyManagerPageLabel)group3.AddControl(g3_exportpath_labelID, controlType, Resources.PMPOptions_ExportPath, alignment, options, Resources.PMPOptions_ExportPath);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Textbox;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            // OnTextboxChanged copies every edit of this box straight into sExportpath.
            g3_exportpath_textboxc = (PropertyManagerPageTextbox)group3.AddControl(g3_exportpath_textboxID, controlType, Resources.PMPOptions_ExportPath, alignment, options, Resources.PMPOptions_ExportPath);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_databasetype_label = (PropertyManagerPageLabel)group3.AddControl(g3_databasetype_labelID, controlType, Resources.PMPOptions_DatabaseType, alignment, options, Resources.PMPOptions_DatabaseType);

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Button;
            alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = (int)swPropertyManagerPageControlOptions_e.swControlOptions_Enabled + (int)swPropertyManagerPageControlOptions_e.swControlOptions_Visible;
            g3_odbc_button = (PropertyManagerPageButton)group3.AddControl(g3_odbc_buttonID, controlType, Resources.PMPOptions_ODBC, alignment, options, Resources.PMPOptions_ODBC);
            // AddControl may return null, so the width is set only when the button exists.
            if (g3_odbc_button != null)
            {
                // The button's COM object also implements the common control interface, which
                // carries Width; the cast reaches that interface on the same object.
                PropertyManagerPageControl pageControl = (PropertyManagerPageControl)g3_odbc_button;
                pageControl.Width = 400;
            }
        }

        /// <summary>
        /// Called by SolidWorks after the page has closed, whatever the close reason, so the
        /// insert-text list is shown again even after Cancel.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AfterClose()
        {
            if (mQuaviRen.UserAddin.InsertTextCtrlControl != null) mQuaviRen.UserAddin.InsertTextCtrlControl.ShowList(true);
        }

        /// <summary>
        /// Asks SolidWorks for a page with OK and Cancel buttons, passing this object as the
        /// callback handler. Controls are built only when a page comes back and the status is Okay.
        /// Any exception during setup is shown to the user and not rethrown, so some control fields
        /// may stay null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected void CreatePropertyManagerPage()
        {
            int errors = -1;
            // OK and Cancel are the only page buttons; OnClose tells them apart through its reason
            // argument.
            int options = (int)swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton + (int)swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton;
            // errors is an out status filled by SolidWorks and checked on the next line.
            page = (PropertyManagerPage2)mQuaviRen.SwApp.CreatePropertyManagerPage(Resources.PMPOptions_Title, options, (IPropertyManagerPage2Handler3)this, ref errors);
            if (page != null && errors == (int)swPropertyManagerPageStatus_e.swPropertyManagerPage_Okay)
            {
                try
                {
                    // Created here, once per page object, so that Show can embed its window handle
                    // each time the page opens.
                    exportSettings = new ExportSettings(mQuaviRen);
                    AddControls();
                    InitPage();
                }
                catch (Exception e)
                {
                    // The message goes to the SolidWorks user message; construction still
                    // completes, without a usable page.
                    mQuaviRen.SwApp.SendMsgToUser2(e.Message, 0, 0);
                }
            }
        }

        /// <summary>
        /// Returns -1, since AddControls adds no ActiveX controls to this page.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int OnActiveXControlCreated(int id, bool status)
        {
            return -1;
        }

        /// <summary>
        /// Only the ODBC button is handled. The setup wizard runs modally, so the lines after it
        /// run only when the wizard has closed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnButtonPress(int id)
        {
            if (id == g3_odbc_buttonID)
            {
                formSetupWizard wizard = new formSetupWizard(mQuaviRen);
                wizard.ShowDialog();
                // A task pane view is added only if none exists yet and the wizard has left
                // database data loaded, so a second view is never added here.
                if (mQuaviRen.UserAddin.moTaskPaneView == null && mQuaviRen.ODBC.bDBDataLoaded) mQuaviRen.UserAddin.AddTaskPaneView();
                // Refreshes the insert-text list, if that control exists, so it reflects the
                // database setup just made.
                if (mQuaviRen.UserAddin.InsertTextCtrlControl != null) mQuaviRen.UserAddin.InsertTextCtrlControl.ShowList(true);
                
            }
        }

        /// <summary>
        /// Called for every checkbox on the page. The four general flags are copied on every call
        /// whatever the id. Convert-to-block and the four file-property flags are copied only when
        /// their own box fired. The enabled state of Custom and Config is then worked out again
        /// from the Model option.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnCheckboxCheck(int id, bool status)
        {

            // Every change lands in the add-in's option object at once; nothing is persisted until
            // OnClose calls writesettings on Okay.
            cOptions options = mQuaviRen.getoptions;
            if (id == g2_converttoblock_checkboxID)
            {
                // With an empty layer-link list, a click on convert-to-block changes the box but
                // not bConvertToBlock.
                if (mQuaviRen.ODBC.ArrLNG_LayerLink.Count > 0) options.bConvertToBlock = g2_converttoblock_checkbox.Checked;
            }
            // These four lines read the checkboxes' current states, so a click on any checkbox
            // also resyncs these options.
            options.bShowMissingTranslations = g3_showmissingtranslations_checkbox.Checked;
            options.bExportMissingTranslations = g3_exportmissingtranslations_checkbox.Checked;
            options.AllowFont = g3_allowFont_checkbox.Checked;
            options.TranslateRows = g3_translateRows_checkbox.Checked;
            // Each file-property option is taken only from its own checkbox event, so the other
            // three keep their stored values.
            if(id == g3_translateFileProperties_DrawingID)
            {
                options.TranslateFPDrawing = g3_translateFP_Drawing_checkbox.Checked;
            }
            if (id == g3_translateFileProperties_ModelID)
            {
                options.TranslateFPModel = g3_translateFP_Model_checkbox.Checked;
            }
            if (id == g3_translateFileProperties_CustomID)
            {
                options.TranslateFPCustom = g3_translateFP_Custom_checkbox.Checked;
            }
            if (id == g3_translateFileProperties_ConfigID)
            {
                options.TranslateFPConfig = g3_translateFP_Config_checkbox.Checked;
            }
            // Custom and Config only apply under Model. For example, with Model off both are
            // greyed even when unlocked. With Model on and LockTranslateFPConfig true, Config
            // stays greyed while an unlocked Custom becomes enabled. Their Checked states and
            // options are left unchanged.
            if (!options.TranslateFPModel)
            {
                PropertyManagerPageControl pageControl;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Custom_checkbox;
                pageControl.Enabled = false;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Config_checkbox;
                pageControl.Enabled = false;
            }
            else
            {
                PropertyManagerPageControl pageControl;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Custom_checkbox;
                pageControl.Enabled = !options.LockTranslateFPCustom;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Config_checkbox;
                pageControl.Enabled = !options.LockTranslateFPConfig;
            }


        }

        /// <summary>
        /// Acts only on Okay. Every other reason, including Cancel and Escape, skips writesettings.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnClose(int reason)
        {
            switch (reason)
            {
                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Apply:
                    break;

                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel:
                    break;

                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Closed:
                    break;

                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay:
                    // Settings are written first, so they are stored even when the ODBC test below
                    // fails.
                    mQuaviRen.getoptions.writesettings();
                    // The message is shown once per set flag, and the flag is cleared so a later
                    // Okay does not repeat it.
                    if (bDatabaseTypeChanged)
                    {
                        mQuaviRen.SwApp.SendMsgToUser(Resources.PMPOptions_ChangeDatabaseType);
                        bDatabaseTypeChanged = false;
                    }
                    // Exact, case-sensitive comparison: only the type string "ODBC" triggers the
                    // connection test.
                    if (mQuaviRen.getoptions.sDatabaseType == "ODBC")
                    {
                        string dataSource = "";
                        // Builds a DSN connection string. For example, with sDSN "Parts" and no
                        // user name it is "DSN=Parts". With user "u" and password "p" it becomes
                        // "DSN=Parts;UID=u;PWD=p".
                        string connectionString = "DSN=" + mQuaviRen.getoptions.sDSN;
                        if (!string.IsNullOrEmpty(mQuaviRen.getoptions.sUserName))
                        {
                            connectionString = connectionString + ";UID=" + mQuaviRen.getoptions.sUserName + ";PWD=" + mQuaviRen.getoptions.sPassword;
                        }
                        // Opening the connection is the test of whether the stored DSN settings
                        // work.
                        OdbcConnection connection = new OdbcConnection(connectionString);
                        try
                        {
                            // DataSource is read only after a successful Open; any failure in Open
                            // or in this read goes to the catch.
                            connection.Open();
                            dataSource = connection.DataSource;
                        }
                        catch
                        {
                            // On failure the user sees the DSN name and is taken through the setup
                            // wizard again, after the page has already closed.
                            MessageBox.Show("ODBC: " + Resources.MyODBC_SelectSQL_Error1 + " " + mQuaviRen.getoptions.sDSN, "ODBC", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            connection.Close();
                            formSetupWizard wizard = new formSetupWizard(mQuaviRen);
                            wizard.ShowDialog();
                            if (mQuaviRen.UserAddin.moTaskPaneView == null && mQuaviRen.ODBC.bDBDataLoaded) mQuaviRen.UserAddin.AddTaskPaneView();
                            // Leaves the switch here; the outer break below is reached only after
                            // a successful open.
                            break;
                        }
                    }
                    break;

                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_ParentClosed:
                    break;

                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_UnknownReason:
                    break;

                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_UserEscape:
                    break;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnComboboxEditChanged(int id, string text)
        {
        }

        /// <summary>
        /// The page has one combobox, so id is not checked. The selected entry's text, read through
        /// the combobox indexer at CurrentSelection, becomes the local main layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnComboboxSelectionChanged(int id, int item)
        {
            cOptions options = mQuaviRen.getoptions;
            options.sLocalMainLayer = g2_mainlayer_combobox[g2_mainlayer_combobox.CurrentSelection];
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnGroupCheck(int id, bool status)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnGroupExpand(int id, bool status)
        {
        }

        /// <summary>
        /// Opens a language-specific compiled help file. Only the exact UI culture "de-DE" selects
        /// German; any other culture, including "de-AT", falls back to English. It returns true in
        /// every case, including after an error.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool OnHelp()
        {
            try
            {
                string helpFile;
                string language = "";

                // Compares the full culture name, not just the language part.
                if (Thread.CurrentThread.CurrentUICulture.Name == "de-DE")
                {
                    language = "de";
                }
                else
                {
                    language = "en";
                }

                // The help file is looked up in a help folder next to the add-in assembly, for
                // example help\QuaviRen.en.chm.
                helpFile = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), @"help\QuaviRen." + language + ".chm");

                // A missing file is reported with its full path, which shows where the help was
                // expected.
                if (File.Exists(helpFile))
                {
                    // Process.Start hands the .chm path to the Windows shell, which opens it with
                    // the program registered for that file type.
                    System.Diagnostics.Process.Start(helpFile);
                }
                else
                {
                    mQuaviRen.SwApp.SendMsgToUser(Resources.Help_Error1 + helpFile);
                }
            }
            catch (Exception e)
            {
                // Any exception, such as from path building or from starting the viewer, is shown
                // as a message rather than passed back to SolidWorks.
                mQuaviRen.SwApp.SendMsgToUser(e.Message);
            }
            // The result is true whether or not the help file opened.
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnListboxSelectionChanged(int id, int item)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool OnNextPage()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnNumberboxChanged(int id, double val)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnOptionCheck(int id)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool OnPreview()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool OnPreviousPage()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnSelectionboxCalloutCreated(int id)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnSelectionboxCalloutDestroyed(int id)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnSelectionboxFocusChanged(int id)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnSelectionboxListChanged(int id, int item)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnSliderPositionChanged(int id, double value)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool OnSubmitSelection(int id, object selection, int seltype)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool OnTabClicked(int id)
        {
            return true;
        }

        /// <summary>
        /// Fires on every edit of a textbox. The typed text is stored as is, with no path or format
        /// checking.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnTextboxChanged(int id, string text)
        {
            // Export path box: the text goes straight into sExportpath.
            if (id == g3_exportpath_textboxID)
            {
                mQuaviRen.getoptions.sExportpath = g3_exportpath_textboxc.Text;
            }
            // Missing-translations box: the text becomes the file-name format option.
            if (id == g3_showmissingtranslations_textboxID)
            {
                mQuaviRen.getoptions.sShowMissingTranslations_FileNameFormat = g3_showmissingtranslations_textbox.Text;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void OnWhatsNew()
        {
        }

        /// <summary>
        /// Returns true and sets no control; Show, not this method, loads the values into the
        /// controls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool InitPage()
        {
            return true;
        }

        /// <summary>
        /// Must run after a successful constructor. It reloads the stored settings, copies them
        /// into the controls, applies the enabled rules and then opens the page. Each call repeats
        /// the whole sync, so reopening the page shows the settings as reloaded.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Show()
        {
            // readsettings runs before any control is filled, so the controls show the values it
            // loads.
            mQuaviRen.getoptions.readsettings();
            // The embedded control takes a 64-bit handle, so the IntPtr is widened with ToInt64.
            // The height is then set to 100.
            bool handleSet = g1_formatSettings.SetWindowHandlex64(exportSettings.Handle.ToInt64());
            g1_formatSettings.Height = 100;

            // The add-in fills the combobox and is given the current main layer.
            if (g2_mainlayer_combobox != null)
            {
                mQuaviRen.UserAddin.FillLocalMainLayerCombobox(g2_mainlayer_combobox, mQuaviRen.getoptions.sLocalMainLayer);
            }

            // The checkbox state comes from the stored option, but the layer-link check below can
            // override it.
            if (g2_converttoblock_checkbox != null) g2_converttoblock_checkbox.Checked = mQuaviRen.getoptions.bConvertToBlock;
            PropertyManagerPageControl control = (PropertyManagerPageControl)g2_converttoblock_checkbox;
            // With no layer links, convert-to-block is disabled, unchecked, set false and saved at
            // once. This save happens in Show, so it persists even if the user later cancels the
            // page.
            if (mQuaviRen.ODBC.ArrLNG_LayerLink.Count > 0)
            {
                control.Enabled = true;
            }
            else
            {
                control.Enabled = false;
                g2_converttoblock_checkbox.Checked = false;
                mQuaviRen.getoptions.bConvertToBlock = false;
                mQuaviRen.getoptions.writesettings();
            }

            if (g3_allowFont_checkbox != null) g3_allowFont_checkbox.Checked = mQuaviRen.getoptions.AllowFont;

            if (g3_translateRows_checkbox != null) g3_translateRows_checkbox.Checked = mQuaviRen.getoptions.TranslateRows;

            if (g3_showmissingtranslations_checkbox != null) g3_showmissingtranslations_checkbox.Checked = mQuaviRen.getoptions.bShowMissingTranslations;

            if (g3_exportmissingtranslations_checkbox != null) g3_exportmissingtranslations_checkbox.Checked = mQuaviRen.getoptions.bExportMissingTranslations;

            if (g3_showmissingtranslations_textbox != null) g3_showmissingtranslations_textbox.Text = mQuaviRen.getoptions.sShowMissingTranslations_FileNameFormat;

            if (g3_exportpath_textboxc != null) g3_exportpath_textboxc.Text = mQuaviRen.getoptions.sExportpath;

            // These four checkbox assignments have no null guards, unlike the ones above.
            g3_translateFP_Custom_checkbox.Checked = mQuaviRen.getoptions.TranslateFPCustom;
            g3_translateFP_Drawing_checkbox.Checked = mQuaviRen.getoptions.TranslateFPDrawing;
            g3_translateFP_Model_checkbox.Checked = mQuaviRen.getoptions.TranslateFPModel;
            g3_translateFP_Config_checkbox.Checked = mQuaviRen.getoptions.TranslateFPConfig;

            // Each lock flag first decides its own checkbox's enabled state. The Model rule below
            // then replaces this for Custom and Config, while Drawing and Model keep the
            // lock-based state.
            control = (PropertyManagerPageControl)g3_translateFP_Custom_checkbox;
            control.Enabled = !mQuaviRen.getoptions.LockTranslateFPCustom;
            control = (PropertyManagerPageControl)g3_translateFP_Drawing_checkbox;
            control.Enabled = !mQuaviRen.getoptions.LockTranslateFPDrawing;
            control = (PropertyManagerPageControl)g3_translateFP_Model_checkbox;
            control.Enabled = !mQuaviRen.getoptions.LockTranslateFPModel;
            control = (PropertyManagerPageControl)g3_translateFP_Config_checkbox;
            control.Enabled = !mQuaviRen.getoptions.LockTranslateFPConfig;

            // Same rule as in OnCheckboxCheck: with Model off, Custom and Config are greyed; with
            // Model on, each follows its own lock. The two copies must stay in step.
            if (!mQuaviRen.getoptions.TranslateFPModel)
            {
                PropertyManagerPageControl pageControl;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Custom_checkbox;
                pageControl.Enabled = false;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Config_checkbox;
                pageControl.Enabled = false;
            }
            else
            {
                PropertyManagerPageControl pageControl;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Custom_checkbox;
                pageControl.Enabled = !mQuaviRen.getoptions.LockTranslateFPCustom;

                pageControl = (PropertyManagerPageControl)g3_translateFP_Config_checkbox;
                pageControl.Enabled = !mQuaviRen.getoptions.LockTranslateFPConfig;
            }

            // The page becomes visible only after every control has been filled.
            page.Show2(0);
            // The current feature manager width is recorded in iInitialPageWidth before it is
            // widened to 500 for the page.
            iInitialPageWidth = mQuaviRen.SwModel.GetFeatureManagerWidth();
            mQuaviRen.SwModel.SetFeatureManagerWidth(500);

        }
    }
}
