/*
 * Drives a SolidWorks PropertyManager page on which the user picks one note and marks it to be
 * translated or left as it is. The constructor builds the page and its controls. Show then opens
 * the page and, if a note is already in the selection box, checks the option button that matches
 * the mode stored for that note. Each note is looked up in the shared TranslateItemList by the
 * owner name that NoteTextHelper returns for the mark-1 selection. On OK or Apply the chosen mode
 * is written into that list entry, and the serialized list is stored in the attribute passed to
 * the constructor.
 */
using SolidWorksTools.File;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swpublished;
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.IO;
using SolidWorks.Interop.swconst;
using DraveTra.QuaviRen.Properties;
using DraveTra.QuaviRen.Kernel;

using System.Reflection;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// ComVisible so that SolidWorks can call the handler methods through COM; the instance passes
    /// itself as the handler when the page is created.
    /// </summary>
    [ComVisible(true)]
    public class PMPNote : IPropertyManagerPage2Handler3
    {
        #region "Event Handler Variables"

        /// <summary>
        /// Parent add-in object that supplies SwApp, SwModel, UserAddin and the attribute writer
        /// used when the page closes.
        /// </summary>
        private cQuaviRen QuaviRen = null;


        /// <summary>
        /// Control IDs given to AddGroupBox and AddControl. SolidWorks passes them back as the id
        /// argument of the handlers, so each must stay unique on the page and match the switch
        /// cases below.
        /// </summary>
        public const int GroupNoteID = 0;
        public const int GroupOptionsID = 2;
        public const int NoteID = 1;
        public const int OptionDBIDID = 5;
        public const int OptionDontTranslateID = 3;
        public const int OptionReferenceID = 8;
        public const int OptionTranslateID = 4;
        public const int ReferenceID = 9;
        public const int SearchButtonID = 7;
        public const int UseIDID = 10;
        public const int btnDisableID = 100;

        #endregion

        #region "Property Manager Variables"

        /// <summary>
        /// Attribute instance whose "textmap_data" parameter receives the serialized list on OK or
        /// Apply.
        /// </summary>
        SolidWorks.Interop.sldworks.Attribute m_par;
        IPropertyManagerPageGroup m_groupMain;
        IPropertyManagerPageGroup m_groupOptions;
        IPropertyManagerPageSelectionbox m_SelectionboxItem;
        IPropertyManagerPageOption m_OptionDontTranslate;
        IPropertyManagerPageOption m_OptionTranslate;
        IPropertyManagerPage2 m_pPropertyManagerPage;
        IPropertyManagerPageButton m_btnDisable;
        /// <summary>
        /// Taken once in the constructor, so every later lookup and deselection goes through the
        /// selection manager of the model that was current then.
        /// </summary>
        SelectionMgr MySelection;
        /// <summary>
        /// Shared list keyed by note owner name; this page only changes the Mode of entries that
        /// already exist and never adds or removes any.
        /// </summary>
        TranslateItemList m_TranslateItemList;

        #endregion

        /// <summary>
        /// Needs QuaviRen.SwModel to be set already, because the selection manager is taken from
        /// it before the page is built.
        /// </summary>
        public PMPNote(cQuaviRen quaviRen, SolidWorks.Interop.sldworks.Attribute attributeinstance, TranslateItemList translateitemlist)
        {
            // Save our parent otherwise we have no access to anything.
            this.QuaviRen = quaviRen;

            // SwModel must already be non-null here, or construction throws before any page
            // exists.
            MySelection = (SelectionMgr)this.QuaviRen.SwModel.SelectionManager;
            m_par = attributeinstance;
            m_TranslateItemList = translateitemlist;
            // Builds the page without displaying it; the caller opens it with Show.
            this.CreatePropertyManagerPage();
        }


        protected void AddControls()
        {
            short controlType = -1;
            short alignment = -1;
            int options = -1;

            // Add group box with controls
            var bitmapHandler = new BitmapHandler();

            // Visible and expanded, so the selection box shows without the user having to open the
            // group.
            options = (int)(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible | swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded);
            m_groupMain = (IPropertyManagerPageGroup)this.m_pPropertyManagerPage.AddGroupBox(GroupNoteID, Resources.PMPNoteGroup, options);
            {
                controlType = (short)swPropertyManagerPageControlType_e.swControlType_Selectionbox;
                alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent;
                options = (int)(swAddControlOptions_e.swControlOptions_Visible | swAddControlOptions_e.swControlOptions_Enabled);
                // The group caption resource is reused as the selection box caption, and the empty
                // last argument is the tooltip.
                m_SelectionboxItem = (IPropertyManagerPageSelectionbox)m_groupMain.AddControl(NoteID, controlType, Resources.PMPNoteGroup, alignment, options, "");

                if (m_SelectionboxItem != null)
                {
                    // Set the picture
                    ((PropertyManagerPageControl)m_SelectionboxItem).SetPictureLabelByName(bitmapHandler.CreateFileFromResourceBitmap("QuaviRen.PictureNote.bmp", System.Reflection.Assembly.GetAssembly(this.QuaviRen.UserAddin.GetType())),
                        bitmapHandler.CreateFileFromResourceBitmap("QuaviRen.PictureNoteReference.bmp", System.Reflection.Assembly.GetAssembly(this.QuaviRen.UserAddin.GetType())));

                    // Selectionfilters
                    int[] selFilters = { (int)swSelectType_e.swSelNOTES };
                    // Mark 1 tags whatever lands in this box, and every
                    // TryGetSelectedNoteOwnerName call passes mark 1, so the two must change
                    // together.
                    m_SelectionboxItem.Mark = 1;
                    // Limits the box to notes, which is what keeps OnSubmitSelection free to
                    // accept everything.
                    m_SelectionboxItem.SetSelectionFilters(selFilters);
                    // One entity only, so the owner-name lookup for mark 1 refers to the single
                    // note in the box.
                    m_SelectionboxItem.SingleEntityOnly = true;
                    m_SelectionboxItem.AllowMultipleSelectOfSameEntity = false;
                    m_SelectionboxItem.AllowSelectInMultipleBoxes = false;
                    m_SelectionboxItem.SetSelectionColor(true, (int)swUserPreferenceIntegerValue_e.swSystemColorsSelectedItem1);
                }
            }

            options = (int)(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible | swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded);
            // The second group holds the two mode options and the disable button.
            m_groupOptions = (IPropertyManagerPageGroup)this.m_pPropertyManagerPage.AddGroupBox(GroupOptionsID, Resources.PMPNoteOptions, options);
            {
                controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
                alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
                options = (int)(swAddControlOptions_e.swControlOptions_Visible | swAddControlOptions_e.swControlOptions_Enabled);
                // Which of these two options is checked decides the mode that
                // m_SaveSelectionboxContents writes; OnGroupExpand is the code that sets them.
                m_OptionDontTranslate = (IPropertyManagerPageOption)m_groupOptions.AddControl(OptionDontTranslateID, controlType, Resources.PMPNoteDontTranslate, alignment, options, "");
                controlType = (short)swPropertyManagerPageControlType_e.swControlType_Option;
                alignment = (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
                options = (int)(swAddControlOptions_e.swControlOptions_Visible | swAddControlOptions_e.swControlOptions_Enabled);
                m_OptionTranslate = (IPropertyManagerPageOption)m_groupOptions.AddControl(OptionTranslateID, controlType, Resources.PMPNoteTranslate, alignment, options, "");

            }

            // Added after the brace block but still to the options group, so it appears below the
            // two options; the last argument is its tooltip.
            this.m_btnDisable = (IPropertyManagerPageButton)m_groupOptions.AddControl(btnDisableID, (short)swPropertyManagerPageControlType_e.swControlType_Button, Resources.cmdDisable, (short)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, (int)swAddControlOptions_e.swControlOptions_Visible | (int)swAddControlOptions_e.swControlOptions_Enabled, Resources.cmdDisableToolTip);

        }


        #region "IPropertyManagerPage2Handler3 Implementations"

        /// <summary>
        /// Drops any selection left behind, including after Cancel or Escape, where OnClose does
        /// nothing.
        /// </summary>
        public void AfterClose()
        {
            // Clear the selection.
            this.QuaviRen.SwModel.ClearSelection2(true);
        }

        /// <summary>
        /// Copies the checked option into the list entry of the selected note and returns whether
        /// it did. OnClose stores the list only on true. It returns false when the note has no
        /// entry, the entry is null, or neither option is checked.
        /// </summary>
        private bool m_SaveSelectionboxContents()
        {
            var Name = "";
            TranslateItem item = null;

            if (!global::QuaviRen.NoteTextHelper.TryGetSelectedNoteOwnerName(MySelection, 1, out Name))
            {
                MessageBox.Show(Resources.PMPNote_Error1, Resources.Error, MessageBoxButtons.OK, MessageBoxIcon.Warning);

                // On an unpinned page the COMException leaves through OnClose to its caller, since
                // nothing in this class catches it. On a pinned page the method returns false and
                // nothing is stored.
                if (!m_pPropertyManagerPage.Pinned)
                {
                    throw new COMException("-", 1);
                }
                else
                    return false;
            }
            // Notes without an entry are skipped, because the page never creates entries.
            if (!m_TranslateItemList.ContainsKey(Name))
                return false;
            item = m_TranslateItemList.GetValue(Name);
            if (item == null)
                return false;
            // This does reset the mode
            if (m_OptionDontTranslate.Checked)
            {
                // Don't translate is tested first, so it wins if both options were ever checked at
                // once.
                item.Mode = TranslateItemMode_e.TranslateItemMode_DontTranslate;
                this.m_SelectionboxItem.SetSelectionFocus();
                return true;
            }
            else if (m_OptionTranslate.Checked)
            {
                item.Mode = TranslateItemMode_e.TranslateItemMode_Translate;
                this.m_SelectionboxItem.SetSelectionFocus();
                return true;
            }

            // Otherwise we don't need to push our items into our "database"
            return false;
        }

        protected void CreatePropertyManagerPage()
        {

            int options = -1, handle = 0;

            // This value goes into the Options argument; the variable named options is the ref
            // status output, which is compared with swPropertyManagerPage_Okay.
            handle = 39;
            this.m_pPropertyManagerPage = (IPropertyManagerPage2)this.QuaviRen.SwApp.CreatePropertyManagerPage(Resources.PMPNote, handle, this, ref options);

            // Controls are added only when a page came back and the status is Okay; otherwise all
            // control fields stay null.
            if (this.m_pPropertyManagerPage != null && options == (int)swPropertyManagerPageStatus_e.swPropertyManagerPage_Okay)
            {
                try
                {
                    AddControls();
                    FillControls();
                }
                catch (Exception ex)
                {
                    // Errors while building controls are shown to the user and swallowed, so the
                    // constructor returns with a partly built page.
                    this.QuaviRen.SwApp.SendMsgToUser2(ex.Message, 0, 0);
                }
            }
        }

        private bool CheckParameters()
        {

            return true;
        }


        public int OnActiveXControlCreated(int id, bool status)
        {
            return -1;
        }

        public void OnButtonPress(int id)
        {
            if (id == btnDisableID)
            {
                // Turns attribute use off in the saved settings. Close(false) then closes the page
                // as cancelled, so the save branch of OnClose is not taken for this note.
                Settings.Default.bUseAttributes = false;
                Settings.Default.Save();
                this.m_pPropertyManagerPage.Close(false);
            }
        }

        public void OnCheckboxCheck(int id, bool status)
        {
        }

        public void OnClose(int reason)
        {
            // Only Apply and Okay save; every other reason leaves both the list entry and the
            // attribute untouched.
            switch ((swPropertyManagerPageCloseReasons_e)reason)
            {
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Apply:
                    // Apply and OK do the same thing. The selection is cleared first. Then the
                    // whole list, not just this note, is serialized and stored under
                    // "textmap_data", where the pages read it.
                    if (this.m_SaveSelectionboxContents())
                    {
                        this.QuaviRen.SwModel.ClearSelection2(true);
                        string Name = this.m_TranslateItemList.GetData();
                        // A false result only shows an error box. The page still closes, and the
                        // changed Mode stays in the in-memory list.
                        bool Success = QuaviRen.SetAttrParameterValue(this.m_par, "textmap_data", Name);
                        if (!Success)
                            MessageBox.Show(Properties.Resources.SaveError_Error1, Resources.Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    break;
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel:
                    break;
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Closed:
                    break;
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay:
                    if (this.m_SaveSelectionboxContents())
                    {
                        this.QuaviRen.SwModel.ClearSelection2(true);
                        string Name = this.m_TranslateItemList.GetData();
                        bool Success = QuaviRen.SetAttrParameterValue(this.m_par, "textmap_data", Name);
                        if (!Success)
                            MessageBox.Show(Properties.Resources.SaveError_Error1, Resources.Error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    break;
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_ParentClosed:
                    break;
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_UnknownReason:
                    break;
                case swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_UserEscape:
                    break;
            }
        }

        public void OnComboboxEditChanged(int id, string text)
        {
        }

        public void OnComboboxSelectionChanged(int id, int item)
        {
        }

        public void OnGroupCheck(int id, bool status)
        {
        }

        /// <summary>
        /// Works as a radio setter: only the option whose ID is passed ends up checked. When
        /// SolidWorks calls it with a group ID (0 or 2), that matches neither 3 nor 4, so both
        /// options are unchecked.
        /// </summary>
        public void OnGroupExpand(int id, bool status)
        {
            this.m_OptionDontTranslate.Checked = id == (int)OptionDontTranslateID;
            this.m_OptionTranslate.Checked = id == (int)OptionTranslateID;
        }

        public bool OnHelp()
        {
            try
            {
                string filename = "";
                string filepath = "";
                // Only the exact culture name de-CH gets the German manual; de-DE and every other
                // culture get the English one.
                if (System.Threading.Thread.CurrentThread.CurrentUICulture.Name == "de-CH")
                {
                    filename = "Manual_de.pdf";
                }
                else
                {
                    filename = "Manual_en.pdf";
                }
                // The manual is looked for in the folder of the executing add-in assembly.
                filepath = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), filename);

                if (File.Exists(filepath))
                {
                    System.Diagnostics.Process.Start(filepath);
                }
                else
                {
                    // The missing path is appended to the message so the user sees where the file
                    // was expected.
                    this.QuaviRen.SwApp.SendMsgToUser(Properties.Resources.Help_Error1 + filepath);
                }
            }
            catch (Exception ex)
            {
                this.QuaviRen.SwApp.SendMsgToUser(ex.Message);
            }

            // Returns true whether or not the manual opened.
            return true;
        }

        public void OnListboxSelectionChanged(int id, int item)
        {
        }

        public bool OnNextPage()
        {
            return true;
        }

        public void OnNumberboxChanged(int id, double val)
        {
        }

        public void OnOptionCheck(int id)
        {
            switch (id)
            {
                case OptionDontTranslateID:
                    // If any mark-2 object is selected, the first one (index 1) is deselected; the
                    // mark-1 note in the selection box is kept.
                    if (this.MySelection.GetSelectedObjectCount2(2) > 0)
                        this.MySelection.DeSelect2(1, 2);
                    break;
                case OptionTranslateID:
                    if (this.MySelection.GetSelectedObjectCount2(2) > 0)
                        this.MySelection.DeSelect2(1, 2);
                    break;
            }
        }

        public bool OnPreview()
        {
            return true;
        }

        public bool OnPreviousPage()
        {
            return true;
        }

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
            switch (id)
            {
                case NoteID:
                    // Translate is checked first as the default. It stays checked when the owner
                    // name can't be read, when the note has no entry, or when its mode is neither
                    // of the two cases below.
                    this.OnGroupExpand((int)OptionTranslateID, true);
                    if (this.MySelection.GetSelectedObjectCount2(2) > 0)
                        this.MySelection.DeSelect2(1, 2);

                    var Name = "";
                    TranslateItem item2 = null;

                    if (!global::QuaviRen.NoteTextHelper.TryGetSelectedNoteOwnerName(MySelection, 1, out Name))
                        return;
                    if (!m_TranslateItemList.ContainsKey(Name))
                        return;
                    item2 = m_TranslateItemList.GetValue(Name);
                    // Each case checks the stored mode and then calls OnOptionCheck, which drops
                    // the first mark-2 selection again.
                    switch (item2.Mode)
                    {
                        case TranslateItemMode_e.TranslateItemMode_DontTranslate:
                            this.OnGroupExpand((int)OptionDontTranslateID, true);
                            this.OnOptionCheck(OptionDontTranslateID);
                            break;
                        case TranslateItemMode_e.TranslateItemMode_Translate:
                            this.OnGroupExpand((int)OptionTranslateID, true);
                            this.OnOptionCheck(OptionTranslateID);
                            break;
                    }
                    break;
            }
        }

        public void OnSliderPositionChanged(int id, double value)
        {
        }

        /// <summary>
        /// Accepts every submission; the note-only filter and the single-entity setting are what
        /// restrict the box.
        /// </summary>
        public bool OnSubmitSelection(int id, object selection, int seltype)
        {
            return true;
        }

        public bool OnTabClicked(int id)
        {
            return true;
        }

        public void OnTextboxChanged(int id, string text)
        {
        }

        public void OnWhatsNew()
        {
        }

        private bool FillControls()
        {
            return true;
        }

        #endregion

        public void Show()
        {
            this.m_pPropertyManagerPage.Show();

            // An item count above zero means the box already holds a note when the page opens. The
            // steps then match OnSelectionboxListChanged: default to Translate, look the note up,
            // and check its stored mode.
            if (this.m_SelectionboxItem.ItemCount > 0)
            {
                this.OnGroupExpand((int)OptionTranslateID, true);
                if (this.MySelection.GetSelectedObjectCount2(2) > 0)
                    this.MySelection.DeSelect2(1, 2);
                var Name = "";
                TranslateItem item = null;

                if (!global::QuaviRen.NoteTextHelper.TryGetSelectedNoteOwnerName(MySelection, 1, out Name))
                    return;
                if (!m_TranslateItemList.ContainsKey(Name))
                    return;
                item = m_TranslateItemList.GetValue(Name);
                switch (item.Mode)
                {
                    case TranslateItemMode_e.TranslateItemMode_DontTranslate:
                        this.OnGroupExpand((int)OptionDontTranslateID, true);
                        this.OnOptionCheck(OptionDontTranslateID);
                        break;
                    case TranslateItemMode_e.TranslateItemMode_Translate:
                        this.OnGroupExpand((int)OptionTranslateID, true);
                        this.OnOptionCheck(OptionTranslateID);
                        break;
                }
            }
        }

    }

}
