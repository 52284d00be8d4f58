/*
 * Builds and drives a SolidWorks PropertyManager page on which the user picks a surface finish
 * symbol type, roughness values and lay direction. The constructor stores the add-in, the
 * application, the symbol-list object and the Option holder, then creates the page and adds its
 * controls. Those controls are prefilled from Option's value lists and from the SFSymbol returned
 * by jx76av40l5. OnButtonPress keeps the three type buttons mutually exclusive. OnClose reads
 * every control into a new SFSymbol, hands it to siy6Cqeivh and sets a flag for some close
 * reasons; AfterClose then acts on that flag, so OnClose must run first.
 */
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using System.Reflection;
using SolidWorksTools.File;

namespace DraveTra.QuaneRa

{
    /// <summary>
    /// The page object is passed as the handler when the page is created, so SolidWorks calls back
    /// into the interface methods below for every user event on this page.
    /// </summary>
    public class PMPage : SolidWorks.Interop.swpublished.IPropertyManagerPage2Handler2
    {
        #region Local Variables
        /// <summary>
        /// Application reference taken from the add-in in the constructor; it is used to create the
        /// page and to send messages to the user.
        /// </summary>
        ISldWorks iSwApp = null;
        SwAddin m_iSwAddin = null;

        Option m_Option;
        /// <summary>
        /// Supplies the symbol used to prefill the controls, receives the symbol built in OnClose,
        /// and is called again in AfterClose when the flag is set.
        /// </summary>
        protected CLsCDjssmvZ7W0BLhA m_SFSymbolList;
        IPropertyManagerPage2 m_pPropertyManagerPage = null;

        /// <summary>
        /// Set only inside OnClose and read only in AfterClose, which SolidWorks calls after
        /// OnClose, so it carries the close reason's outcome between the two callbacks.
        /// </summary>
        bool m_isClosing = false;

        IPropertyManagerPageGroup m_infoGroup;
        IPropertyManagerPageLabel m_infoLabel;

        IPropertyManagerPageGroup m_pSignTypeGroup;
        IPropertyManagerPageBitmapButton m_pSign1Option;
        IPropertyManagerPageBitmapButton m_pSign2Option;
        IPropertyManagerPageBitmapButton m_pSign3Option;

        IPropertyManagerPageGroup m_forSignGroup;
        IPropertyManagerPageCombobox m_MaximumRoughness;
        IPropertyManagerPageCombobox m_MinimumRoughness;
        IPropertyManagerPageCombobox m_MaterialRemovalAllowance;
        IPropertyManagerPageBitmapButton m_pSignPreview;
        IPropertyManagerPageCombobox m_ProductionMethod;
        IPropertyManagerPageCombobox m_SamplingLength;
        IPropertyManagerPageCombobox m_OtherRoughnessValue;
        IPropertyManagerPageCombobox m_RoughnessSpacing;
        IPropertyManagerPageCombobox m_DirectionOfLay;
        #endregion

        #region Const
        /// <summary>
        /// Control and group IDs passed to AddGroupBox and AddControl. SolidWorks echoes them back
        /// in handler callbacks, so each must stay unique; OnButtonPress compares against Sign1ID
        /// to Sign3ID.
        /// </summary>
        public const int GroupCopyrightID = 0;
        public const int CopyrightID = 1;
        public const int GroupSignID = 2;
        public const int Sign1ID = 3;
        public const int Sign2ID = 4;
        public const int Sign3ID = 5;
        public const int GroupSignLayoutID = 6;
        public const int MaximumRoughnessID = 7;
        public const int MinimumRoughnessID = 8;
        public const int MaterialRemovalAllowanceID = 9;
        public const int SignPreviewID = 10;
        public const int ProductionMethodID = 11;
        public const int SamplingLengthID = 12;
        public const int OtherRoughnessValueID = 13;
        public const int RoughnessSpacingID = 14;
        public const int DirectionOfLayID = 15;
        #endregion

        #region PropertyManagerPage Handler Functions

        #region CreatePropertyManagerPage
        /// <summary>
        /// A diese Methode rufen wir vom Hauptprogram auf um den PMP zu ertellen
        /// </summary>
        internal PMPage(SwAddin poAddIn, CLsCDjssmvZ7W0BLhA poSFSymbolList, Option poOption)
        {
            // The application reference must be taken from the add-in before
            // CreatePropertyManagerPage runs, because that call uses it right away.
            m_iSwAddin = poAddIn;
            iSwApp = m_iSwAddin.SwApp;
            m_SFSymbolList = poSFSymbolList;
            m_Option = poOption;

            // The page is built fully in the constructor; the caller still has to call Show to
            // display it.
            CreatePropertyManagerPage();
        }

        /// <summary>
        /// Erzeuge einen Property Manager Page von SLD
        /// </summary>
        protected void CreatePropertyManagerPage()
        {
            // Receives the creation status from CreatePropertyManagerPage; -1 is only its starting
            // value until the call writes to it.
            int e = -1;

            // Passing this as the handler wires every callback of the page to this instance. The
            // option flags request OK, Cancel and close buttons and a locked page.
            m_pPropertyManagerPage = (IPropertyManagerPage2)iSwApp.CreatePropertyManagerPage(
                "Power Surface Finish"
                , (int)(
                     swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton
                    | swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton
                    | swPropertyManagerPageOptions_e.swPropertyManagerOptions_LockedPage
                    | swPropertyManagerPageOptions_e.swPropertyManagerOptions_CloseDialogButton
                 )
                , this
                , ref e
            );
            // Controls are added only when a page object came back and the status reports success;
            // otherwise a message box is shown and the page has no controls.
            if (m_pPropertyManagerPage != null && e == (int)swPropertyManagerPageStatus_e.swPropertyManagerPage_Okay)
            {
                try
                {
                    AddControls();
                }
                catch (Exception ex)
                {
                    // Any exception while building controls is reported to the user through
                    // SolidWorks and not rethrown, so construction still completes.
                    iSwApp.SendMsgToUser2(ex.Message, 0, 0);
                }
            }
            else
            {
                MessageBox.Show("Dieser Punkt konnte nicht erstellt worden!", ToString(), MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        /// <summary>
        /// Hierrein erstellen wir die einzeln Control auf den dierachten PMP
        /// </summary>
        protected bool AddControls()
        {
            IPropertyManagerPageControl oControl = null;
            string strBitmapFirst = "";
            string strBitmapSecond = "";
            string strBitmapThired = "";
            // The assembly reference is needed both to pull the embedded bitmaps and to read the
            // version number shown in the info label.
            Assembly assemblyThisAssembly = System.Reflection.Assembly.GetAssembly(GetType());
            BitmapHandler iBmp = new BitmapHandler();
            if (iBmp == null) return false;
            // CreateFileFromResourceBitmap returns a file name for a bitmap taken from the
            // assembly's resources; SolidWorks API bitmap calls take file names, not in-memory
            // images.
            m_pPropertyManagerPage.SetTitleBitmap2(iBmp.CreateFileFromResourceBitmap(ResourceIds.Power1Bmp, assemblyThisAssembly));
            //#####################################################################################################
            #region Copyright
            //-----------------------------------
            // Inforamtion zu Copyright erstellen
            //-----------------------------------
            m_infoGroup = (IPropertyManagerPageGroup)m_pPropertyManagerPage.AddGroupBox(
                GroupCopyrightID
                , ResourceIds.srGroupBoxCopyright
                , (int)swAddGroupBoxOptions_e.swGroupBoxOptions_Visible);
            // Each failed group or control creation stops the build with false, leaving every
            // later control unset.
            if (m_infoGroup == null) return false;
            oControl = (IPropertyManagerPageControl)m_infoGroup.AddControl(
                CopyrightID
                , (short)swPropertyManagerPageControlType_e.swControlType_Label
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , "");
            if (oControl == null) return false;
            m_infoLabel = (IPropertyManagerPageLabel)oControl;
            m_infoLabel.Caption = ResourceIds.srLabelVersion
                + assemblyThisAssembly.GetName().Version.ToString()
                + "\n\nCopyright © {DraveTra} 2021";
            m_infoLabel.Style = (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge;
            #endregion
            #region Sing Type
            //-----------------------------------
            // Pfeiltyp setzen
            //-----------------------------------
            m_pSignTypeGroup = (IPropertyManagerPageGroup)m_pPropertyManagerPage.AddGroupBox(
                GroupSignID
                , ResourceIds.srGroupBoxSign
                , (int)(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible | swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded));
            // The three checkable bitmap buttons in this group act as a choice of symbol type;
            // their exclusivity is enforced in OnButtonPress, not by the control type.
            if (m_pSignTypeGroup == null) return false;
            //Die Schalt Schaltfläche braucht eine weitere Control
            oControl = (IPropertyManagerPageControl)m_pSignTypeGroup.AddControl(
                Sign1ID
                , (short)swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , "");
            if (oControl == null) return false;
            m_pSign1Option = (IPropertyManagerPageBitmapButton)oControl;
            // Left and Top are set after AddControl to place the three buttons side by side at
            // Left 10, 30 and 50 on the same Top 40.
            oControl.Left = 10;
            oControl.Top = 40;
            //Die Bitmaps zuweisen
            strBitmapFirst = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol0, assemblyThisAssembly);
            // Each button gets three bitmaps, for its normal, hover and pressed look, in the order
            // SetBitmapsByName expects.
            strBitmapSecond = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol0Over, assemblyThisAssembly);
            strBitmapThired = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol0Down, assemblyThisAssembly);
            m_pSign1Option.SetBitmapsByName(strBitmapFirst, strBitmapSecond, strBitmapThired);
            // Sign1 starts checked here, but the init block further down sets all three again from
            // the loaded symbol.
            m_pSign1Option.Checked = true;

            oControl = (IPropertyManagerPageControl)m_pSignTypeGroup.AddControl(
                Sign2ID
                , (short)swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , "");
            if (oControl == null) return false;
            oControl.Left = 30;
            oControl.Top = 40;
            m_pSign2Option = (IPropertyManagerPageBitmapButton)oControl;
            strBitmapFirst = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol1, assemblyThisAssembly);
            strBitmapSecond = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol1Over, assemblyThisAssembly);
            strBitmapThired = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol1Down, assemblyThisAssembly);
            m_pSign2Option.SetBitmapsByName(strBitmapFirst, strBitmapSecond, strBitmapThired);
            m_pSign2Option.Checked = false;

            oControl = (IPropertyManagerPageControl)m_pSignTypeGroup.AddControl(
                Sign3ID
                , (short)swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , "");
            if (oControl == null) return false;
            oControl.Left = 50;
            oControl.Top = 40;
            m_pSign3Option = (IPropertyManagerPageBitmapButton)oControl;
            strBitmapFirst = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol2, assemblyThisAssembly);
            strBitmapSecond = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol2Over, assemblyThisAssembly);
            strBitmapThired = iBmp.CreateFileFromResourceBitmap(ResourceIds.SFSymbol2Down, assemblyThisAssembly);
            m_pSign3Option.SetBitmapsByName(strBitmapFirst, strBitmapSecond, strBitmapThired);
            m_pSign3Option.Checked = false;
            #endregion
            #region Sing Layout
            
            m_forSignGroup = (IPropertyManagerPageGroup)m_pPropertyManagerPage.AddGroupBox(
                GroupSignLayoutID
                , ResourceIds.srGroupSignLayout
                , (int)(swAddGroupBoxOptions_e.swGroupBoxOptions_Visible | swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded));
            // This group holds the editable combo boxes and the preview button, placed by Left and
            // Top on one layout grid.
            if (m_forSignGroup == null) return false;
            #region MaximumRoughness
            
            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                MaximumRoughnessID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.MaximumRoughness);
            if (oControl == null) return false;
            oControl.Left = 10;
            oControl.Top = 40;
            // Width 18 is used for the short value fields; the longer text fields below use 40.
            oControl.Width = 18;
            m_MaximumRoughness = (IPropertyManagerPageCombobox)oControl;
            // The editable text style lets the user type a value that is not in the list; OnClose
            // reads the typed text, not only a listed item.
            m_MaximumRoughness.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region MinimumRoughness
            
            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                MinimumRoughnessID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.MinimumRoughness);
            if (oControl == null) return false;
            oControl.Left = 10;
            oControl.Top = 60;
            oControl.Width = 18;
            m_MinimumRoughness = (IPropertyManagerPageCombobox)oControl;
            m_MinimumRoughness.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region MaterialRemovalAllowance

            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                MaterialRemovalAllowanceID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.MaterialRemovalAllowance);
            if (oControl == null) return false;
            oControl.Left = 10;
            oControl.Top = 100;
            oControl.Width = 18;
            m_MaterialRemovalAllowance = (IPropertyManagerPageCombobox)oControl;
            m_MaterialRemovalAllowance.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region Symbol

            //-----------------------------------
            // Vorschau Symbol hinzufügen
            //-----------------------------------	
            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                SignPreviewID
                , (short)swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , "");
            if (oControl == null) return false;
            oControl.Left = 30;
            oControl.Top = 60;
            // The preview button is disabled, so it only shows the fixed no-preview bitmap and
            // does not produce button presses.
            oControl.Enabled = false;
            m_pSignPreview = (IPropertyManagerPageBitmapButton)oControl;
            // The same bitmap is used for all three states, so the preview looks the same on hover
            // and press.
            strBitmapFirst = iBmp.CreateFileFromResourceBitmap(ResourceIds.NoSymbolPreview, assemblyThisAssembly);
            strBitmapSecond = iBmp.CreateFileFromResourceBitmap(ResourceIds.NoSymbolPreview, assemblyThisAssembly);
            strBitmapThired = iBmp.CreateFileFromResourceBitmap(ResourceIds.NoSymbolPreview, assemblyThisAssembly);
            m_pSignPreview.SetBitmapsByName(strBitmapFirst, strBitmapSecond, strBitmapThired);
            #endregion
            #region ProductionMethod

            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                ProductionMethodID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.ProductionMethod);
            if (oControl == null) return false;
            oControl.Left = 60;
            oControl.Top = 40;
            oControl.Width = 40;
            m_ProductionMethod = (IPropertyManagerPageCombobox)oControl;
            m_ProductionMethod.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region SamplingLength

            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                SamplingLengthID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.SamplingLength);
            if (oControl == null) return false;
            oControl.Left = 60;
            oControl.Top = 70;
            oControl.Width = 18;
            m_SamplingLength = (IPropertyManagerPageCombobox)oControl;
            m_SamplingLength.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region OtherRoughness
            
            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                OtherRoughnessValueID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.OtherRoughnessValue);
            if (oControl == null) return false;
            oControl.Left = 80;
            oControl.Top = 70;
            oControl.Width = 18;
            m_OtherRoughnessValue = (IPropertyManagerPageCombobox)oControl;
            m_OtherRoughnessValue.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region RoughnessSpacing
            
            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                RoughnessSpacingID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.RoughnessSpacing);
            if (oControl == null) return false;
            oControl.Left = 60;
            oControl.Top = 100;
            oControl.Width = 40;
            m_RoughnessSpacing = (IPropertyManagerPageCombobox)oControl;
            m_RoughnessSpacing.Style = (int)swPropMgrPageComboBoxStyle_e.swPropMgrPageComboBoxStyle_EditableText;
            #endregion
            #region DirectionOfLay
            
            oControl = (IPropertyManagerPageControl)m_forSignGroup.AddControl(
                DirectionOfLayID
                , (short)swPropertyManagerPageControlType_e.swControlType_Combobox
                , ""
                , (int)swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent
                , (int)swAddControlOptions_e.swControlOptions_Enabled | (int)swAddControlOptions_e.swControlOptions_Visible
                , ResourceIds.DirectionOfLay);
            if (oControl == null) return false;
            oControl.Left = 60;
            oControl.Top = 130;
            oControl.Width = 40;
            // Unlike the other combo boxes, this one keeps the default style, because it is filled
            // from a fixed list and read by selected index in OnClose.
            m_DirectionOfLay = (IPropertyManagerPageCombobox)oControl;

            #region Init Valus

            // The returned symbol supplies the starting type, values and lay direction; every init
            // call below dereferences it.
            SFSymbol poSymbol = m_SFSymbolList.jx76av40l5();

            // Each button is checked only if the symbol's type matches its kind; the following
            // test falls back to Sign1 so exactly one type is checked when the symbol has some
            // other type.
            m_pSign1Option.Checked = poSymbol.SFSymbolGetType == swSFSymType_e.swSFBasic;
            m_pSign2Option.Checked = poSymbol.SFSymbolGetType == swSFSymType_e.swSFMachining_Req;
            m_pSign3Option.Checked = poSymbol.SFSymbolGetType == swSFSymType_e.swSFDont_Machine;
            if ((false == m_pSign1Option.Checked) && (false == m_pSign2Option.Checked) && (false == m_pSign3Option.Checked))
            {
                m_pSign1Option.Checked = true;
            }

            // Each combo box gets the matching Option list and the symbol's current value, which
            // is selected or appended if absent.
            FillComboboxWithValue(m_MaximumRoughness,
                m_Option.MaximumRoughness,
                poSymbol.MaximumRoughness);
            FillComboboxWithValue(m_MinimumRoughness,
                m_Option.MinimumRoughness,
                poSymbol.MinimumRoughness);
            FillComboboxWithValue(m_MaterialRemovalAllowance,
                m_Option.MaterialRemovalAllowance,
                poSymbol.MaterialRemovalAllowance);
            FillComboboxWithValue(m_ProductionMethod,
                m_Option.ProductionMethod,
                poSymbol.ProductionMethod);
            FillComboboxWithValue(m_SamplingLength,
                m_Option.SamplingLength,
                poSymbol.SamplingLength);
            FillComboboxWithValue(m_OtherRoughnessValue,
                m_Option.OtherRoughnessValue,
                poSymbol.OtherRoughnessValue);
            FillComboboxWithValue(m_RoughnessSpacing,
                m_Option.RoughnessSpacing,
                poSymbol.RoughnessSpacing);

            // The order of these captions must match the index mapping in OnClose's switch. The
            // initial selection is the lay direction enum cast to int, so the list order must also
            // follow that enum's integer values.
            string[] strDirectionOfLayList = {
                ResourceIds.nonDirectionOfLayList
                ,ResourceIds.circularDirectionOfLayList
                ,ResourceIds.crossedDirectionOfLayList
                ,ResourceIds.multiDirectionalDirectionOfLayList
                ,ResourceIds.parallelDirectionOfLayList
                ,ResourceIds.perpendicularDirectionOfLayList
                ,ResourceIds.radialDirectionOfLayList
                ,ResourceIds.particulateDirectionOfLayList };
            FillComboboxWithSelection(m_DirectionOfLay, strDirectionOfLayList, (int)poSymbol.DirectionOfLay);
            #endregion
            #endregion
            #endregion

            return true;
        }
        #endregion

        /// <summary>
        /// Anzeige des PropertyManagerPage
        /// </summary>
        public void Show()
        {
            // Displays the page built in the constructor; calling it when page creation failed
            // would dereference a null page.
            m_pPropertyManagerPage.Show();
        }

        /// <summary>
        /// Fills a combo box from a list and selects the entry equal to init, appending init as a
        /// new last item when no match is found. Example: list {"a","b","c"}, init "b" gives index
        /// 1 and selection 1; init "x" builds {"a","b","c","x"} and selects 3. Returns true on
        /// every path.
        /// </summary>
        private bool FillComboboxWithValue(IPropertyManagerPageCombobox poPMPCombobox, string[] psArrStr,
            string init)
        {
            // Clearing first lets the method be called again on the same control without
            // duplicating items.
            poPMPCombobox.Clear();
            // This is the same array object as psArrStr, so the empty-to-null rewrite in the loop
            // also changes the caller's Option array.
            string[] strArrayToFil = psArrStr;

            // Empty strings are turned into null both here and in the list so that an empty
            // initial value matches an empty list entry.
            if (init == "") { init = null; }
            int arrayindex = -1;
            // The loop runs to Length - 1, so for a three-item list only indexes 0 and 1 are
            // compared with init; on several matches the last one wins.
            for (int nounce = 0; nounce < strArrayToFil.Length - 1; nounce += 1)
            {
                if (strArrayToFil[nounce] == "") { strArrayToFil[nounce] = null; }
                if (strArrayToFil[nounce] == init) { arrayindex = nounce; }
            }
            if (arrayindex == -1)
            {
                // With an empty list and a null init nothing is appended and arrayindex stays -1,
                // so no selection is made below.
                if (strArrayToFil.Length > 0 || init != null)
                {
                    string[] temp = strArrayToFil;
                    // Arrays have a fixed length, so a new array one slot longer is made and the
                    // old items copied before appending init.
                    strArrayToFil = new string[temp.Length + 1];
                    int arrayLength = temp.Length;
                    for (int nounce = 0; nounce < arrayLength; nounce += 1)
                    {
                        strArrayToFil[nounce] = temp[nounce];
                    }
                    arrayLength += 1;
                    // arrayLength was just raised by one, so arrayLength - 1 is the new last slot,
                    // which becomes the selected index.
                    strArrayToFil.SetValue(init, arrayLength - 1);

                    arrayindex = (arrayLength - 1);
                }
            }
            poPMPCombobox.AddItems(strArrayToFil);
            if (arrayindex != -1)
            {
                // CurrentSelection takes a short, so the index is cast; a list longer than short's
                // range would not fit.
                poPMPCombobox.CurrentSelection = (short)arrayindex;
            }
            return true;
        }

        /// <summary>
        /// Replaces the items and selects by position; init is used as an index as given, with no
        /// range check against the list.
        /// </summary>
        private bool FillComboboxWithSelection(IPropertyManagerPageCombobox poPMPCombobox, string[] psArrStr,
           int init)
        {
            poPMPCombobox.Clear();
            poPMPCombobox.AddItems(psArrStr);
            poPMPCombobox.CurrentSelection = (short)init;

            return true;
        }
        #region IPropertyManagerPage2Handler2 Members

        /// <summary>
        /// Wenn der Aufrufende Addin beendet wird ohne das das Pfeil-Szmbol erstellt wird, werden innalidwert zurück gegeben, diese vermehren noch siede Änderung, also muss man die nächsten codezeilen für dieses Falls initilasiert werden
        /// </summary>
        public void AfterClose()
        {
            // Runs only when OnClose flagged the close reason, calling the symbol-list method with
            // -1 and null.
            if (m_isClosing == true)
            {
                m_SFSymbolList.jUKUzCiO2t(-1, null);
            }
        }

        /// <summary>
        /// Checkbox events need no handling because the page has no checkbox controls.
        /// </summary>
        public void OnCheckboxCheck(int id, bool status)
        {
        }

        /// <summary>
        /// Schließt und erzeugt den PMP falls es noch nicht vorhanden ist 
        /// Bei dem Abbruch oder schließen wird eine nicht\n
        /// gesetzt Variable in den Bilblothek zurück gegeben
        /// https://help.solidworks.com/2017/English/api/sldworksapiprogguide/Exercises/PropertyManager-Exercise.htm?id=4990eef40216444e9fd9fb13fe7af8f5#.Xtkiuy2ZPlw
        /// </summary>
        public void OnClose(int reason)
        {
            // The flag is reset at the start so a stale value from an earlier close cannot reach
            // AfterClose.
            m_isClosing = false;
            //Variable für die Symbolzeichnung
            swSFSymType_e m_SFSymbol = swSFSymType_e.swSFBasic;

            // The checks run in order with no else, so if more than one button were checked the
            // last checked one wins; with none checked the type stays basic.
            if (m_pSign1Option.Checked)
            {
                m_SFSymbol = swSFSymType_e.swSFBasic;
            }
            if (m_pSign2Option.Checked)
            {
                m_SFSymbol = swSFSymType_e.swSFMachining_Req;
            }
            if (m_pSign3Option.Checked)
            {
                m_SFSymbol = swSFSymType_e.swSFDont_Machine;
            }

            // Maps the selected position in the direction list back to the lay enum; positions
            // outside 0 to 7, such as -1 for no selection, keep swSFNone.
            swSFLaySym_e eDirectionOfLay = swSFLaySym_e.swSFNone;
            int layIndex = m_DirectionOfLay.CurrentSelection;
            switch (layIndex)
            {
                case 0:
                    eDirectionOfLay = swSFLaySym_e.swSFNone;
                    break;
                case 1:
                    eDirectionOfLay = swSFLaySym_e.swSFCircular;
                    break;
                case 2:
                    eDirectionOfLay = swSFLaySym_e.swSFCross;
                    break;
                case 3:
                    eDirectionOfLay = swSFLaySym_e.swSFMultiDir;
                    break;
                case 4:
                    eDirectionOfLay = swSFLaySym_e.swSFParallel;
                    break;
                case 5:
                    eDirectionOfLay = swSFLaySym_e.swSFPerp;
                    break;
                case 6:
                    eDirectionOfLay = swSFLaySym_e.swSFRadial;
                    break;
                case 7:
                    eDirectionOfLay = swSFLaySym_e.swSFParticulate;
                    break;
            }

            SFSymbol m_SymbolToUse = null;

            // A new symbol is built from the page's state on every close, whatever the close
            // reason.
            m_SymbolToUse = new SFSymbol();

            // The -1 index reads each combo box's current text, which includes values the user
            // typed in the editable fields. The three empty strings and false fill the remaining
            // Init2 arguments.
            if (!m_SymbolToUse.Init2(m_SFSymbol,
                m_MaximumRoughness[-1],
                m_MinimumRoughness[-1],
                m_MaterialRemovalAllowance[-1],
                m_ProductionMethod[-1],
                m_SamplingLength[-1],
                m_OtherRoughnessValue[-1],
                m_RoughnessSpacing[-1],
                eDirectionOfLay,
                "",
                "",
                "",
                false))
            {
                // A false result from Init2 raises an exception out of the close callback, so
                // siy6Cqeivh is not called in that case.
                throw new ArgumentNullException();
            }

            // The built symbol is handed over before the reason is examined, so cancel and closed
            // reasons pass it on as well.
            m_SFSymbolList.siy6Cqeivh(m_SymbolToUse);
            // Closed, both unknown reasons and Cancel leave the flag false; every other reason
            // sets it so AfterClose runs its call.
            switch (reason)
            {
                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Closed:
                    break;
                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_UnknownReason:
                    break;
                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Cancel:
                    break;
                case (int)swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Unknown:
                    break;
                default:
                    m_isClosing = true;
                    break;
            }
        }

        public void OnComboboxEditChanged(int id, string text)
        {
        }

        public int OnActiveXControlCreated(int id, bool status)
        {
            // Returning -1 from this callback is acceptable here because the page creates no
            // ActiveX controls.
            return -1;
        }

        public void OnButtonPress(int id)
        {
            // Makes the three type buttons behave as a radio group: the pressed one is checked,
            // the other two are cleared. A press from any other ID clears all three, which OnClose
            // then reads as the basic type.
            m_pSign1Option.Checked = Sign1ID == id;
            m_pSign2Option.Checked = Sign2ID == id;
            m_pSign3Option.Checked = Sign3ID == id;
        }

        /// <summary>
        /// Selection changes are not tracked; OnClose reads each combo box's state directly when
        /// the page closes.
        /// </summary>
        public void OnComboboxSelectionChanged(int id, int item)
        {

        }

        /// <summary>
        /// No group on this page is created with a checkbox, so there is nothing to handle here.
        /// </summary>
        public void OnGroupCheck(int id, bool status)
        {

        }

        /// <summary>
        /// Collapsing or expanding a group changes no stored state.
        /// </summary>
        public void OnGroupExpand(int id, bool status)
        {

        }

        /// <summary>
        /// Öffnet die Hilfedatei im PDF-Viewer
        /// </summary>
        public bool OnHelp()
        {
            // The guide is looked for next to the executing assembly's file, so it must be
            // deployed in the same folder as the add-in.
            string m_SurfaceFinishHelpPfad = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\DraveTra-User-Guid.pdf";
            if (File.Exists(m_SurfaceFinishHelpPfad))
            {
                // Process.Start with a file path opens it through the shell's file association, so
                // whichever program is registered for PDF files shows it.
                System.Diagnostics.Process.Start(m_SurfaceFinishHelpPfad);
            }
            else
            {
                // A missing file is reported through SolidWorks with the full path so the user can
                // see where the guide was expected.
                iSwApp.SendMsgToUser("Die Hilfedatei konnte nicht gefunden werden! Dateipfad: "+ m_SurfaceFinishHelpPfad);
            }
            // Returns true on both paths, including when the file was not found.
            return true;
        }
        /// <summary>
        /// The page has no list boxes, so this event never carries data worth handling.
        /// </summary>
        public void OnListboxSelectionChanged(int id, int item)
        {

        }

        /// <summary>
        /// The page is a single page, so moving forward is always allowed and does nothing.
        /// </summary>
        public bool OnNextPage()
        {
            return true;
        }

        /// <summary>
        /// Hier werden Nummern im PMP eingetragen
        /// </summary>
        public void OnNumberboxChanged(int id, double val)
        {

        }

        /// <summary>
        /// No option controls are added, so this callback has nothing to update.
        /// </summary>
        public void OnOptionCheck(int id)
        {
        }

        /// <summary>
        /// As with OnNextPage, allowing the move is harmless on a single page.
        /// </summary>
        public bool OnPreviousPage()
        {
            return true;
        }

        /// <summary>
        /// The page has no selection boxes, so none of the selection box callbacks need any work.
        /// </summary>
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

        /// <summary>
        /// Text boxes are not used on this page; combo box text is read at close instead.
        /// </summary>
        public void OnTextboxChanged(int id, string text)
        {

        }

        #endregion
        #endregion
    }
}
