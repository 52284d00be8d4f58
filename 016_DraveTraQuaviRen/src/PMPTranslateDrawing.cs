/*
 * Builds and drives a SolidWorks PropertyManager page that gathers translation settings for the
 * active drawing and then runs the translation. The constructor loads saved checkbox and language
 * values from a document attribute into fields, then builds the page: AddControls creates the
 * tabs, groups and controls, and InitialiseFormcontrols fills and presets them from the kernel's
 * database lists and option object. While the page is open, the handler callbacks keep the fields,
 * the attribute and the option object in step with the controls. When the page is confirmed,
 * OnClose copies the controls into the fields and AfterClose calls Translate. Translate packs the
 * fields into a settings object, runs the kernel translator and writes the choices back to the
 * attribute. The public Translate overload runs the same path from bit flags without showing the
 * page.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;
using System.Collections;
using System.Threading;
using System.Diagnostics;
using System.IO;

using SolidWorks.Interop;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;
using SolidWorksTools;
using SolidWorksTools.File;

using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;

using Attribute = SolidWorks.Interop.sldworks.Attribute;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// SolidWorks reaches this handler through COM, so the class must stay COM-visible; its methods
    /// are the callbacks the PropertyManager page fires as the user works with it.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PMPTranslateDrawing : IPropertyManagerPage2Handler3
    {
        #region Class Variables

        // Form-------------------------------------------
        IPropertyManagerPage2 m_pmPage = default(IPropertyManagerPage2);

        /// <summary>
        /// Kernel object shared by every method here: it supplies the application (SwApp),
        /// attribute reads and writes, the option object (getoptions), the database lists (ODBC)
        /// and the BOM table search.
        /// </summary>
        DraveTra.QuaviRen.Kernel.cQuaviRen cQuaviRen = null;

        // Groups-----------------------------------------------
        IPropertyManagerPageGroup m_pGroup_General = default(IPropertyManagerPageGroup);
        /// <summary>
        /// Tab 0 holds the language, element and element-type groups; tab 1 holds only the BOM
        /// table group.
        /// </summary>
        IPropertyManagerPageGroup m_pGroup_Items = default(IPropertyManagerPageGroup);
        IPropertyManagerPageTab m_pTab0 = default(IPropertyManagerPageTab);
        IPropertyManagerPageTab m_pTab1 = default(IPropertyManagerPageTab);
        IPropertyManagerPageGroup m_pGroup_ItemTypes = default(IPropertyManagerPageGroup);
        IPropertyManagerPageGroup m_pGroup_BomTables = default(IPropertyManagerPageGroup);

        // Lables-----------------------------------------------
        IPropertyManagerPageLabel m_pLabel1 = default(IPropertyManagerPageLabel);
        IPropertyManagerPageLabel m_pLabel2 = default(IPropertyManagerPageLabel);
        IPropertyManagerPageLabel m_pLabel3 = default(IPropertyManagerPageLabel);
        IPropertyManagerPageLabel m_pLabel_SelectTable = default(IPropertyManagerPageLabel);
        IPropertyManagerPageLabel m_pLabel_SelectColumns = default(IPropertyManagerPageLabel);
        IPropertyManagerPageLabel m_pLabel_MarkedTables = default(IPropertyManagerPageLabel);

        // CheckboxOptions--------------------------------------
        IPropertyManagerPageCheckbox m_pCheck_Annotation = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_SheetFormat = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_Blocks = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_BlockAttributes = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_Tables = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_Dimensions = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_SurfaceSymbols = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_FileProperties = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_ASW_Layer = default(IPropertyManagerPageCheckbox);
        IPropertyManagerPageCheckbox m_pCheck_SourceLanguage = default(IPropertyManagerPageCheckbox);

        // Comboboxen--------------------------------------------
        IPropertyManagerPageCombobox m_pCombo_SourceLanguage = default(IPropertyManagerPageCombobox);
        IPropertyManagerPageCombobox m_pCombo_TargetLanguage = default(IPropertyManagerPageCombobox);
        IPropertyManagerPageCombobox m_pCombo_ASW_Layer = default(IPropertyManagerPageCombobox);
        IPropertyManagerPageCombobox m_pControl_ComboBomTables = default(IPropertyManagerPageCombobox);

        // Listboxen----------------------------------------------
        IPropertyManagerPageListbox m_pListbox_BomTables = default(IPropertyManagerPageListbox);
        IPropertyManagerPageListbox m_pControl_ListboxMarkedTables = default(IPropertyManagerPageListbox);

        // Radiobuttons-------------------------------------------
        IPropertyManagerPageOption m_pCheckboxControl_TranslateAllElements = default(IPropertyManagerPageOption);
        IPropertyManagerPageOption m_pCheckboxControl_TranslateSelected = default(IPropertyManagerPageOption);
        IPropertyManagerPageOption m_pCheckboxControl_TranslateAllSheets = default(IPropertyManagerPageOption);
        IPropertyManagerPageOption m_pCheckboxControl_TranslateActiveSheets = default(IPropertyManagerPageOption);
        IPropertyManagerPageOption m_pCheckboxControl_TranslateCopiedSheets = default(IPropertyManagerPageOption);

        // Selectionbox--------------------------------------------
        IPropertyManagerPageSelectionbox m_pSelboxControl_SelectedElements = default(IPropertyManagerPageSelectionbox);

        // Buttons-------------------------------------------------
        IPropertyManagerPageButton m_pButtonControl_BomTables_AddToTranslation = default(IPropertyManagerPageButton);

        // --------------------------------------------------------

        // Attribute
        Attribute m_attributeInstance = null;

        /// <summary>
        /// Not read here; it is passed on unchanged to the Translate worker object.
        /// </summary>
        TranslateItemList m_translateItemList = null;

        // Settings
        string m_attrSourceLanguage = "";
        /// <summary>
        /// The source language is filled from the combo only if the source-language checkbox is on
        /// when the page closes; otherwise it is set to an empty string. The target language is
        /// always read from its combo at that point.
        /// </summary>
        string m_attrTargetLanguage = "";
        /// <summary>
        /// Name of the layer chosen in the layer combo; it stays empty unless layer mode is on when
        /// the page closes.
        /// </summary>
        string m_attrCurrentLayer = "";

        /// <summary>
        /// Set in InitialiseFormcontrols from the database. Each entry is an object[] whose element
        /// 0 is compared with a target-language name and whose element 1 is a layer name. The field
        /// is null until then, so the target-language handler depends on page initialisation having
        /// finished.
        /// </summary>
        ArrayList m_arrLayerLinks;
        /// <summary>
        /// Each entry is an object[2] of {BOM table name, ArrayList of chosen column titles}, added
        /// by the button handler and handed to the settings object in Translate.
        /// </summary>
        ArrayList m_arrMarkedTables = new ArrayList();
        /// <summary>
        /// Scratch list reused on every button press; its contents are copied into a new ArrayList
        /// before being stored, so clearing it later does not alter tables that were already
        /// marked.
        /// </summary>
        ArrayList m_arrMarkedColumns = new ArrayList();

        /// <summary>
        /// Written by OnClose and read by AfterClose; SolidWorks calls OnClose before AfterClose,
        /// so the reason is already set when the translation decision is made.
        /// </summary>
        swPropertyManagerPageCloseReasons_e m_PageCloseReason = swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_UnknownReason;

        #endregion

        #region Checkbox states

        /// <summary>
        /// Defaults for the element-type and mode flags. Several are overwritten in the constructor
        /// from the attribute and again from the controls when the page closes with OK.
        /// </summary>
        private bool m_bCheckbox_TranslateAnnotations = true;
        private bool m_bCheckbox_TranslateViews = true;
        private bool m_bCheckbox_TranslateSheets = true;
        /// <summary>
        /// Set only by the bit-flag Translate overload (bit 1). It decides which attribute
        /// parameter the target language is saved under after a translation.
        /// </summary>
        private bool m_newTargetLanguage = false;
        private bool m_bCheckbox_UseSourceLanguage = false;
        private bool m_bCheckbox_TranslateBlocks = true;
        private bool m_bCheckbox_TranslateOnlyLayer = false;
        private bool m_bCheckbox_TranslateAllSheets = true;
        private bool m_bCheckbox_TranslateActiveSheets = false;
        private bool m_bCheckbox_TranslateCopiedSheets = false;
        private bool m_bCheckbox_TranslateTables = false;
        private bool m_bCheckbox_TranslateDimensions = false;
        private bool m_bCheckbox_TranslateSurfaceSymbols = false;
        private bool m_bCheckbox_TranslateBlockAttributes = false;
        private bool m_bCheckbox_TranslateFileProperties = false;

        #endregion

        #region Class Constants

        // Groups IDs
        public const int
            GroupElementTypesID = 10,
            GroupElementsID = 6,
            GroupLanguageID = 0;

        // Label IDs
        public const int
            Label1ID = 1,
            Label2ID = 4;

        // CheckBox Ids
        public const int
            AnnotationID = 11,
            SheetFormatID = 12,
            BlockDefinitionID = 13,
            BlockAttributesID = 33,
            FileProperties_ID = 34,
            SourceLanguageFixedID = 3,
            SourceLanguageID = 2,
            TargetLanguageID = 5,
            LayerID = 14;

        // Combobox Ids
        public const int
            LayerComboID = 16;

        // Radiobutton Ids
        public const int
            OptionAllElementsID = 7,
            OptionSelectedElementsID = 8;

        // Selectionbox Ids
        public const int
            SelectedElementsID = 9;

        #endregion

        /// <summary>
        /// Stores the kernel, attribute and item list, loads saved settings, runs the layer check
        /// and builds the page. The page is not shown here; the caller must call Show afterwards.
        /// </summary>
        public PMPTranslateDrawing(
                                    cQuaviRen quaviRen,
                                    ref Attribute attributeinstance,
                                    TranslateItemList translateitemlist,
                                    DraveTra.QuaviRen.Kernel.cQuaviRen.VisibilityMode mode
                                    )
        {
            cQuaviRen = quaviRen;

            m_translateItemList = translateitemlist;

            m_attributeInstance = attributeinstance;


            // Each call fills the field passed by ref from the named attribute parameter.
            // Translate and OnCheckboxCheck write under these same resource names, so a field's
            // pairing with its parameter name has to match across all three places or saved values
            // come back into the wrong option.
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrTargetlanguage, ref m_attrSourceLanguage);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrTargetlanguageFixed, ref m_attrTargetLanguage);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBBlock, ref m_bCheckbox_TranslateAnnotations);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxBlockAttributes, ref m_bCheckbox_TranslateSheets);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBLayers, ref m_bCheckbox_TranslateBlocks);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxConvertToBlock_AsSheet, ref m_bCheckbox_TranslateBlockAttributes);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxTables, ref m_bCheckbox_TranslateTables);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxDimensions, ref m_bCheckbox_TranslateDimensions);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrCheckboxSurfaceSymbols, ref m_bCheckbox_TranslateSurfaceSymbols);
            quaviRen.GetAttrParameterValue(attributeinstance, Resources.PMPTranslateDrawing_AttrFileProperties, ref m_bCheckbox_TranslateFileProperties);

            int nadditionallayers;
            // Runs the kernel layer check in user-interface mode before any control exists.
            quaviRen.CheckLayer(cQuaviRen.VisibilityMode.USERINTERFACE, out nadditionallayers);

            // Must come last: AddControls and InitialiseFormcontrols read the fields loaded above.
            CreatePropertyManagerPage();
        }

        #region Methods

        /// <summary>
        /// Creates every tab, group and control. The numeric IDs passed to AddControl are the same
        /// ones the callbacks switch on, so changing an ID here means changing the matching case in
        /// OnCheckboxCheck, OnOptionCheck, OnComboboxSelectionChanged or OnButtonPress. Controls
        /// appear in each group in the order they are added.
        /// </summary>
        protected void AddControls()
        {
            // Scratch values reassigned before every AddControl call; each control's type,
            // alignment and flags are set just above its own call.
            short controlType = -1;
            short leftAlign = -1;
            int options = -1;
            PropertyManagerPageControl pageControl;

            // Tabs~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
            SolidWorksTools.File.BitmapHandler bmpHandler = new SolidWorksTools.File.BitmapHandler();


            // Tabs 98 and 99 get their icon from a bitmap embedded in the add-in's assembly;
            // BitmapHandler writes it out to a file because AddTab takes a file name.
            m_pTab0 = m_pmPage.AddTab(
                 98,
                 DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_TabGeneral,
                 bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.QuaviRen.bmp",
                 Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                 (int)DraveTra.QuaviRen.PMPTranslateDrawing.GroupLanguageID);

            m_pTab1 = m_pmPage.AddTab(
                99,
                 DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_TabBom,
                 bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.QuaviRen.bmp",
                 Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                 (int)DraveTra.QuaviRen.PMPTranslateDrawing.GroupLanguageID);

            #region Originalspracheneinstellungen

            // Group box flags are additive bit values: visible plus expanded, so each group opens
            // expanded.
            options = (int)swGroupBoxOptions_e.swGroupBoxOptions_Visible + (int)swGroupBoxOptions_e.swGroupBoxOptions_Expanded;

            m_pGroup_General = (IPropertyManagerPageGroup)m_pTab0.AddGroupBox(
                (int)DraveTra.QuaviRen.PMPTranslateDrawing.GroupLanguageID,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_GrpLng,
                options);

            // Add an Label and 
            // set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            // Static caption at the top of the language group.
            m_pLabel1 = (IPropertyManagerPageLabel)m_pGroup_General.AddControl(
                Label1ID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_Label1,
                leftAlign,
                options,
                "");

            // Add a checkbox for the source language
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            // ID 20 is handled in OnCheckboxCheck, where it turns the source-language combo on or
            // off.
            m_pCheck_SourceLanguage = (IPropertyManagerPageCheckbox)m_pGroup_General.AddControl(
                20,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_UseSourceLanguage,
                leftAlign,
                options,
                "");

            // Add a combobox for the source language
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Combobox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCombo_SourceLanguage = (IPropertyManagerPageCombobox)m_pGroup_General.AddControl(
                SourceLanguageID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SourceLng,
                leftAlign,
                options,
                "");

            // The source-language combo starts disabled and is enabled only while the ID 20
            // checkbox is checked.
            pageControl = (PropertyManagerPageControl)m_pCombo_SourceLanguage;
            pageControl.Enabled = false;

            // The layer checkbox and layer combo exist only when layer logic is on. Otherwise both
            // fields stay null, which is why later code checks m_pCheck_ASW_Layer for null before
            // using it.
            if (cQuaviRen.UseLayerLogic)
            {
                // Add a checkbox for the layer mode
                // and set its properties
                controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
                leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
                options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

                m_pCheck_ASW_Layer = (IPropertyManagerPageCheckbox)m_pGroup_General.AddControl(
                    LayerID,
                    controlType,
                    DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptOnlyLayer,
                    leftAlign,
                    options,
                    "");

                // Layer mode starts checked; InitialiseFormcontrols may change this afterwards.
                m_pCheck_ASW_Layer.Checked = true;

                // Add a combobox for the layers
                // and set its properties
                controlType = (short)swPropertyManagerPageControlType_e.swControlType_Combobox;
                leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
                // The layer combo is added visible but not enabled; the LayerID checkbox handler
                // enables it.
                options = (int)swAddControlOptions_e.swControlOptions_Visible;

                m_pCombo_ASW_Layer = (IPropertyManagerPageCombobox)m_pGroup_General.AddControl(
                    LayerComboID,
                    controlType,
                    DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptLayer,
                    leftAlign,
                    options,
                    "");
            }

            // Add an Label and 
            // set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pLabel2 = (IPropertyManagerPageLabel)m_pGroup_General.AddControl(
                Label2ID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_Label2,
                leftAlign,
                options,
                "");

            // Add a combobox for the target language
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Combobox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCombo_TargetLanguage = (IPropertyManagerPageCombobox)m_pGroup_General.AddControl(
                TargetLanguageID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMP_TranslateDrawing_TargetLng,
                leftAlign,
                options,
                "");

            // Add an Label and 
            // set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Label;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            // Options are Enabled without the Visible flag.
            options = (int)swAddControlOptions_e.swControlOptions_Enabled;

            m_pLabel3 = (IPropertyManagerPageLabel)m_pGroup_General.AddControl(
                17,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_Label3,
                leftAlign,
                options,
                "");
            #endregion

            #region Translate options

            options = (int)swGroupBoxOptions_e.swGroupBoxOptions_Visible + (int)swGroupBoxOptions_e.swGroupBoxOptions_Expanded;

            // Group holding the all/selected choice and the selection box.
            m_pGroup_Items = (IPropertyManagerPageGroup)m_pTab0.AddGroupBox(
                (int)DraveTra.QuaviRen.
            PMPTranslateDrawing.GroupElementsID,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_GrpElements,
                options);

            // Add an radiobutton          
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);


            // Option 7 means translate all elements; option 8 (below) means translate only the
            // items in the selection box.
            m_pCheckboxControl_TranslateAllElements = (IPropertyManagerPageOption)m_pGroup_Items.AddControl(
                OptionAllElementsID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptAll,
                leftAlign,
                options,
                "");


            m_pCheckboxControl_TranslateAllElements.Checked = true;
            // FirstInGroup starts a new radio group, so the following option joins it and the two
            // are exclusive.
            m_pCheckboxControl_TranslateAllElements.Style = (int)swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup;

            // Add an radiobutton                                                            
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);


            m_pCheckboxControl_TranslateSelected = (IPropertyManagerPageOption)m_pGroup_Items.AddControl(
                OptionSelectedElementsID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptSel,
                leftAlign,
                options,
                "");

            // Add a selectionbox for selected elements
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Selectionbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);


            // The selection box that lists items to translate when option 8 is chosen.
            m_pSelboxControl_SelectedElements = (IPropertyManagerPageSelectionbox)m_pGroup_Items
     .AddControl((int)DraveTra.QuaviRen.PMPTranslateDrawing.SelectedElementsID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_Elements,
                leftAlign,
                options,
                "");


            // Skipped if the selection box could not be created.
            if (m_pSelboxControl_SelectedElements != null)
            {
                /*
                * Selectionbox control.
                * Set the filters so only notes, sketch block instances,
                * dimensions, BOMs, annotation tables and surface finish
                * symbols are active in the selection box on this page.
                * Set its properties
                */
                int[] filterTypes = {
                                  (int)swSelectType_e.swSelNOTES,
                                  (int)swSelectType_e.swSelSUBSKETCHINST,
                                  (int)swSelectType_e.swSelDIMENSIONS,
                                  (int)swSelectType_e.swSelBOMS,
                                  (int)swSelectType_e.swSelANNOTATIONTABLES,
                                  (int)swSelectType_e.swSelSFSYMBOLS
                              };

                // Mark 1 tags what the user picks into this box; the box stays disabled until
                // option 8 is picked in OnOptionCheck.
                m_pSelboxControl_SelectedElements.SetSelectionFilters(filterTypes);
                m_pSelboxControl_SelectedElements.Height = 100;
                m_pSelboxControl_SelectedElements.Mark = 1;
                pageControl = (PropertyManagerPageControl)m_pSelboxControl_SelectedElements;
                pageControl.Enabled = false;
            }

            #endregion

            #region Element types

            // Add a group box for types of items to translate
            options = (int)swGroupBoxOptions_e.swGroupBoxOptions_Visible + (int)swGroupBoxOptions_e.swGroupBoxOptions_Expanded;

            // Group of checkboxes for which kinds of drawing items to translate, followed by the
            // sheet radio buttons.
            m_pGroup_ItemTypes = (IPropertyManagerPageGroup)m_pTab0.AddGroupBox(
                  (int)DraveTra.QuaviRen.
            PMPTranslateDrawing.GroupElementTypesID,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_TranslateIn,
                options);

            // Add a checkbox for annotations
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            // Each type checkbox gets the same embedded picture for both of its states, extracted
            // from the add-in assembly.
            m_pCheck_Annotation = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                (int)DraveTra.QuaviRen.
            PMPTranslateDrawing.AnnotationID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetAnno,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_Annotation).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.ausblenden_aus.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.ausblenden_aus.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));
            // Checked here by default; InitialiseFormcontrols replaces this from the option object
            // or the saved attribute value.
            m_pCheck_Annotation.Checked = true;

            // Add a checkbox for the sheet format
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheck_SheetFormat = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                (int)DraveTra.QuaviRen.PMPTranslateDrawing.SheetFormatID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetSheetFormat,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_SheetFormat).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.image.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.image.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));
            m_pCheck_SheetFormat.Checked = true;


            // Add a checkbox for block definitions
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheck_Blocks = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                BlockDefinitionID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetBlockDef,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_Blocks).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.bloecke_ausbl.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.bloecke_ausbl.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));

            // Add a checkbox for block attributes
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            // Double indent places block attributes under block definitions; OnCheckboxCheck keeps
            // the pair consistent (attributes on forces blocks on, blocks off clears attributes).
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_DoubleIndent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheck_BlockAttributes = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                BlockAttributesID,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetBlockAttr,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_BlockAttributes).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.ThisDocumentProperties.png", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.ThisDocumentProperties.png", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));

            // Add a checkbox for tables and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            // ID 27 is the tables case in OnCheckboxCheck; 28 and 29 below are dimensions and
            // surface symbols.
            m_pCheck_Tables = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                27,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetTables,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_Tables).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.tabellen.png", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.tabellen.png", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheck_Dimensions = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                28,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetDimensions,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_Dimensions).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.bemassung.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.bemassung.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheck_SurfaceSymbols = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                29,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetSurfaceSymbols,
                leftAlign,
                options,
                "");
            ((PropertyManagerPageControl)m_pCheck_SurfaceSymbols).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.oberfl.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.oberfl.bmp", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Checkbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);


            // FileProperties_ID (34) is handled in OnCheckboxCheck like the other type checkboxes.
            m_pCheck_FileProperties = (IPropertyManagerPageCheckbox)m_pGroup_ItemTypes.AddControl(
                           (int)DraveTra.QuaviRen.
            PMPTranslateDrawing.FileProperties_ID,
                           controlType,
                           DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_SetFileProperties,
                           leftAlign,
                           options,
                           "");
            ((PropertyManagerPageControl)m_pCheck_FileProperties).SetPictureLabelByName(
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.ThisDocumentProperties.png", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())),
                bmpHandler.CreateFileFromResourceBitmap("DraveTra.QuaviRen.ThisDocumentProperties.png", Assembly.GetAssembly(cQuaviRen.UserAddin.GetType())));

            // Add the radiobuttons for the sheets
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            // Sheet scope radios: 18 all sheets, 19 active sheet, 21 copied sheets. Which one
            // starts checked is decided in InitialiseFormcontrols from the saved sheet mode.
            m_pCheckboxControl_TranslateAllSheets = (IPropertyManagerPageOption)m_pGroup_ItemTypes.AddControl(
                18,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptAllSheets,
                leftAlign,
                options,
                "");
            // Starts the sheet radio group, so 18, 19 and 21 are exclusive and separate from
            // options 7 and 8.
            m_pCheckboxControl_TranslateAllSheets.Style = (int)swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup;

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheckboxControl_TranslateActiveSheets = (IPropertyManagerPageOption)m_pGroup_ItemTypes.AddControl(
                19,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptActiveSheet,
                leftAlign,
                options,
                "");

            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pCheckboxControl_TranslateCopiedSheets = (IPropertyManagerPageOption)m_pGroup_ItemTypes.AddControl(
                21,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_OptCopiedSheet,
                leftAlign,
                options,
                "");
            #endregion

            #region BomTables
            // Add a groupbox for the BOM tables
            options = (int)swGroupBoxOptions_e.swGroupBoxOptions_Visible + (int)swGroupBoxOptions_e.swGroupBoxOptions_Expanded;

            // BOM group (ID 22) on the second tab: pick a table, pick its columns, add the pair to
            // the marked list.
            m_pGroup_BomTables = (IPropertyManagerPageGroup)m_pTab1.AddGroupBox(
                        22,
                        DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_GrpBomTables,
                      options);


            m_pLabel_SelectTable = (IPropertyManagerPageLabel)m_pGroup_BomTables.AddControl(
                25,
                (short)swPropertyManagerPageControlType_e.swControlType_Label,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_LabelSelectTable,
                (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge,
                (int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled,
                "");

            // Add a combobox for BomTables 
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Combobox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            m_pControl_ComboBomTables = (IPropertyManagerPageCombobox)m_pGroup_BomTables.AddControl(
                23,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_BomTables_SelectTable,
                leftAlign,
                options,
                "");

            // Seeds the table combo with an empty-string item; the null-conditional skips this if
            // the control was not created. InitialiseFormcontrols appends the table names after
            // it.
            m_pControl_ComboBomTables?.AddItems("");

            m_pLabel_SelectColumns = (IPropertyManagerPageLabel)m_pGroup_BomTables.AddControl(
                26,
                (short)swPropertyManagerPageControlType_e.swControlType_Label,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_LabelSelectColumns,
                (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge,
                (int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled,
                "");

            // Add a listbox for the columns of the BOM table
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Listbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);


            // Column list (ID 24), filled with the chosen table's column titles by the ID 23 combo
            // handler.
            m_pListbox_BomTables = (IPropertyManagerPageListbox)m_pGroup_BomTables.AddControl(
                24,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_BomTables_SelectColumns,
                leftAlign,
                options,
                "");

            if (m_pListbox_BomTables != null)
            {
                m_pListbox_BomTables.Height = 100;
                // NoIntegralHeight keeps the 100-unit height as set instead of shrinking it to
                // whole rows.
                m_pListbox_BomTables.Style = (int)swPropMgrPageListBoxStyle_e.swPropMgrPageListBoxStyle_NoIntegralHeight;

                pageControl = (PropertyManagerPageControl)m_pListbox_BomTables;
                pageControl.Width = 200;
                pageControl.Tip = DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_BomTables_SelectColumns;
            }

            // Button ID 30 is the only ID OnButtonPress reacts to.
            m_pButtonControl_BomTables_AddToTranslation = (IPropertyManagerPageButton)m_pGroup_BomTables.AddControl(
                30,
                (short)swPropertyManagerPageControlType_e.swControlType_Button,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_BomTables_AddToTranslation,
                (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent,
                (int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled,
                "");
            m_pLabel_MarkedTables = (IPropertyManagerPageLabel)m_pGroup_BomTables.AddControl(
                31,
                (short)swPropertyManagerPageControlType_e.swControlType_Label,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_LabelMarkedTables,
                (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge,
                (int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled,
                "");

            // Add a listbox for marked Tables 
            // and set its properties
            controlType = (short)swPropertyManagerPageControlType_e.swControlType_Listbox;
            leftAlign = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            options = ((int)swAddControlOptions_e.swControlOptions_Visible + (int)swAddControlOptions_e.swControlOptions_Enabled);

            // Shows the names of tables already added; their column lists live in
            // m_arrMarkedTables.
            m_pControl_ListboxMarkedTables = (IPropertyManagerPageListbox)m_pGroup_BomTables.AddControl(
                32,
                controlType,
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_LabelMarkedTables,
                leftAlign,
                options,
                "");

            if (m_pControl_ListboxMarkedTables != null)
            {
                m_pControl_ListboxMarkedTables.Height = 100;
                m_pControl_ListboxMarkedTables.Style = (int)swPropMgrPageListBoxStyle_e.swPropMgrPageListBoxStyle_NoIntegralHeight;

                pageControl = (PropertyManagerPageControl)m_pControl_ListboxMarkedTables;
                pageControl.Width = 200;
            }

            #endregion
        }

        /// <summary>
        /// Runs the translation only when the page was closed with OK. By then OnClose has stored
        /// the reason and copied the controls into fields, so Translate works without touching the
        /// controls.
        /// </summary>
        public void AfterClose()
        {
            int indent = Debug.IndentSize;
            if (m_PageCloseReason == swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay)
            {
                System.Collections.ArrayList arrFailedTranslations = null;
                // The list of failed items comes out of the Translate worker and is passed to the
                // kernel for display.
                Translate(out arrFailedTranslations);
                cQuaviRen.ShowFailedTranslations(arrFailedTranslations);
            }
        }

        /// <summary>
        /// Creates the page with OK and Cancel buttons and this object as handler, then adds and
        /// initialises the controls.
        /// </summary>
        protected void CreatePropertyManagerPage()
        {
            int status = -1;

            m_pmPage = (IPropertyManagerPage2)cQuaviRen.SwApp.CreatePropertyManagerPage(
                DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_Title,
                (int)swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton + (int)swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton,
                this, ref status);

            if (m_pmPage != null)
            {
                // Controls are built only when the page was created with status Okay. An exception
                // while building is shown to the user as a message, and the page may be left
                // partly filled.
                if (status == (int)swPropertyManagerPageStatus_e.swPropertyManagerPage_Okay)
                {
                    try
                    {
                        AddControls();
                        InitialiseFormcontrols();
                    }
                    catch (Exception empType)
                    {
                        cQuaviRen.SwApp.SendMsgToUser2(empType.Message, 0, 0);
                    }
                }
            }
        }

        /// <summary>
        /// Snapshots the controls into fields while the page still exists; called from OnClose on
        /// OK.
        /// </summary>
        private bool RetrieveOptionsFromControls()
        {
            // With the source checkbox off the source language becomes an empty string.
            m_attrSourceLanguage = m_bCheckbox_UseSourceLanguage ? m_pCombo_SourceLanguage[m_pCombo_SourceLanguage.CurrentSelection] : "";

            m_attrTargetLanguage = m_pCombo_TargetLanguage[m_pCombo_TargetLanguage.CurrentSelection];

            m_bCheckbox_TranslateAnnotations = m_pCheck_Annotation.Checked;
            m_bCheckbox_TranslateSheets = m_pCheck_SheetFormat.Checked;
            // True means all elements; false means only the items in the selection box. Translate
            // uses this to choose its element mode and its method.
            m_bCheckbox_TranslateViews = m_pCheckboxControl_TranslateAllElements.Checked;
            m_bCheckbox_TranslateBlocks = m_pCheck_Blocks.Checked;
            m_bCheckbox_TranslateBlockAttributes = m_pCheck_BlockAttributes.Checked;
            m_bCheckbox_TranslateTables = m_pCheck_Tables.Checked;
            m_bCheckbox_TranslateDimensions = m_pCheck_Dimensions.Checked;
            m_bCheckbox_TranslateSurfaceSymbols = m_pCheck_SurfaceSymbols.Checked;
            m_bCheckbox_TranslateFileProperties = m_pCheck_FileProperties.Checked;

            // The layer checkbox exists exactly when layer logic was on in AddControls, so without
            // it the flag takes the current UseLayerLogic value.
            if (m_pCheck_ASW_Layer != null)
                m_bCheckbox_TranslateOnlyLayer = m_pCheck_ASW_Layer.Checked;
            else
                m_bCheckbox_TranslateOnlyLayer = cQuaviRen.UseLayerLogic;

            // Layer name comes from the layer combo only when layer mode is on.
            if (m_bCheckbox_TranslateOnlyLayer)
                m_attrCurrentLayer = m_pCombo_ASW_Layer[m_pCombo_ASW_Layer.CurrentSelection];
            else
                m_attrCurrentLayer = "";

            cOptions tr_options = cQuaviRen.getoptions;

            // Only the flag of the checked sheet radio is set true; the other two keep their
            // earlier values. Translate checks copied first, then active, then falls back to all.
            if (m_pCheckboxControl_TranslateActiveSheets.Checked)
            {
                m_bCheckbox_TranslateActiveSheets = m_pCheckboxControl_TranslateActiveSheets.Checked;
            }
            else if (m_pCheckboxControl_TranslateCopiedSheets.Checked)
            {
                m_bCheckbox_TranslateCopiedSheets = m_pCheckboxControl_TranslateCopiedSheets.Checked;
            }
            else
            {
                m_bCheckbox_TranslateAllSheets = m_pCheckboxControl_TranslateAllSheets.Checked;
            }

            return true;
        }

        #region ActiveX Functions
        /// <summary>
        /// No ActiveX controls exist on this page; -1 is returned to the host.
        /// </summary>
        public int OnActiveXControlCreated(int id, bool status)
        {
            return -1;
        }


        #endregion

        #region Button Functions

        /// <summary>
        /// Adds the chosen BOM table and its selected columns to the marked list. A table is added
        /// only if one is chosen and the column list has items; if the column list is empty,
        /// markedTable[1] stays null and nothing happens. Example: table "BOM1" with rows 0 and 2
        /// selected becomes {"BOM1", [title 0, title 2]}. A table with no columns selected is still
        /// added, with an empty column list.
        /// </summary>
        public void OnButtonPress(int id)
        {
            if (id == 30)
            {
                object[] markedTable = new object[2];

                if (m_pControl_ComboBomTables.CurrentSelection != -1)
                {
                    markedTable[0] = m_pControl_ComboBomTables[m_pControl_ComboBomTables.CurrentSelection];

                    if (m_pListbox_BomTables.ItemCount > 0)
                    {
                        // The scratch list is emptied so columns from an earlier press are not
                        // carried over.
                        m_arrMarkedColumns.Clear();

                        foreach (short index in m_pListbox_BomTables.GetSelectedItems())
                        {
                            m_arrMarkedColumns.Add(m_pListbox_BomTables[index]);
                        }

                        // A fresh copy is stored so the next press can clear the scratch list
                        // safely.
                        markedTable[1] = new ArrayList(m_arrMarkedColumns);
                    }

                    if (markedTable[0] != null && markedTable[1] != null)
                    {
                        m_arrMarkedTables.Add(markedTable);
                        m_pControl_ListboxMarkedTables.AddItems(markedTable[0]);
                        // The added table leaves the combo, so the same table cannot be marked
                        // twice; the selection is reset and the column list emptied for the next
                        // pick.
                        m_pControl_ComboBomTables.DeleteItem(m_pControl_ComboBomTables.CurrentSelection);
                        m_pControl_ComboBomTables.CurrentSelection = -1;
                        m_pListbox_BomTables.Clear();
                    }
                }
            }
        }

        #endregion

        #region Checkbox Functions

        /// <summary>
        /// Each case mirrors the new state into its field and writes it straight into the
        /// attribute, so the choice is saved even if the page is cancelled. The parameter name used
        /// in each case matches the one the constructor reads for that field.
        /// </summary>
        public void OnCheckboxCheck(int id, bool status)
        {
            bool success;
            PropertyManagerPageControl pageControl;

            switch (id)
            {
                case AnnotationID:
                    m_bCheckbox_TranslateAnnotations = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBBlock, m_bCheckbox_TranslateAnnotations);
                    break;
                case SheetFormatID:
                    m_bCheckbox_TranslateSheets = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxBlockAttributes, m_bCheckbox_TranslateSheets);
                    break;
                case BlockAttributesID:
                    m_bCheckbox_TranslateBlockAttributes = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxConvertToBlock_AsSheet, m_bCheckbox_TranslateBlockAttributes);
                    // Block attributes depend on block definitions, so checking attributes also
                    // checks blocks and saves that too.
                    if (status)
                    {
                        m_pCheck_Blocks.Checked = true;
                        m_bCheckbox_TranslateBlocks = m_pCheck_Blocks.Checked;
                        success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBLayers, m_bCheckbox_TranslateBlocks);
                    }
                    break;
                case BlockDefinitionID:
                    m_bCheckbox_TranslateBlocks = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBLayers, m_bCheckbox_TranslateBlocks);
                    // Unchecking block definitions also unchecks block attributes and saves the
                    // attribute flag.
                    if (!status)
                    {
                        m_pCheck_BlockAttributes.Checked = false;
                        m_bCheckbox_TranslateBlockAttributes = m_pCheck_Blocks.Checked;
                        success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxConvertToBlock_AsSheet, m_bCheckbox_TranslateBlockAttributes);
                    }
                    break;
                // Enables the layer combo only while the layer checkbox is checked; nothing is
                // saved to the attribute here.
                case LayerID:
                    pageControl = (PropertyManagerPageControl)m_pCombo_ASW_Layer;
                    pageControl.Enabled = m_pCheck_ASW_Layer.Checked;
                    break;
                case 27:
                    m_bCheckbox_TranslateTables = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxTables, m_bCheckbox_TranslateTables);
                    break;
                case 28:
                    m_bCheckbox_TranslateDimensions = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxDimensions, m_bCheckbox_TranslateDimensions);
                    break;
                case 29:
                    m_bCheckbox_TranslateSurfaceSymbols = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxSurfaceSymbols, m_bCheckbox_TranslateSurfaceSymbols);
                    break;
                // Source-language checkbox: toggles the source combo; the flag is read later by
                // RetrieveOptionsFromControls.
                case 20:
                    m_bCheckbox_UseSourceLanguage = status;
                    pageControl = (PropertyManagerPageControl)m_pCombo_SourceLanguage;
                    pageControl.Enabled = m_bCheckbox_UseSourceLanguage;
                    break;
                case FileProperties_ID:
                    m_bCheckbox_TranslateFileProperties = status;
                    success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrFileProperties, m_bCheckbox_TranslateFileProperties);
                    break;
            }
        }

        #endregion

        #region Close Functions

        /// <summary>
        /// Stores the close reason for AfterClose and, on OK, reads the controls while they can
        /// still be read.
        /// </summary>
        public void OnClose(int reason)
        {
            int indent = Debug.IndentSize;
            m_PageCloseReason = (swPropertyManagerPageCloseReasons_e)reason;
            if (m_PageCloseReason == swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay)
            {
                RetrieveOptionsFromControls();

            }
        }

        #endregion

        #region ComboBox Functions

        public void OnComboboxEditChanged(int id, string text)
        {
        }

        /// <summary>
        /// Target-language change: with layer links and layer logic, the sheet, block and
        /// block-attribute checkboxes are reset from their fields; otherwise the layer checkbox is
        /// disabled and set opposite to the all-elements flag. ID 23 refills the column list for
        /// the chosen BOM table.
        /// </summary>
        public void OnComboboxSelectionChanged(int id, int item)
        {
            switch (id)
            {
                case (int)DraveTra.QuaviRen.PMPTranslateDrawing.TargetLanguageID:
                    // m_arrLayerLinks is set in InitialiseFormcontrols, which runs before the page
                    // is shown.
                    if (m_arrLayerLinks.Count > 0 && cQuaviRen.UseLayerLogic)
                    {
                        m_pCheck_SheetFormat.Checked = m_bCheckbox_TranslateSheets;
                        m_pCheck_Blocks.Checked = m_bCheckbox_TranslateBlocks;
                        m_pCheck_BlockAttributes.Checked = m_bCheckbox_TranslateBlockAttributes;
                    }
                    else
                    {
                        PropertyManagerPageControl c = (PropertyManagerPageControl)m_pCheck_ASW_Layer;
                        if (c != null) c.Enabled = false;
                        if (m_pCheck_ASW_Layer != null) m_pCheck_ASW_Layer.Checked = !m_bCheckbox_TranslateViews;
                    }
                    break;
                case 23:
                    {
                        m_pListbox_BomTables.Clear();
                        SolidWorks.Interop.sldworks.TableAnnotation tableanno = null;
                        // Looks up the table by the combo text; the annotation comes back through
                        // the out parameter.
                        cQuaviRen.SearchBomTables(out tableanno, m_pControl_ComboBomTables[(short)item], false);
                        if (tableanno != null)
                        {
                            // Titles are added in column order, so a listbox index equals a column
                            // index; OnButtonPress reads the selected indices back to titles.
                            for (int i = 0; i < tableanno.ColumnCount; i++)
                            {
                                m_pListbox_BomTables.AddItems(tableanno.GetColumnTitle(i));
                            }
                        }
                    }
                    break;
            }
        }

        #endregion

        #region GroupBox Functions

        public void OnGroupCheck(int id, bool status)
        {

        }

        public void OnGroupExpand(int id, bool status)
        {

        }

        #endregion

        #region Help Functions

        /// <summary>
        /// Opens the help file that sits next to the add-in assembly. Only the exact culture name
        /// "de-DE" picks the German file; any other culture, including other German ones, gets the
        /// English file. A missing file or any exception is reported to the user, and true is
        /// returned in every case.
        /// </summary>
        public bool OnHelp()
        {
            try
            {
                string chmFile;

                string strLang = "";

                if (Thread.CurrentThread.CurrentUICulture.Name == "de-DE")
                {
                    strLang = Resources.Help_FileSpecDE;
                }
                else
                {
                    strLang = Resources.Help_FileSpecEN;
                }


                chmFile = Path.Combine(Path.GetDirectoryName(
                    Assembly.GetExecutingAssembly().Location), strLang);

                if (!File.Exists(chmFile))
                {
                    cQuaviRen.SwApp.SendMsgToUser(DraveTra.QuaviRen.Properties.Resources.Help_Error1 + chmFile);
                }
                else
                {
                    // Process.Start opens the file with the program the system has registered for
                    // its type.
                    System.Diagnostics.Process.Start(chmFile);
                }

            }
            catch (Exception e)
            {
                cQuaviRen.SwApp.SendMsgToUser(e.Message);
            }

            return true;
        }

        #endregion

        #region Listbox Functions

        public void OnListboxSelectionChanged(int id, int item)
        {

        }

        #endregion

        #region Next and Previous Page Functions

        /// <summary>
        /// Page navigation is accepted unchanged; this page has no sub-pages to manage.
        /// </summary>
        public bool OnNextPage()
        {
            return true;
        }

        public bool OnPreviousPage()
        {
            return true;
        }

        #endregion

        #region Numberbox Functions

        public void OnNumberboxChanged(int id, double val)
        {

        }

        #endregion

        #region Option Functions

        /// <summary>
        /// Options 7 and 8 turn the selection box off or on (8 also gives it focus). Sheet options
        /// 18, 19 and 21 store the sheet mode and rebuild the BOM table combo for that scope. Every
        /// call, even for an unknown ID, ends by saving the settings.
        /// </summary>
        public void OnOptionCheck(int id)
        {
            PropertyManagerPageControl pageControl;

            switch (id)
            {
                case OptionAllElementsID:
                    pageControl = (PropertyManagerPageControl)m_pSelboxControl_SelectedElements;
                    pageControl.Enabled = false;
                    break;
                case OptionSelectedElementsID:
                    pageControl = (PropertyManagerPageControl)m_pSelboxControl_SelectedElements;
                    pageControl.Enabled = true;
                    m_pSelboxControl_SelectedElements.SetSelectionFocus();
                    break;
                case 18:
                    {
                        cQuaviRen.getoptions.sSheetMode = Resources.PMPTranslateDrawing_SheetModeAll;
                        // Clearing also removes the initial blank item. Tables already in the
                        // marked list are listed again, since m_arrMarkedTables is left as it is.
                        m_pControl_ComboBomTables.Clear();
                        SolidWorks.Interop.sldworks.TableAnnotation tableanno = null;
                        // The final argument is false for all sheets, so every BOM table is
                        // listed.
                        foreach (BomFeature item in cQuaviRen.SearchBomTables(out tableanno, "", false))
                        {
                            m_pControl_ComboBomTables.AddItems(item.Name);
                        }
                    }
                    break;
                case 19:
                    {
                        cQuaviRen.getoptions.sSheetMode = Resources.PMPTranslateDrawing_SheetModeActive;
                        m_pControl_ComboBomTables.Clear();
                        SolidWorks.Interop.sldworks.TableAnnotation tableanno = null;
                        // True limits the search to the active sheet.
                        foreach (BomFeature item in cQuaviRen.SearchBomTables(out tableanno, "", true))
                        {
                            m_pControl_ComboBomTables.AddItems(item.Name);
                        }
                    }
                    break;
                case 21:
                    {
                        cQuaviRen.getoptions.sSheetMode = Resources.PMPTranslateDrawing_SheetModeCopied;
                        m_pControl_ComboBomTables.Clear();
                        SolidWorks.Interop.sldworks.TableAnnotation tableanno = null;
                        // Copied-sheet mode lists tables the same way as all-sheet mode.
                        foreach (BomFeature item in cQuaviRen.SearchBomTables(out tableanno, "", false))
                        {
                            m_pControl_ComboBomTables.AddItems(item.Name);
                        }
                    }
                    break;
                default:
                    break;
            }
            // Persists sSheetMode so the next page opens with the same sheet scope.
            cQuaviRen.getoptions.writesettings();
        }

        #endregion

        #region Preview and Whats New Functions

        /// <summary>
        /// Preview is not used; returning true lets the host continue.
        /// </summary>
        public bool OnPreview()
        {
            return true;
        }

        public void OnWhatsNew()
        {
        }

        #endregion

        #region Selectionbox Functions

        public void OnSelectionboxCalloutCreated(int id)
        {

        }

        public void OnSelectionboxCalloutDestroyed(int id)
        {

        }

        public void OnSelectionboxFocusChanged(int id)
        {

        }

        public void OnSelectionboxListChanged(int id, int item)
        {

        }

        #endregion

        #region Slider Functions

        public void OnSliderPositionChanged(int id, double value)
        {

        }

        #endregion

        #region Tab and Selection Functions

        /// <summary>
        /// Returning true accepts every selection; the selection filters set in AddControls already
        /// limit which item types can reach the box.
        /// </summary>
        public bool OnSubmitSelection(int id, object selection, int seltype)
        {
            return true;
        }

        /// <summary>
        /// Accepts every tab switch.
        /// </summary>
        public bool OnTabClicked(int id)
        {
            return true;
        }

        #endregion

        #region Textbox Functions

        public void OnTextboxChanged(int id, string text)
        {

        }

        #endregion

        /// <summary>
        /// Presets the controls after AddControls: language lists, layer combo, element radios,
        /// type checkboxes with their locks, sheet radios and the BOM table list, then the
        /// convert-to-block lock-down. It depends on the fields loaded in the constructor and must
        /// run only after every control field is set.
        /// </summary>
        private bool InitialiseFormcontrols()
        {

            PropertyManagerPageControl c = null;

            // With no layer links, convert-to-block is switched off and saved, so the lock-down
            // block at the end of this method is skipped.
            m_arrLayerLinks = cQuaviRen.ODBC.ArrLNG_LayerLink;
            if (m_arrLayerLinks.Count == 0)
            {
                cQuaviRen.getoptions.bConvertToBlock = false;
                cQuaviRen.getoptions.writesettings();
            }

            #region "Originalsprache"

            if (m_pCombo_SourceLanguage != null)
            {
                ArrayList sl_arrLanguages = new ArrayList();

                int itemindex = 0;
                int ssourcelanguage = -1;

                // The combo shows the languages in database order; the index of the saved language
                // is remembered. Example: languages {English, German, French} with saved "German"
                // give selection 1. With no match no selection is set.
                foreach (string language in cQuaviRen.ODBC.Languages)
                {
                    sl_arrLanguages.Add(language);
                    if (language == m_attrSourceLanguage)
                        ssourcelanguage = itemindex;
                    itemindex++;
                }

                string[] arrLanguages = (string[])sl_arrLanguages.ToArray(typeof(string));

                m_pCombo_SourceLanguage.AddItems(arrLanguages);
                if (ssourcelanguage > -1) m_pCombo_SourceLanguage.CurrentSelection = (short)ssourcelanguage;
            }

            if (m_pCombo_TargetLanguage != null)
            {

                ArrayList tl_arrLanguages = new ArrayList();

                int itemindex = 0;
                int stargetlanguage = -1;

                // Same fill for the target combo, matched against the saved target language.
                foreach (string tl in cQuaviRen.ODBC.Languages)
                {
                    tl_arrLanguages.Add(tl);
                    if (tl == m_attrTargetLanguage)
                        stargetlanguage = itemindex;
                    itemindex++;
                }

                string[] tl_arrLanguages_ = (string[])tl_arrLanguages.ToArray(typeof(string));

                m_pCombo_TargetLanguage.AddItems(tl_arrLanguages_);
                if (stargetlanguage > -1) m_pCombo_TargetLanguage.CurrentSelection = (short)stargetlanguage;
            }

            #endregion

            int ilayeritems = 0;

            // Lists only those linked layers that exist in the active drawing. ilayeritems counts
            // added layers, so it is the combo index. Example: links for layers A, B, C where B is
            // missing give A at 0 and C at 1; if C's language equals the target, selection 1 is
            // chosen. No target selection is treated as index 0.
            if (m_arrLayerLinks.Count > 0 && cQuaviRen.UseLayerLogic)
            {
                m_pCombo_ASW_Layer.Clear();

                // The active document is cast to ModelDoc2 to reach its layer manager.
                LayerMgr asw_layermgr = (LayerMgr)((ModelDoc2)cQuaviRen.SwApp.ActiveDoc).GetLayerManager();

                for (int i = 0; i < m_arrLayerLinks.Count; i++)
                {
                    object[] arrlink = (object[])m_arrLayerLinks[i];

                    Layer asw_layer = (Layer)asw_layermgr.GetLayer(arrlink[1].ToString());

                    if (asw_layer != null)
                    {
                        m_pCombo_ASW_Layer.AddItems(arrlink[1].ToString());

                        int mener_index = m_pCombo_TargetLanguage.CurrentSelection;
                        if (mener_index == -1) mener_index = 0;


                        if (m_pCombo_TargetLanguage[(short)mener_index].ToString() == arrlink[0].ToString())
                        {
                            m_pCombo_ASW_Layer.CurrentSelection = (short)ilayeritems;
                        }

                        ilayeritems++;
                    }
                }

            }
            else
            {
                // Without layer links or layer logic, the layer checkbox is disabled and set
                // opposite to the all-elements flag.
                c = (PropertyManagerPageControl)m_pCheck_ASW_Layer;
                if (c != null) c.Enabled = false;

                m_pCheckboxControl_TranslateAllElements.Checked = m_bCheckbox_TranslateViews;
                if (m_pCheck_ASW_Layer != null) m_pCheck_ASW_Layer.Checked = !m_bCheckbox_TranslateViews;

            }

            // If items are already in the selection box when the page opens, the page starts in
            // selected-items mode with the box enabled and layer mode off.
            if (m_pSelboxControl_SelectedElements.ItemCount > 0)
            {

                m_pCheckboxControl_TranslateSelected.Checked = true;

                c = (PropertyManagerPageControl)m_pSelboxControl_SelectedElements;
                c.Enabled = m_pCheckboxControl_TranslateSelected.Checked;

                if (m_pCheck_ASW_Layer != null)
                {
                    m_pCheck_ASW_Layer.Checked = false;
                }
            }
            else
            {
                // With nothing preselected, the all-elements radio and the layer checkbox follow
                // m_bCheckbox_TranslateViews, and the selection box is enabled only if option 8 is
                // checked.
                if (cQuaviRen.CurrentLinkLayer == 0)
                {
                    m_pCheckboxControl_TranslateAllElements.Checked = m_bCheckbox_TranslateViews;

                    c = (PropertyManagerPageControl)m_pSelboxControl_SelectedElements;
                    c.Enabled = m_pCheckboxControl_TranslateSelected.Checked;

                    if (m_pCheck_ASW_Layer != null)
                    {
                        m_pCheck_ASW_Layer.Checked = !m_bCheckbox_TranslateViews;
                    }
                }
                else
                {
                    m_pCheckboxControl_TranslateAllElements.Checked = m_bCheckbox_TranslateViews;

                    c = (PropertyManagerPageControl)m_pSelboxControl_SelectedElements;
                    c.Enabled = m_pCheckboxControl_TranslateSelected.Checked;

                    if (m_pCheck_ASW_Layer != null)
                    {
                        m_pCheck_ASW_Layer.Checked = !m_bCheckbox_TranslateViews;
                    }
                }
            }

            // A value set in the option object takes precedence; otherwise the value loaded from
            // the attribute is used. Example: HasTranslateTables true with TranslateTables false
            // leaves tables unchecked whatever the attribute says.
            cOptions tr_options = cQuaviRen.getoptions;
            if (tr_options.HasTranslateAnnotations)
                m_pCheck_Annotation.Checked = tr_options.TranslateAnnotations;
            else
                m_pCheck_Annotation.Checked = m_bCheckbox_TranslateAnnotations;

            if (tr_options.HasTranslateSheetFormat)
                m_pCheck_SheetFormat.Checked = tr_options.TranslateSheetFormat;
            else
                m_pCheck_SheetFormat.Checked = m_bCheckbox_TranslateSheets;

            if (tr_options.HasTranslateBlocks)
                m_pCheck_Blocks.Checked = tr_options.TranslateBlocks;
            else
                m_pCheck_Blocks.Checked = m_bCheckbox_TranslateBlocks;

            if (tr_options.HasTranslateBlockAttributes)
                m_pCheck_BlockAttributes.Checked = tr_options.TranslateBlockAttributes;
            else
                m_pCheck_BlockAttributes.Checked = m_bCheckbox_TranslateBlockAttributes;

            if (tr_options.HasTranslateTables)
                m_pCheck_Tables.Checked = tr_options.TranslateTables;
            else
                m_pCheck_Tables.Checked = m_bCheckbox_TranslateTables;

            if (tr_options.HasTranslateDimensions)
                m_pCheck_Dimensions.Checked = tr_options.TranslateDimensions;
            else
                m_pCheck_Dimensions.Checked = m_bCheckbox_TranslateDimensions;

            if (tr_options.HasTranslateSurfaceSymbols)
                m_pCheck_SurfaceSymbols.Checked = tr_options.TranslateSurfaceSymbols;
            else
                m_pCheck_SurfaceSymbols.Checked = m_bCheckbox_TranslateSurfaceSymbols;


            if (tr_options.HasTranslateFileProperties)
                m_pCheck_FileProperties.Checked = tr_options.TranslateFileProperties;
            else
                m_pCheck_FileProperties.Checked = m_bCheckbox_TranslateFileProperties;

            // A Lock flag in the options greys out the checkbox, so the user keeps the preset
            // value.
            c = (PropertyManagerPageControl)m_pCheck_Annotation;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateAnnotations;

            c = (PropertyManagerPageControl)m_pCheck_SheetFormat;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateSheetFormat;

            c = (PropertyManagerPageControl)m_pCheck_Blocks;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateBlocks;

            c = (PropertyManagerPageControl)m_pCheck_BlockAttributes;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateBlockAttributes;

            c = (PropertyManagerPageControl)m_pCheck_Tables;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateTables;

            c = (PropertyManagerPageControl)m_pCheck_Dimensions;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateDimensions;

            c = (PropertyManagerPageControl)m_pCheck_SurfaceSymbols;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateSurfaceSymbols;

            c = (PropertyManagerPageControl)m_pCheck_FileProperties;
            c.Enabled = !cQuaviRen.getoptions.LockTranslateFileProperties;

            // SetSheetOptions from config file
            if (tr_options.sSheetMode == Resources.PMPTranslateDrawing_SheetModeActive)
            {
                // The sheet radios are preset from the saved sheet mode; any value other than
                // active or copied selects all sheets.
                m_pCheckboxControl_TranslateActiveSheets.Checked = true;
                m_pCheckboxControl_TranslateAllSheets.Checked = false;
                m_pCheckboxControl_TranslateCopiedSheets.Checked = false;
            }
            else if (tr_options.sSheetMode == Resources.PMPTranslateDrawing_SheetModeCopied)
            {
                m_pCheckboxControl_TranslateCopiedSheets.Checked = true;
                m_pCheckboxControl_TranslateActiveSheets.Checked = false;
                m_pCheckboxControl_TranslateAllSheets.Checked = false;
            }
            else
            {
                m_pCheckboxControl_TranslateAllSheets.Checked = true;
                m_pCheckboxControl_TranslateActiveSheets.Checked = false;
                m_pCheckboxControl_TranslateCopiedSheets.Checked = false;
            }

            // Fills the table combo for the saved scope; only active mode limits it to the active
            // sheet.
            SolidWorks.Interop.sldworks.TableAnnotation tableanno;
            foreach (BomFeature item in cQuaviRen.SearchBomTables(out tableanno, "",
                          tr_options.sSheetMode == Resources.PMPTranslateDrawing_SheetModeActive))
            {
                m_pControl_ComboBomTables.AddItems(item.Name);
            }

            // In convert-to-block mode a message is shown, and the language, layer and BOM
            // controls are disabled. Dimensions, surface symbols, tables and blocks are disabled
            // and unchecked, so they are excluded when the page closes.
            if (cQuaviRen.getoptions.bConvertToBlock)
            {
                m_pmPage.SetMessage3(DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_LayerModeDesc, 4, 0, DraveTra.QuaviRen.Properties.Resources.PMPTranslateDrawing_LayerMode);
                ((PropertyManagerPageControl)m_pCombo_SourceLanguage).Enabled = false;
                ((PropertyManagerPageControl)m_pCombo_TargetLanguage).Enabled = false;
                if (cQuaviRen.UseLayerLogic)
                {
                    ((PropertyManagerPageControl)m_pCombo_ASW_Layer).Enabled = false;
                    ((PropertyManagerPageControl)m_pCheck_ASW_Layer).Enabled = false;
                    // This line sits inside the UseLayerLogic check because the layer controls
                    // exist only in that case.
                    m_pCheck_ASW_Layer.Checked = false;
                }
                ((PropertyManagerPageControl)m_pCheck_SourceLanguage).Enabled = false;
                ((PropertyManagerPageControl)m_pControl_ComboBomTables).Enabled = false;
                ((PropertyManagerPageControl)m_pListbox_BomTables).Enabled = false;
                ((PropertyManagerPageControl)m_pCheck_Dimensions).Enabled = false;
                m_pCheck_Dimensions.Checked = false;
                ((PropertyManagerPageControl)m_pCheck_SurfaceSymbols).Enabled = false;
                m_pCheck_SurfaceSymbols.Checked = false;
                ((PropertyManagerPageControl)m_pCheck_Tables).Enabled = false;
                m_pCheck_Tables.Checked = false;
                ((PropertyManagerPageControl)m_pCheck_Blocks).Enabled = false;
                m_pCheck_Blocks.Checked = false;
            }

            return true;
        }

        /// <summary>
        /// Displays the page; call only after the constructor has built it.
        /// </summary>
        public void Show()
        {
            m_pmPage.Show();
        }

        /// <summary>
        /// Turns the fields into a settings object and runs the translation. Each true flag adds
        /// its bit to the filter; for example annotations plus tables gives ANNOTATIONS | TABLES.
        /// Element mode is LAYER if layer mode is on, else ALL if all elements, else SELECTED.
        /// Sheet scope is COPY, then ACTIVE, then ALL. Returns false on a demo stop or a failed
        /// translation, skipping the attribute write-back.
        /// </summary>
        private bool Translate(out ArrayList FailedTranslations)
        {
            bool demo = false;
            DrawingDoc drawing = (DrawingDoc)cQuaviRen.SwApp.ActiveDoc;

            cQuaviRen.cQuaviRenSettings.TranslateFilters_e translatefilter = cQuaviRen.cQuaviRenSettings.TranslateFilters_e.NONE;

            if (m_bCheckbox_TranslateAnnotations) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.ANNOTATIONS;
            if (m_bCheckbox_TranslateSheets) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.SHEETFORMAT;
            if (m_bCheckbox_TranslateBlocks) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.BLOCKS;
            if (m_bCheckbox_TranslateBlockAttributes) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.BLOCKATTRIBUTES;
            if (m_bCheckbox_TranslateTables) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.TABLES;
            if (m_bCheckbox_TranslateDimensions) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.DIMENSIONS;
            if (m_bCheckbox_TranslateSurfaceSymbols) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.SURFACESYMBOLS;
            if (m_bCheckbox_TranslateFileProperties) translatefilter |= cQuaviRen.cQuaviRenSettings.TranslateFilters_e.FILEPROPERTIES;

            cQuaviRen.cQuaviRenSettings exportsettings =
                new cQuaviRen.cQuaviRenSettings(
                                        m_attrSourceLanguage,
                                        m_attrTargetLanguage,
                                        (int)translatefilter,
                                        m_bCheckbox_TranslateOnlyLayer ? cQuaviRen.cQuaviRenSettings.TranslateElements.LAYER : m_bCheckbox_TranslateViews ? cQuaviRen.cQuaviRenSettings.TranslateElements.ALL : cQuaviRen.cQuaviRenSettings.TranslateElements.SELECTED,
                                        m_bCheckbox_TranslateCopiedSheets ? cQuaviRen.cQuaviRenSettings.TranslateSheets.COPY : m_bCheckbox_TranslateActiveSheets ? cQuaviRen.cQuaviRenSettings.TranslateSheets.ACTIVE : cQuaviRen.cQuaviRenSettings.TranslateSheets.ALL,
                                        m_arrMarkedTables,
                                        m_attrCurrentLayer
                                        );

            // Creating the worker also sets FailedTranslations through its out parameter, so the
            // caller gets a list even if translation stops later.
            Translate translate = new Translate(
                                                    cQuaviRen,
                                                    drawing,
                                                    m_attributeInstance,
                                                    m_translateItemList,
                                                    exportsettings,
                                                    out FailedTranslations
                                                    );


            // Without a licence the whole-drawing path stops with a demo message; the
            // selected-items path below runs whether licensed or not.
            if (!cQuaviRen.IsLicensed)
            {
                demo = true;
            }

            if (m_bCheckbox_TranslateViews)
            {
                if (demo)
                {
                    System.Windows.Forms.MessageBox.Show(DraveTra.QuaviRen.Properties.Resources.Translate_Demo, "QuaviRen Demo", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    return false;
                }
                else
                {
                    if (!translate.TranslateDrawing())
                    {
                        return false;
                    }
                }

            }
            else
            {
                // Selected-items mode translates only the items chosen in the selection box.
                if (!translate.TranslateSelectedItems())
                {
                    return false;
                }
            }

            bool success = false;

            // Reached only after a successful translation. The target language is saved under the
            // normal parameter, or under the fixed one when m_newTargetLanguage is set.
            if (!m_newTargetLanguage)
                success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrTargetlanguage, m_attrTargetLanguage);
            else
                success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrTargetlanguageFixed, m_attrTargetLanguage);

            // Stores the m_newTargetLanguage flag itself under the fixed-language parameter name.
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrTargetlanguageFixed, m_newTargetLanguage);

            // Saves the type flags under the same names the constructor reads, so the next page
            // opens with these choices.
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBBlock, m_bCheckbox_TranslateAnnotations);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxBlockAttributes, m_bCheckbox_TranslateSheets);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxCTBLayers, m_bCheckbox_TranslateBlocks);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxConvertToBlock_AsSheet, m_bCheckbox_TranslateBlockAttributes);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxTables, m_bCheckbox_TranslateTables);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxDimensions, m_bCheckbox_TranslateDimensions);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrCheckboxSurfaceSymbols, m_bCheckbox_TranslateSurfaceSymbols);
            success = cQuaviRen.SetAttrParameterValue(m_attributeInstance, Resources.PMPTranslateDrawing_AttrFileProperties, m_bCheckbox_TranslateFileProperties);


            return true;
        }

        /// <summary>
        /// Runs a translation without the page. Bits only switch flags on: 1 new target language, 2
        /// all elements, 4 annotations, 8 sheet format. Layer mode needs every bit of 22 (2 + 4 +
        /// 16); for example options 30 sets views, annotations, sheets and layer mode, while 16
        /// alone sets none. Other fields keep the values loaded in the constructor.
        /// </summary>
        public bool Translate(string targetlanguage, int options, out ArrayList FailedTranslations)
        {
            m_attrTargetLanguage = targetlanguage;

            if ((options & 1) == 1) m_newTargetLanguage = true;
            if ((options & 2) == 2) m_bCheckbox_TranslateViews = true;
            if ((options & 4) == 4) m_bCheckbox_TranslateAnnotations = true;
            if ((options & 8) == 8) m_bCheckbox_TranslateSheets = true;
            if ((options & 22) == 22) m_bCheckbox_TranslateOnlyLayer = true;

            return Translate(out FailedTranslations);

        }
        #endregion
    }
}
