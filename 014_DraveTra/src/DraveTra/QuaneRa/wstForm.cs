/*
 * Lets the user either insert a sketch block, loaded from a block file, into the active SolidWorks
 * document, or rewrite the text attributes of a block instance that is already selected.
 * wstForm_Load reads the selection to choose between these two modes, fills the value lists from
 * the add-in options and sets up the preview. While the user edits, the control handlers keep the
 * marker labels, captions, value labels, panel positions and symbol picture in step with the
 * inputs. On OK, the multiplier and value texts are joined into one attribute string and written
 * to one of three block attributes, chosen by the position list; an inserted instance is left in
 * ReturnValue. editedBlockInstance is set only in Load and is the shared state that switches OK
 * from inserting to updating.
 */
namespace DraveTra.QuaneRa {
    using SolidWorks.Interop.sldworks;
    using System;
    using System.Drawing;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Defines the <see cref="wstForm" />.
    /// </summary>
    public partial class wstForm : Form {
        // Needed to calculate the right panel positions on displays with different DPI
        [DllImport("gdi32.dll")] static extern int GetDeviceCaps(IntPtr hdc, int nIndex);
        /// <summary>
        /// GDI capability indexes passed to GetDeviceCaps. VERTRES gives the logical screen height
        /// in pixels, DESKTOPVERTRES the physical height, and LOGPIXELSY the vertical pixels per
        /// logical inch; GetScreenScalingFactor compares them to find the display scaling.
        /// </summary>
        private enum DeviceCap {
            VERTRES = 10,
            DESKTOPVERTRES = 117,
            LOGPIXELSY = 90,
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="wstForm"/> class.
        /// </summary>
        /// <param name="swApp_IN">The application.</param>
        /// <param name="userAddin_IN">The add-in.</param>
        /// <param name="bAllowEdit_IN">Whether a selected symbol may be edited.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public wstForm(SldWorks swApp_IN, SwAddin userAddin_IN, bool bAllowEdit_IN) {
            // The application, add-in and edit flag are only stored here. The selection is read in
            // wstForm_Load, so the mode follows what is selected when the form loads, not what was
            // selected when it was built.
            InitializeComponent();
            swApp = swApp_IN;
            userAddin = userAddin_IN;
            allowEdit = bAllowEdit_IN;
        }

        /// <summary>
        /// Shows the image of the first symbol type.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void firstSymbolRadioButton_CheckedChanged(object sender, System.EventArgs e) {
            // Passes the first symbol's key to ShowSymbolImage. The handler does not test Checked,
            // so it runs on every CheckedChanged of this button, including when the button turns
            // off.
            ShowSymbolImage(StringTable.StringTable.OT6dmPHBZC(18620));
        }

        /// <summary>
        /// Shows the image that belongs to a symbol type.
        /// </summary>
        /// <param name="symbolName">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void ShowSymbolImage(string symbolName) {
            // Stays empty until one of the three symbol keys matches. A key that matches none of
            // them returns before the picture box is touched, so the previous image remains.
            string imageName = "";

            if (symbolName == StringTable.StringTable.OT6dmPHBZC(18620)) {
                imageName = StringTable.StringTable.OT6dmPHBZC(18686);
            }
            else if (symbolName == StringTable.StringTable.OT6dmPHBZC(18644)) {
                imageName = StringTable.StringTable.OT6dmPHBZC(18712);
            }
            else if (symbolName == StringTable.StringTable.OT6dmPHBZC(18664)) {
                imageName = StringTable.StringTable.OT6dmPHBZC(18734);
            }
            else {
                return;
            }

            // The embedded resource name is a string-table prefix, then the image name, then a
            // string-table suffix. Renaming an embedded image therefore needs the matching
            // string-table entry to change with it.
            Bitmap symbolImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(18758) + imageName + StringTable.StringTable.OT6dmPHBZC(1760)));
            // Magenta pixels become transparent, so those areas of the image show the picture
            // box's control-coloured background. Load applies the same treatment to the images it
            // sets directly.
            symbolImage.MakeTransparent(Color.Magenta);
            symbolPictureBox.Image = symbolImage;

        }

        /// <summary>
        /// Inserts the symbol block or updates the selected one.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void okButton_Click(object sender, System.EventArgs e) {
            int positionIndex;
            // Works on whichever document is active when OK is pressed, not the one that was
            // active when the form opened.
            ModelDoc2 ActiveModelDocument = (ModelDoc2)swApp.ActiveDoc;
            SketchManager SketchManager = ActiveModelDocument.SketchManager;
            MathUtility MathUtil = (MathUtility)swApp.GetMathUtility();
            // The origin (0, 0, 0) is kept in the field and used as the insertion point both for a
            // block loaded from file and for a new instance of an existing definition.
            originPoint = MathUtil.CreatePoint(new double[3] { 0.0, 0.0, 0.0 });
            string addinPath = "";
            // GetDataPath fills addinPath by reference for the given key. The block files are
            // looked up in that folder further down.
            userAddin.SFCore.GetDraveTraLibrary.GetDataPath(StringTable.StringTable.OT6dmPHBZC(7058), ref addinPath);

            string SafilePath = "";
            string MassstringBeide = "";
            string MassstringSingle = "";
            string MassstringTriple = "";
            // Each part string is the multiplier text, a string-table separator, and then the
            // value text with one string-table text replaced by another. For multiplier M and
            // value V, the part is M, the separator, then V. All three parts are built whether or
            // not they are used.
            MassstringSingle = singleMultiplierComboBox.Text;
            MassstringSingle = MassstringSingle + StringTable.StringTable.OT6dmPHBZC(15922);
            MassstringSingle = MassstringSingle + singleValueComboBox.Text.Replace(StringTable.StringTable.OT6dmPHBZC(7098), StringTable.StringTable.OT6dmPHBZC(7092));
            MassstringBeide = firstMultiplierComboBox.Text;
            MassstringBeide = MassstringBeide + StringTable.StringTable.OT6dmPHBZC(15922);
            MassstringBeide = MassstringBeide + firstValueComboBox.Text.Replace(StringTable.StringTable.OT6dmPHBZC(7098), StringTable.StringTable.OT6dmPHBZC(7092));

            MassstringTriple = secondMultiplierComboBox.Text;
            MassstringTriple = MassstringTriple + StringTable.StringTable.OT6dmPHBZC(15922);
            MassstringTriple = MassstringTriple + secondValueComboBox.Text.Replace(StringTable.StringTable.OT6dmPHBZC(7098), StringTable.StringTable.OT6dmPHBZC(7092));
            // With two values, the first and second parts are joined by a second separator; Load
            // later splits on that separator and then on the first one. Without two values, the
            // single part is used alone. The block base name depends on both the symbol radio and
            // the value count, giving six names in all. The first symbol's name is the start
            // value, so a state with no radio checked still yields a name.
            if (twoValuesCheckBox.Checked == true) {
                MassstringBeide = MassstringBeide + StringTable.StringTable.OT6dmPHBZC(18802) + MassstringTriple;
                SafilePath = StringTable.StringTable.OT6dmPHBZC(18808);
                if (firstSymbolRadioButton.Checked == true) {
                    SafilePath = StringTable.StringTable.OT6dmPHBZC(18808);
                }
                if (secondSymbolRadioButton.Checked == true) {
                    SafilePath = StringTable.StringTable.OT6dmPHBZC(18844);
                }
                if (thirdSymbolRadioButton.Checked == true) {
                    SafilePath = StringTable.StringTable.OT6dmPHBZC(18892);
                }
            }
            else {
                MassstringBeide = MassstringSingle;
                SafilePath = StringTable.StringTable.OT6dmPHBZC(18942);
                if (firstSymbolRadioButton.Checked == true) {
                    SafilePath = StringTable.StringTable.OT6dmPHBZC(18942);
                }
                if (secondSymbolRadioButton.Checked == true) {
                    SafilePath = StringTable.StringTable.OT6dmPHBZC(18976);
                }
                if (thirdSymbolRadioButton.Checked == true) {
                    SafilePath = StringTable.StringTable.OT6dmPHBZC(19008);
                }
            }
            // definitionFound records whether the document already holds a block definition whose
            // feature name equals SafilePath. The comparison uses ==, so it is exact and
            // case-sensitive, unlike the lower-cased checks in Load.
            SketchBlockDefinition blockDefinition = null;
            bool definitionFound = false;
            // A null editedBlockInstance means insert mode. Load sets editedBlockInstance only for
            // a selected block that it accepts for editing.
            if (editedBlockInstance == null) {
                dynamic definitions = SketchManager.GetSketchBlockDefinitions();
                if ((definitions != null)) {
                    foreach (dynamic item in definitions) {
                        SketchBlockDefinition definition = ((SketchBlockDefinition)(item));
                        if (definition.GetFeature().Name == SafilePath) {
                            blockDefinition = definition;
                            definitionFound = true;
                            break;
                        }
                    }
                }
                // The file path is addinPath, then SafilePath plus a string-table extension. The
                // existence check wraps both branches, so when the file is missing no instance is
                // placed, even if a matching definition is already in the document; only the
                // message box appears.
                string blockFilePath = System.IO.Path.Combine(addinPath, (SafilePath + StringTable.StringTable.OT6dmPHBZC(19042)));
                if (System.IO.File.Exists(blockFilePath)) {
                    if (((blockDefinition == null)
                                && (definitionFound == false))) {
                        // Runs only when no matching definition was found; both flags are set
                        // together in the loop, so they agree here. The block is loaded from the
                        // file at the origin, not linked to the file (false), at scale 1.0 and
                        // angle 0.0.
                        blockDefinition = SketchManager.MakeSketchBlockFromFile(originPoint, blockFilePath, false, 1.0, 0.0);
                    }
                    SketchBlockInstance blockInstance = null;
                    // A definition that is already in the document gets a fresh instance at the
                    // origin. A definition just loaded from the file is used through its first
                    // existing instance instead, in the else branch.
                    if (definitionFound) {
                        if ((blockDefinition != null)) {
                            blockInstance = SketchManager.InsertSketchBlockInstance(blockDefinition, originPoint, 1.0, 0.0);
                            positionIndex = positionComboBox.SelectedIndex;
                            // The position index picks which of the three attributes carries the
                            // text; the other two are set to empty, so exactly one is filled.
                            // Index -1 (nothing chosen), or any index past 2, falls to the last
                            // branch and writes like index 0. Load relies on this when it takes
                            // the first non-empty attribute to recover the position.
                            if (positionIndex == 0) {
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), MassstringBeide);
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                            }
                            else if (positionIndex == 1) {
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), "");
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), MassstringBeide);
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                            }
                            else if (positionIndex == 2) {
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), "");
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), MassstringBeide);
                            }
                            else {
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), MassstringBeide);
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                                blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                            }
                        }
                    }
                    else {
                        if (blockDefinition != null) {
                            dynamic instances = blockDefinition.GetInstances();
                            // When the newly loaded definition has no instance, its feature is
                            // selected alone (append false, mark -1) and removed with EditDelete,
                            // so no unused definition stays in the document. blockInstance stays
                            // null and ReturnValue is not set.
                            if ((blockDefinition.GetInstanceCount() > 0)) {
                                blockInstance = ((SketchBlockInstance)(instances[0]));
                                positionIndex = positionComboBox.SelectedIndex;
                                if (positionIndex == 0) {
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), MassstringBeide);
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                                }
                                else if (positionIndex == 1) {
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), "");
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), MassstringBeide);
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                                }
                                else if (positionIndex == 2) {
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), "");
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), MassstringBeide);
                                }
                                else {
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), MassstringBeide);
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                                    blockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                                }
                            }
                            else {
                                blockDefinition.GetFeature().Select2(false, -1);
                                ActiveModelDocument.EditDelete();
                            }
                        }
                    }
                    // The new instance is selected on its own, with false meaning do not append to
                    // the selection. ReturnValue is the only output of an insert; the caller reads
                    // it, or it is passed on at the end of this method.
                    if ((blockInstance != null)) {
                        blockInstance.Select(false, null);
                        if (selectedEntity != null) {
                            selectedEntity.Select2(false, -1);
                            blockInstance.SetLeader(1, 10);
                        }
                        ReturnValue = blockInstance;
                    }
                }
                else {
                    // The message text ends with the full path that was checked, so the user can
                    // see which file and folder were expected.
                    MessageBox.Show(this, (StringTable.StringTable.OT6dmPHBZC(19156) + blockFilePath), StringTable.StringTable.OT6dmPHBZC(19316));
                }
            }
            else {
                // Edit mode only rewrites the attributes of the selected instance, using the same
                // three-way position rule as insert. The block, its symbol type and its value
                // count stay unchanged, which is why Load disables those controls. ReturnValue is
                // not set on this path.
                switch (positionComboBox.SelectedIndex) {
                    case 0:
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), MassstringBeide);
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                        break;
                    case 1:
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), "");
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), MassstringBeide);
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                        break;
                    case 2:
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), "");
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), MassstringBeide);
                        break;
                    default:
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060), MassstringBeide);
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090), "");
                        editedBlockInstance.SetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122), "");
                        break;
                }

            }
            // A modal form just closes, leaving ReturnValue for the code that showed it. A
            // modeless form stays open and passes a newly inserted instance to the add-in's
            // GetDragSWXObject MouseDown; after an edit ReturnValue is null, so nothing further
            // happens.
            if (Modal) {
                Close();
            }
            else {
                if ((ReturnValue != null)) {
                    userAddin.GetDragSWXObject.MouseDown(ReturnValue);
                }
            }
        }

        /// <summary>
        /// Closes the form.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void cancelButton_Click(object sender, System.EventArgs e) {
            // Closes without touching ReturnValue. The field keeps whatever an earlier OK stored,
            // and stays null if nothing was inserted.
            Close();
        }

        /// <summary>
        /// Shows the image of the second symbol type.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void secondSymbolRadioButton_CheckedChanged(object sender, System.EventArgs e) {
            // Passes the second symbol's key to ShowSymbolImage, on both turning on and turning
            // off.
            ShowSymbolImage(StringTable.StringTable.OT6dmPHBZC(18644));
        }

        /// <summary>
        /// Shows the image of the third symbol type.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void thirdSymbolRadioButton_CheckedChanged(object sender, System.EventArgs e) {
            // Passes the third symbol's key to ShowSymbolImage, on both turning on and turning
            // off.
            ShowSymbolImage(StringTable.StringTable.OT6dmPHBZC(18664));
        }


        /// <summary>
        /// Shows exactly one of the three marker labels in the single-value preview for list index
        /// 0, 1 or 2. It hides all three for -1, which occurs when nothing is chosen or the
        /// selection is dropped.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void singleMultiplierComboBox_SelectedIndexChanged(object sender, System.EventArgs e) {
            int selectedIndex = singleMultiplierComboBox.SelectedIndex;
            switch (selectedIndex) {
                case 0:
                    singleMarker1Label.Visible = true;
                    singleMarker2Label.Visible = false;
                    singleMarker3Label.Visible = false;
                    break;
                case 1:
                    singleMarker1Label.Visible = false;
                    singleMarker2Label.Visible = true;
                    singleMarker3Label.Visible = false;
                    break;
                case 2:
                    singleMarker1Label.Visible = false;
                    singleMarker2Label.Visible = false;
                    singleMarker3Label.Visible = true;
                    break;
                default:
                    singleMarker1Label.Visible = false;
                    singleMarker2Label.Visible = false;
                    singleMarker3Label.Visible = false;
                    break;
            }

            // Only the second and third symbols change the caption above the single value, and
            // each has its own set of three texts by index. With the first symbol, or at index -1,
            // the caption keeps its current text.
            if (secondSymbolRadioButton.Checked == true) {
                int multiplierIndex = singleMultiplierComboBox.SelectedIndex;
                switch (multiplierIndex) {
                    case 0:
                        singleCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19376);
                        break;
                    case 1:
                        singleCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19396);
                        break;
                    case 2:
                        singleCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19418);
                        break;
                }
            }
            if (thirdSymbolRadioButton.Checked == true) {
                int multiplierIndex = singleMultiplierComboBox.SelectedIndex;
                switch (multiplierIndex) {
                    case 0:
                        singleCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19468);
                        break;
                    case 1:
                        singleCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19484);
                        break;
                    case 2:
                        singleCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19504);
                        break;
                }
            }
        }

        /// <summary>
        /// Switches between one and two values.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void twoValuesCheckBox_CheckedChanged(object sender, System.EventArgs e) {
            // The two layouts exclude each other. Checking shows the first and second inputs,
            // their captions and the double preview, and hides the single ones; unchecking does
            // the reverse. The first and second multiplier lists get two entries in two-value mode
            // and three in single mode, so index 2 cannot be picked there while two values are
            // shown. The single multiplier list is never rebuilt and keeps its items from the
            // designer resources.
            if (twoValuesCheckBox.Checked == true) {
                firstMultiplierComboBox.Visible = true;
                firstValueComboBox.Visible = true;
                secondMultiplierComboBox.Visible = true;
                secondValueComboBox.Visible = true;
                doublePreviewPanel.Visible = true;
                firstCaptionLabel.Visible = true;
                secondCaptionLabel.Visible = true;
                singleMultiplierComboBox.Visible = false;
                singleValueComboBox.Visible = false;
                singlePreviewPanel.Visible = false;
                singleCaptionLabel.Visible = false;
                firstMultiplierComboBox.Items.Clear();
                firstMultiplierComboBox.Items.AddRange(new object[] { StringTable.StringTable.OT6dmPHBZC(19548), StringTable.StringTable.OT6dmPHBZC(19554) });
                secondMultiplierComboBox.Items.Clear();
                secondMultiplierComboBox.Items.AddRange(new object[] { StringTable.StringTable.OT6dmPHBZC(19548), StringTable.StringTable.OT6dmPHBZC(19554) });
            }
            else {
                singleMultiplierComboBox.Visible = true;
                singleValueComboBox.Visible = true;
                singlePreviewPanel.Visible = true;
                singleCaptionLabel.Visible = true;
                firstMultiplierComboBox.Visible = false;
                firstValueComboBox.Visible = false;
                secondMultiplierComboBox.Visible = false;
                secondValueComboBox.Visible = false;
                doublePreviewPanel.Visible = false;
                firstCaptionLabel.Visible = false;
                secondCaptionLabel.Visible = false;
                firstMultiplierComboBox.Items.Clear();
                firstMultiplierComboBox.Items.AddRange(new object[] { StringTable.StringTable.OT6dmPHBZC(19548), StringTable.StringTable.OT6dmPHBZC(19554), StringTable.StringTable.OT6dmPHBZC(19560) });
                secondMultiplierComboBox.Items.Clear();
                secondMultiplierComboBox.Items.AddRange(new object[] { StringTable.StringTable.OT6dmPHBZC(19548), StringTable.StringTable.OT6dmPHBZC(19554), StringTable.StringTable.OT6dmPHBZC(19560) });
            }
            // Clears all six inputs after each switch, so values from one layout do not carry over
            // into the other. The value combos' TextChanged handlers then empty the preview labels
            // as well.
            firstMultiplierComboBox.Text = "";
            firstValueComboBox.Text = "";
            secondMultiplierComboBox.Text = "";
            secondValueComboBox.Text = "";
            singleMultiplierComboBox.Text = "";
            singleValueComboBox.Text = "";
        }

        /// <summary>
        /// Fills the form from the options and from a selected symbol block.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void wstForm_Load(object sender, System.EventArgs e) {
            // Load reads the active document's current selection, so the mode is fixed when the
            // form is shown.
            ModelDoc2 ActiveDoc = (ModelDoc2)swApp.ActiveDoc;
            SelectionMgr SelectionManger = (SelectionMgr)ActiveDoc.SelectionManager;

            // When the options list has entries, they replace the designer's seven items in all
            // three value lists. The lists are Sorted, so the entries appear in sorted order
            // rather than option order. An empty options list leaves the designer items in place.
            if (userAddin.GetOptions().Kantenangaben.Count() > 0) {
                firstValueComboBox.Items.Clear();
                firstValueComboBox.Items.AddRange(userAddin.GetOptions().Kantenangaben);
                secondValueComboBox.Items.Clear();
                secondValueComboBox.Items.AddRange(userAddin.GetOptions().Kantenangaben);
                singleValueComboBox.Items.Clear();
                singleValueComboBox.Items.AddRange(userAddin.GetOptions().Kantenangaben);
            }
            // A sketch block instance is selected
            if (((allowEdit == true)
                        && ((SelectionManger.GetSelectedObjectCount() == 1)
                            && (SelectionManger.GetSelectedObjectType3(1, -1) == (int)SolidWorks.Interop.swconst.swSelectType_e.swSelSUBSKETCHINST)))) {
                editedBlockInstance = (SketchBlockInstance)SelectionManger.GetSelectedObject6(1, -1);
                SketchBlockDefinition sbd = editedBlockInstance.Definition;
                selectedEntity = null;
                Feature blockFeature = sbd.GetFeature();
                // Only blocks whose lower-cased feature name contains this text are treated as
                // this add-in's symbols; any other selected block falls through to the insert
                // layout below with editedBlockInstance cleared, so OK inserts a new symbol.
                if ((blockFeature.Name.ToLower().Contains(StringTable.StringTable.OT6dmPHBZC(19566)) == true)) {
                    // Symbol type and value count are locked because OK in edit mode only rewrites
                    // attributes and cannot swap the block. The title and OK caption switch to
                    // their edit texts.
                    symbolTypeGroupBox.Enabled = false;
                    twoValuesCheckBox.Enabled = false;
                    Text = StringTable.StringTable.OT6dmPHBZC(18056);
                    okButton.Text = StringTable.StringTable.OT6dmPHBZC(19586);
                    int positionIndex = 0;
                    // Recovers the position as the first of the three attributes, in order, that
                    // is not empty; if all three are empty, the index stays 0. Setting
                    // SelectedIndex also fires the position handler, which places the preview
                    // panels.
                    if ((editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060)) != "")) {
                        positionIndex = 0;
                    }
                    else if ((editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090)) != "")) {
                        positionIndex = 1;
                    }
                    else if ((editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122)) != "")) {
                        positionIndex = 2;
                    }
                    positionComboBox.SelectedIndex = positionIndex;
                    string attributeValue = "";
                    switch (positionIndex) {
                        case 0:
                            attributeValue = editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060));
                            break;
                        case 1:
                            attributeValue = editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19090));
                            break;
                        case 2:
                            attributeValue = editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19122));
                            break;
                        default:
                            attributeValue = editedBlockInstance.GetAttributeValue(StringTable.StringTable.OT6dmPHBZC(19060));
                            break;
                    }

                    // The two-value separator marks a two-value text. If the box was unchecked,
                    // checking it fires twoValuesCheckBox_CheckedChanged, which rebuilds the
                    // multiplier lists and clears every input; that is why the fields are filled
                    // only after this line.
                    if (attributeValue.Contains(StringTable.StringTable.OT6dmPHBZC(18802))) {
                        twoValuesCheckBox.Checked = true;
                        singlePreviewPanel.Visible = false;
                        doublePreviewPanel.Visible = true;
                        // RemoveEmptyEntries drops empty pieces, such as one left by a separator
                        // at the very start, so pieces 0 and 1 are the two parts. Each part is
                        // then split on the first separator without removing empties, giving the
                        // multiplier at index 0 and the value at index 1.
                        string[] strBeide = attributeValue.Split(new string[] { StringTable.StringTable.OT6dmPHBZC(18802) }, StringSplitOptions.RemoveEmptyEntries);
                        string[] firstParts = strBeide[0].Split(new string[] { StringTable.StringTable.OT6dmPHBZC(15922) }, StringSplitOptions.None);
                        string[] secondParts = strBeide[1].Split(new string[] { StringTable.StringTable.OT6dmPHBZC(15922) }, StringSplitOptions.None);
                        string firstMultiplier = firstParts[0];
                        // The stored multiplier is matched against the three known multiplier
                        // texts and selected in the list. When this changes the index, the
                        // SelectedIndexChanged handler runs and updates the markers and caption.
                        if (firstMultiplier == StringTable.StringTable.OT6dmPHBZC(19548)) {
                            firstMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19548);
                        }
                        else if (firstMultiplier == StringTable.StringTable.OT6dmPHBZC(19554)) {
                            firstMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19554);
                        }
                        else if (firstMultiplier == StringTable.StringTable.OT6dmPHBZC(19560)) {
                            firstMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19560);
                        }
                        else {
                            firstMultiplierComboBox.SelectedItem = "";
                        }
                        // The value combos are editable, so a stored value that is not in the list
                        // is still shown as it is. The TextChanged handler copies it into the
                        // preview label.
                        firstValueComboBox.Text = firstParts[1];
                        string secondMultiplier = secondParts[0];
                        if (secondMultiplier == StringTable.StringTable.OT6dmPHBZC(19548)) {
                            secondMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19548);
                        }
                        else if (secondMultiplier == StringTable.StringTable.OT6dmPHBZC(19554)) {
                            secondMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19554);
                        }
                        else if (secondMultiplier == StringTable.StringTable.OT6dmPHBZC(19560)) {
                            secondMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19560);
                        }
                        else {
                            secondMultiplierComboBox.SelectedItem = "";
                        }
                        secondValueComboBox.Text = secondParts[1];
                    }
                    else {
                        // No two-value separator, so the text is one multiplier and one value.
                        // Setting the box to false fires its handler only if it was checked
                        // before.
                        twoValuesCheckBox.Checked = false;
                        singlePreviewPanel.Visible = true;
                        doublePreviewPanel.Visible = false;
                        string[] strSingle = attributeValue.Split(new string[] { StringTable.StringTable.OT6dmPHBZC(15922) }, StringSplitOptions.None);
                        string singleMultiplier = strSingle[0];
                        if (singleMultiplier == StringTable.StringTable.OT6dmPHBZC(19548)) {
                            singleMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19548);
                        }
                        else if (singleMultiplier == StringTable.StringTable.OT6dmPHBZC(19554)) {
                            singleMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19554);
                        }
                        else if (singleMultiplier == StringTable.StringTable.OT6dmPHBZC(19560)) {
                            singleMultiplierComboBox.SelectedItem = StringTable.StringTable.OT6dmPHBZC(19560);
                        }
                        else {
                            singleMultiplierComboBox.SelectedItem = "";
                        }
                        singleValueComboBox.Text = strSingle[1];
                    }
                    Assembly executingAssembly = Assembly.GetExecutingAssembly();
                    Stream imageStream = null;
                    // The lower-cased feature name is compared with six names, two per symbol, and
                    // each pair selects the same radio button and image. A name that passed the
                    // earlier check but matches none of the six falls back to the first symbol.
                    // Checking a radio runs its handler, and the picture is then set again
                    // directly from the stream below.
                    string featureName = blockFeature.Name.ToLower();
                    if (featureName == StringTable.StringTable.OT6dmPHBZC(19610)) {
                        firstSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19844));
                    }
                    else if (featureName == StringTable.StringTable.OT6dmPHBZC(19644)) {
                        secondSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19918));
                    }
                    else if (featureName == StringTable.StringTable.OT6dmPHBZC(19676)) {
                        thirdSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19988));
                    }
                    else if (featureName == StringTable.StringTable.OT6dmPHBZC(19710)) {
                        firstSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19844));
                    }
                    else if (featureName == StringTable.StringTable.OT6dmPHBZC(19746)) {
                        secondSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19918));
                    }
                    else if (featureName == StringTable.StringTable.OT6dmPHBZC(19794)) {
                        thirdSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19988));
                    }
                    else {
                        firstSymbolRadioButton.Checked = true;
                        imageStream = executingAssembly.GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19844));
                    }
                    Bitmap symbolImage = new Bitmap(imageStream);
                    symbolImage.MakeTransparent(Color.Magenta);
                    symbolPictureBox.Image = symbolImage;
                }
                else {
                    // The selected block is not accepted for editing, so the insert layout is set
                    // up exactly as in the final else branch, and editedBlockInstance is cleared
                    // so OK inserts.
                    editedBlockInstance = null;
                    symbolTypeGroupBox.Enabled = true;
                    twoValuesCheckBox.Enabled = true;
                    Text = StringTable.StringTable.OT6dmPHBZC(17874);
                    okButton.Text = StringTable.StringTable.OT6dmPHBZC(20060);
                    Bitmap symbolImage = new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19844)));
                    symbolImage.MakeTransparent(Color.Magenta);
                    symbolPictureBox.Image = symbolImage;
                    // Index 0 fires the position handler, which places the preview panels. The
                    // form then starts with one value and the first symbol.
                    positionComboBox.SelectedIndex = 0;
                    twoValuesCheckBox.Checked = false;
                    singlePreviewPanel.Visible = true;
                    firstSymbolRadioButton.Checked = true;
                }
            }
            else {
                // Reached when editing is not allowed or the selection is not a single block
                // instance. It sets the same insert defaults: first-symbol image, position 0, one
                // value, first symbol.
                symbolTypeGroupBox.Enabled = true;
                twoValuesCheckBox.Enabled = true;
                Text = StringTable.StringTable.OT6dmPHBZC(17874);
                okButton.Text = StringTable.StringTable.OT6dmPHBZC(20060);
                Bitmap symbolImage = new Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(StringTable.StringTable.OT6dmPHBZC(19844)));
                symbolImage.MakeTransparent(Color.Magenta);
                symbolPictureBox.Image = symbolImage;
                positionComboBox.SelectedIndex = 0;
                twoValuesCheckBox.Checked = false;
                singlePreviewPanel.Visible = true;
                firstSymbolRadioButton.Checked = true;
            }
        }

        /// <summary>
        /// Updates the preview and caption of the second value.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void secondMultiplierComboBox_SelectedIndexChanged(object sender, System.EventArgs e) {
            // Same rule as the single-value handler, applied to the second value's markers and
            // caption: one marker for index 0 to 2, none for -1, and a caption change only for the
            // second and third symbols.
            int selectedIndex = secondMultiplierComboBox.SelectedIndex;
            switch (selectedIndex) {
                case 0:
                    secondMarker1Label.Visible = true;
                    secondMarker2Label.Visible = false;
                    secondMarker3Label.Visible = false;
                    break;
                case 1:
                    secondMarker1Label.Visible = false;
                    secondMarker2Label.Visible = true;
                    secondMarker3Label.Visible = false;
                    break;
                case 2:
                    secondMarker1Label.Visible = false;
                    secondMarker2Label.Visible = false;
                    secondMarker3Label.Visible = true;
                    break;
                default:
                    secondMarker1Label.Visible = false;
                    secondMarker2Label.Visible = false;
                    secondMarker3Label.Visible = false;
                    break;
            }
            if (secondSymbolRadioButton.Checked == true) {
                int multiplierIndex = secondMultiplierComboBox.SelectedIndex;
                switch (multiplierIndex) {
                    case 0:
                        secondCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19376);
                        break;
                    case 1:
                        secondCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19396);
                        break;
                    case 2:
                        secondCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19418);
                        break;
                }
            }
            if (thirdSymbolRadioButton.Checked == true) {
                int multiplierIndex = secondMultiplierComboBox.SelectedIndex;
                switch (multiplierIndex) {
                    case 0:
                        secondCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19468);
                        break;
                    case 1:
                        secondCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19484);
                        break;
                    case 2:
                        secondCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19504);
                        break;
                }
            }
        }


        // Calculates the pixel value for the current display scaling
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private int Int32Pixels(int pixels) {
            // Scales base pixels by the current factor and truncates the result. At factor 1.5, 91
            // becomes 136.5 and then 136; at factor 1, it stays 91. The factor is queried from the
            // display again on every call.
            float Scaling_Factor = GetScreenScalingFactor();
            return (int)(pixels * Scaling_Factor);
        }


        /// <summary>
        /// Moves the preview panels to the chosen text position.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void positionComboBox_SelectedIndexChanged(object sender, System.EventArgs e) {
            float Scaling_Factor = GetScreenScalingFactor();
            // Each position index has fixed base coordinates for both preview panels. At each
            // position the single panel sits at the same x as the double panel but lower, for
            // example 102 against 80 for index 0. Index -1, or any other index, uses index 0's
            // coordinates. The numbers are in 96-DPI pixels and are scaled by Int32Pixels.
            switch (positionComboBox.SelectedIndex) {
                case 0:
                    doublePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(91), Int32Pixels(80));
                    singlePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(91), Int32Pixels(102));
                    break;
                case 1:
                    doublePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(65), Int32Pixels(29));
                    singlePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(65), Int32Pixels(49));
                    break;
                case 2:
                    doublePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(220), Int32Pixels(116));
                    singlePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(220), Int32Pixels(128));
                    break;
                default:
                    doublePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(91), Int32Pixels(80));
                    singlePreviewPanel.Location = new System.Drawing.Point(Int32Pixels(91), Int32Pixels(102));
                    break;
            }
        }

        /// <summary>
        /// Updates the preview and caption of the first value.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void firstMultiplierComboBox_SelectedIndexChanged(object sender, System.EventArgs e) {
            // Same rule as the single-value handler, applied to the first value's markers and
            // caption.
            int selectedIndex = firstMultiplierComboBox.SelectedIndex;
            switch (selectedIndex) {
                case 0:
                    firstMarker1Label.Visible = true;
                    firstMarker2Label.Visible = false;
                    firstMarker3Label.Visible = false;
                    break;
                case 1:
                    firstMarker1Label.Visible = false;
                    firstMarker2Label.Visible = true;
                    firstMarker3Label.Visible = false;
                    break;
                case 2:
                    firstMarker1Label.Visible = false;
                    firstMarker2Label.Visible = false;
                    firstMarker3Label.Visible = true;
                    break;
                default:
                    firstMarker1Label.Visible = false;
                    firstMarker2Label.Visible = false;
                    firstMarker3Label.Visible = false;
                    break;
            }
            if (secondSymbolRadioButton.Checked == true) {
                int multiplierIndex = firstMultiplierComboBox.SelectedIndex;
                switch (multiplierIndex) {
                    case 0:
                        firstCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19376);
                        break;
                    case 1:
                        firstCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19396);
                        break;
                    case 2:
                        firstCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19418);
                        break;
                }
            }
            if (thirdSymbolRadioButton.Checked == true) {
                int multiplierIndex = firstMultiplierComboBox.SelectedIndex;
                switch (multiplierIndex) {
                    case 0:
                        firstCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19468);
                        break;
                    case 1:
                        firstCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19484);
                        break;
                    case 2:
                        firstCaptionLabel.Text = StringTable.StringTable.OT6dmPHBZC(19504);
                        break;
                }
            }
        }

        /// <summary>
        /// Shows the first value in the preview.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void firstValueComboBox_TextChanged(object sender, System.EventArgs e) {
            // The preview label follows every change to the text, whether typed or set by code,
            // including the clearing in twoValuesCheckBox_CheckedChanged.
            firstValueLabel.Text = firstValueComboBox.Text;
        }

        /// <summary>
        /// Shows the second value in the preview.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void secondValueComboBox_TextChanged(object sender, System.EventArgs e) {
            // Keeps the second preview label equal to the second value's text on every change.
            secondValueLabel.Text = secondValueComboBox.Text;
        }

        /// <summary>
        /// Shows the single value in the preview.
        /// </summary>
        /// <param name="sender">.</param>
        /// <param name="e">.</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void singleValueComboBox_TextChanged(object sender, System.EventArgs e) {
            // Keeps the single preview label equal to the single value's text on every change.
            singleValueLabel.Text = singleValueComboBox.Text;
        }


        // Determines the display scaling factor used to position the preview panels
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static float GetScreenScalingFactor() {
            float result = 1; // default scaling

            // FromHwnd(IntPtr.Zero) gives a Graphics object for the whole desktop, and its HDC is
            // what GetDeviceCaps queries. The using block disposes the Graphics on every exit,
            // including the early return.
            using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)) {
                IntPtr desktop = graphics.GetHdc();

                int LogicalScreenHeight, PhysicalScreenHeight, LogicalPixelsY;
                try {
                    // Only the two exception types in the filter are caught, and for those the
                    // default of 1 is returned. Any other exception passes to the caller after the
                    // finally block has run.
                    LogicalScreenHeight = GetDeviceCaps(desktop, (int)DeviceCap.VERTRES);
                    PhysicalScreenHeight = GetDeviceCaps(desktop, (int)DeviceCap.DESKTOPVERTRES);
                    LogicalPixelsY = GetDeviceCaps(desktop, (int)DeviceCap.LOGPIXELSY); // This is nessesary for the DPI setting
                }
                catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException) {
                    // GetDeviceCaps of gdi32 is there on Windows only; without it the default
                    // scaling stays.
                    return result;
                }
                finally {
                    // Mono does not give the device context back when the Graphics is disposed.
                    graphics.ReleaseHdc(desktop);
                }
                // Example: a logical height of 1080 and a physical height of 1620 give 1.5, and
                // 120 pixels per inch gives 120 / 96 = 1.25, so 1.5 is returned. When both factors
                // are 1 or less, as with 1080 / 1080 and 96 / 96, the result stays 1, so a factor
                // below 1 never shrinks the layout.
                float ScreenScalingFactor = (float)PhysicalScreenHeight / (float)LogicalScreenHeight;
                float ScreenScalingFactor2 = (float)LogicalPixelsY / 96f;  // 96 is the default DPI value

                if (ScreenScalingFactor > 1f || ScreenScalingFactor2 > 1f) { // uses the higher scaling value
                    // When the two factors are equal, the DPI-based factor is used; the value is
                    // the same either way.
                    if (ScreenScalingFactor > ScreenScalingFactor2) {
                        result = ScreenScalingFactor;
                    }
                    else {
                        result = ScreenScalingFactor2;
                    }
                }
                graphics.ReleaseHdc(desktop);
            }

            return result;
        }
    }
}
