/*
 * A dialog for editing one symbol entry. The constructor stores the choice lists (Option), the
 * per-symbol record (OptionMainSymbol) and an index into that record's parallel arrays. It then
 * builds the controls, copies the entry into them through LoadValues, and shows the control group
 * for the chosen standard. Radio buttons pick the symbol type and reload the preview images from
 * embedded resources. OK parses the count into mCountOfSymbols, and SaveValues writes the controls
 * back into the same arrays at mCurrentIndex before closing; Cancel closes without writing. Stored
 * direction values are positions in fixed string lists, so loading and saving must use the same
 * list order.
 */
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static DraveTra.QuaneRa.Models.SFSymbol;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa
{
  public class MainSign : Form
  {
    /// <summary>
    /// Supplies the choice list for each combo as a string array, plus the count text shown when
    /// the constructor receives zero.
    /// </summary>
    private Option mOption;

    /// <summary>
    /// Holds parallel arrays with one slot per symbol; this dialog reads and writes only the slot
    /// at mCurrentIndex, and GetMainSymbolOption returns this same object.
    /// </summary>
    private OptionMainSymbol mMainSymbolOption;

    private string mHelpPath = "";

    /// <summary>
    /// Decides which control group is shown, which fields LoadValues and SaveValues touch, and
    /// which preview resources UpdateSymbolImages loads.
    /// </summary>
    private SFSymbolStandard mSymbolStandard;

    /// <summary>
    /// Index used on every MainSymbol_* array; SaveValues has no guard, so it must lie within the
    /// arrays' bounds.
    /// </summary>
    private int mCurrentIndex;

    /// <summary>
    /// Count shown in textCount; buttonOk_Click overwrites it with the parsed text, while Cancel
    /// leaves the value passed to the constructor.
    /// </summary>
    public int mCountOfSymbols;
    public OptionMainSymbol GetMainSymbolOption => this.mMainSymbolOption;
    /// <summary>
    /// InitializeComponent must create the controls before anything touches them. LoadValues then
    /// fills them before the standard switch adjusts visibility and layout.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal MainSign(int CurrentMainSymbolIndex, SFSymbolStandard symbolStandard, Option poOption, OptionMainSymbol poMainSymbolOption, string psHelpPath, int countSysmbols)
    {
      this.mHelpPath = "";
      this.mCountOfSymbols = countSysmbols;
      this.mSymbolStandard = symbolStandard;
      this.mOption = poOption;
      this.mMainSymbolOption = poMainSymbolOption;
      this.mHelpPath = psHelpPath;
      this.mCurrentIndex = CurrentMainSymbolIndex;
      this.InitializeComponent();
      // With zero the box shows mOption.SymbolCount as text; any other value, negatives included,
      // is shown as its decimal string.
      if (this.mCountOfSymbols == 0)
      {
        this.textCount.Text = this.mOption.SymbolCount;
      }
      else
      {
        this.textCount.Text = this.mCountOfSymbols.ToString();
      }
      // Uses the form's own BackColor, replacing the WhiteSmoke assigned in InitializeComponent.
      this.pictureSymbol1302.BackColor = BackColor;
      this.pictureSymbol21920.BackColor = BackColor;
      // Checking a radio inside LoadValues fires its CheckedChanged handler, which loads the
      // preview images for mSymbolStandard.
      this.LoadValues();
      switch (symbolStandard)
      {
        case SFSymbolStandard.Standard_1302_1992:
          this.groupSymbol1302.Visible = true;
          this.comboMaximumRoughness.Visible = true;
          this.comboMinimumRoughness.Visible = true;
          this.comboMaterialRemoval.Visible = true;
          this.comboProductionMethod.Visible = true;
          this.comboOtherRoughness.Visible = true;
          this.comboRoughnessSpacing.Visible = true;
          this.comboDirectionOfLay.Visible = true;
          this.comboSamplingLength.Visible = true;
          this.groupSymbol21920.Visible = false;
          break;
        // For 1302_2002 the sampling-length and roughness-spacing combos are hidden. The maximum,
        // minimum and other roughness combos move to the sampling-length column at the tops of
        // sampling length, roughness spacing and material removal, widened to the
        // production-method width. The hidden combos are still filled and saved.
        case SFSymbolStandard.Standard_1302_2002:
          this.groupSymbol1302.Visible = true;
          this.comboMaximumRoughness.Location = new Point(this.comboSamplingLength.Left, this.comboSamplingLength.Top);
          this.comboMaximumRoughness.Width = this.comboProductionMethod.Width;
          this.comboMinimumRoughness.Location = new Point(this.comboSamplingLength.Left, this.comboRoughnessSpacing.Top);
          this.comboMinimumRoughness.Width = this.comboProductionMethod.Width;
          this.comboOtherRoughness.Location = new Point(this.comboSamplingLength.Left, this.comboMaterialRemoval.Top);
          this.comboOtherRoughness.Width = this.comboProductionMethod.Width;
          this.comboMaximumRoughness.Visible = true;
          this.comboMinimumRoughness.Visible = true;
          this.comboMaterialRemoval.Visible = true;
          this.comboProductionMethod.Visible = true;
          this.comboOtherRoughness.Visible = true;
          this.comboDirectionOfLay.Visible = true;
          this.groupSymbol21920.Visible = false;
          this.comboRoughnessSpacing.Visible = false;
          this.comboSamplingLength.Visible = false;
          break;
        // Only group visibility changes here; a standard outside these three cases leaves both
        // groups as the designer set them.
        case SFSymbolStandard.Standard_21920_1:
          this.groupSymbol21920.Visible = true;
          this.groupSymbol1302.Visible = false;
          break;
      }
    }

    /// <summary>
    /// Type 0, 1 and 2 check the basic, machining-required and don't-machine radios. Any exception,
    /// such as a stored lay index past the list or an angle outside numericProfileAngle's range,
    /// stops filling at that control and is discarded. The method returns true in every case.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool LoadValues()
    {
            try
            {
                this.radioBasic.Checked = this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] == 0;
                this.radioMachiningRequired.Checked = this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] == 1;
                this.radioDontMachine.Checked = this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] == 2;
                // Reached when the stored type is not 0, 1 or 2; for example 5 leaves all three
                // unchecked, so basic is chosen.
                if (!this.radioBasic.Checked && !this.radioMachiningRequired.Checked && !this.radioDontMachine.Checked)
                {
                    this.radioBasic.Checked = true;
                }
                // Eight lay entries and five profile-direction entries, some shared in a different
                // order. Saved numbers are positions in these arrays, so reordering either one
                // changes the meaning of values already stored.
                string[] psFaceAngle = new string[] { StringTable.StringTable.Get(1184), StringTable.StringTable.Get(1198), StringTable.StringTable.Get(1224), StringTable.StringTable.Get(1244), StringTable.StringTable.Get(1284), StringTable.StringTable.Get(1304), StringTable.StringTable.Get(1326), StringTable.StringTable.Get(1342) };
                string[] psProfileDir = new string[] { StringTable.StringTable.Get(1184), StringTable.StringTable.Get(1304), StringTable.StringTable.Get(1284), StringTable.StringTable.Get(1198), StringTable.StringTable.Get(1398) };
                switch (this.mSymbolStandard)
                {
                    // Both 1302 standards fill the same eight combos, including the two that
                    // 1302_2002 hides.
                    case SFSymbolStandard.Standard_1302_1992:
                        this.FillCombo(this.comboMaximumRoughness, this.mOption.MaximumRoughness, this.mMainSymbolOption.MainSymbol_MaximumRoughness[this.mCurrentIndex]);
                        this.FillCombo(this.comboMinimumRoughness, this.mOption.MinimumRoughness, this.mMainSymbolOption.MainSymbol_MinimumRoughness[this.mCurrentIndex]);
                        this.FillCombo(this.comboMaterialRemoval, this.mOption.MaterialRemovalAllowance, this.mMainSymbolOption.MainSymbol_MaterialRemovalAllowance[this.mCurrentIndex]);
                        this.FillCombo(this.comboProductionMethod, this.mOption.ProductionMethod, this.mMainSymbolOption.MainSymbol_ProductionMethod[this.mCurrentIndex]);
                        this.FillCombo(this.comboSamplingLength, this.mOption.SamplingLength, this.mMainSymbolOption.MainSymbol_SamplingLength[this.mCurrentIndex]);
                        this.FillCombo(this.comboOtherRoughness, this.mOption.OtherRoughnessValue, this.mMainSymbolOption.MainSymbol_OtherRoughnessValue[this.mCurrentIndex]);
                        this.FillCombo(this.comboRoughnessSpacing, this.mOption.RoughnessSpacing, this.mMainSymbolOption.MainSymbol_RoughnessSpacing[this.mCurrentIndex]);
                        this.FillIndexedCombo(this.comboDirectionOfLay, psFaceAngle, this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex]);
                        break;
                    case SFSymbolStandard.Standard_1302_2002:
                        this.FillCombo(this.comboMaximumRoughness, this.mOption.MaximumRoughness, this.mMainSymbolOption.MainSymbol_MaximumRoughness[this.mCurrentIndex]);
                        this.FillCombo(this.comboMinimumRoughness, this.mOption.MinimumRoughness, this.mMainSymbolOption.MainSymbol_MinimumRoughness[this.mCurrentIndex]);
                        this.FillCombo(this.comboMaterialRemoval, this.mOption.MaterialRemovalAllowance, this.mMainSymbolOption.MainSymbol_MaterialRemovalAllowance[this.mCurrentIndex]);
                        this.FillCombo(this.comboProductionMethod, this.mOption.ProductionMethod, this.mMainSymbolOption.MainSymbol_ProductionMethod[this.mCurrentIndex]);
                        this.FillCombo(this.comboSamplingLength, this.mOption.SamplingLength, this.mMainSymbolOption.MainSymbol_SamplingLength[this.mCurrentIndex]);
                        this.FillCombo(this.comboOtherRoughness, this.mOption.OtherRoughnessValue, this.mMainSymbolOption.MainSymbol_OtherRoughnessValue[this.mCurrentIndex]);
                        this.FillCombo(this.comboRoughnessSpacing, this.mOption.RoughnessSpacing, this.mMainSymbolOption.MainSymbol_RoughnessSpacing[this.mCurrentIndex]);
                        this.FillIndexedCombo(this.comboDirectionOfLay, psFaceAngle, this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex]);
                        break;
                    // 21920_1 uses its own combo set plus profile direction and angle; material
                    // removal, sampling length and roughness spacing are not loaded.
                    case SFSymbolStandard.Standard_21920_1:
                        this.FillCombo(this.comboProductionMethod21920, this.mOption.ProductionMethod, this.mMainSymbolOption.MainSymbol_ProductionMethod[this.mCurrentIndex]);
                        this.FillCombo(this.comboMinimumRoughness21920, this.mOption.MinimumRoughness, this.mMainSymbolOption.MainSymbol_MinimumRoughness[this.mCurrentIndex]);
                        this.FillCombo(this.comboMaximumRoughness21920, this.mOption.MaximumRoughness, this.mMainSymbolOption.MainSymbol_MaximumRoughness[this.mCurrentIndex]);
                        this.FillCombo(this.comboOtherRoughness21920, this.mOption.OtherRoughnessValue, this.mMainSymbolOption.MainSymbol_OtherRoughnessValue[this.mCurrentIndex]);
                        this.FillIndexedCombo(this.comboDirectionOfLay21920, psFaceAngle, this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex]);
                        // Setting the profile direction fires
                        // comboProfileDirection_SelectedIndexChanged, which shows the angle box
                        // only for index 4.
                        this.FillIndexedCombo(this.comboProfileDirection, psProfileDir, this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex]);
                        // NumericUpDown.Value throws ArgumentOutOfRangeException outside 0 to 90;
                        // the catch then leaves the angle at its previous value.
                        this.numericProfileAngle.Value = Convert.ToDecimal(this.mMainSymbolOption.MainSymbol_ProfileAngle[this.mCurrentIndex]);
                        break;
                }
            }
            catch (Exception ex)
            {
                string message = ex.Message;
            }
            return true;
    }

    /// <summary>
    /// Mirrors LoadValues field by field, so a field added to one must be added to the other with
    /// the same index meaning. Combo Text is saved as typed, so values not in the choice lists are
    /// kept.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool SaveValues()
    {
      // Same empty-count fallback as buttonOk_Click.
      if (this.textCount.Text.Length == 0)
      {
        this.textCount.Text = StringTable.StringTable.Get(1438);
      }
      // Starts at 0 and each checked radio overwrites it; with the radios grouped, at most one is
      // checked, so 0, 1 or 2 is stored.
      this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] = 0;
      if (this.radioBasic.Checked)
      {
        this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] = 0;
      }
      if (this.radioMachiningRequired.Checked)
      {
        this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] = 1;
      }
      if (this.radioDontMachine.Checked)
      {
        this.mMainSymbolOption.MainSymbol_Type[this.mCurrentIndex] = 2;
      }

      switch (this.mSymbolStandard)
      {
        // Both 1302 standards save all seven text fields, so under 1302_2002 the hidden
        // sampling-length and roughness-spacing combos write back whatever LoadValues put in them.
        case SFSymbolStandard.Standard_1302_1992:
        case SFSymbolStandard.Standard_1302_2002:
          this.mMainSymbolOption.MainSymbol_MaximumRoughness[this.mCurrentIndex] = this.comboMaximumRoughness.Text;
          this.mMainSymbolOption.MainSymbol_MinimumRoughness[this.mCurrentIndex] = this.comboMinimumRoughness.Text;
          this.mMainSymbolOption.MainSymbol_MaterialRemovalAllowance[this.mCurrentIndex] = this.comboMaterialRemoval.Text;
          this.mMainSymbolOption.MainSymbol_ProductionMethod[this.mCurrentIndex] = this.comboProductionMethod.Text;
          this.mMainSymbolOption.MainSymbol_SamplingLength[this.mCurrentIndex] = this.comboSamplingLength.Text;
          this.mMainSymbolOption.MainSymbol_OtherRoughnessValue[this.mCurrentIndex] = this.comboOtherRoughness.Text;
          this.mMainSymbolOption.MainSymbol_RoughnessSpacing[this.mCurrentIndex] = this.comboRoughnessSpacing.Text;
          // Reset to 0 first, so SelectedIndex -1 (no selection) or anything above 7 is stored as
          // 0; indices 0 to 7 are stored unchanged.
          this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 0;
          switch (this.comboDirectionOfLay.SelectedIndex)
          {
            case 0:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 0;
              break;
            case 1:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 1;
              break;
            case 2:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 2;
              break;
            case 3:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 3;
              break;
            case 4:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 4;
              break;
            case 5:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 5;
              break;
            case 6:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 6;
              break;
            case 7:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 7;
              break;
          }
          break;
        // Material removal, sampling length and roughness spacing keep their existing array values
        // for 21920_1.
        case SFSymbolStandard.Standard_21920_1:
          this.mMainSymbolOption.MainSymbol_MaximumRoughness[this.mCurrentIndex] = this.comboMaximumRoughness21920.Text;
          this.mMainSymbolOption.MainSymbol_MinimumRoughness[this.mCurrentIndex] = this.comboMinimumRoughness21920.Text;
          this.mMainSymbolOption.MainSymbol_ProductionMethod[this.mCurrentIndex] = this.comboProductionMethod21920.Text;
          this.mMainSymbolOption.MainSymbol_OtherRoughnessValue[this.mCurrentIndex] = this.comboOtherRoughness21920.Text;
          // The angle is saved even when its control is hidden because the profile direction is
          // not index 4.
          this.mMainSymbolOption.MainSymbol_ProfileAngle[this.mCurrentIndex] = Convert.ToDouble(this.numericProfileAngle.Value);
          this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 0;
          switch (this.comboDirectionOfLay21920.SelectedIndex)
          {
            case 0:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 0;
              break;
            case 1:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 1;
              break;
            case 2:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 2;
              break;
            case 3:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 3;
              break;
            case 4:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 4;
              break;
            case 5:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 5;
              break;
            case 6:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 6;
              break;
            case 7:
              this.mMainSymbolOption.MainSymbol_DirectionOfLay[this.mCurrentIndex] = 7;
              break;
          }
          // Same default-to-0 rule as the lay: indices 0 to 4 are copied, and -1 is stored as 0.
          this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex] = 0;
          switch (this.comboProfileDirection.SelectedIndex)
          {
            case 0:
              this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex] = 0;
              break;
            case 1:
              this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex] = 1;
              break;
            case 2:
              this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex] = 2;
              break;
            case 3:
              this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex] = 3;
              break;
            case 4:
              this.mMainSymbolOption.MainSymbol_ProfileDirection[this.mCurrentIndex] = 4;
              break;
          }
          break;
      }
      return true;
    }

    /// <summary>
    /// Each radio handler runs on both check and uncheck and always passes its own type. When the
    /// selection moves, the preview left showing comes from whichever CheckedChanged runs last.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void radioBasic_CheckedChanged(object sender, EventArgs e)
    {
      this.UpdateSymbolImages(swSFSymType_e.swSFBasic);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void radioMachiningRequired_CheckedChanged(object sender, EventArgs e)
    {
      this.UpdateSymbolImages(swSFSymType_e.swSFMachining_Req);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void radioDontMachine_CheckedChanged(object sender, EventArgs e)
    {
      this.UpdateSymbolImages(swSFSymType_e.swSFDont_Machine);
    }

    /// <summary>
    /// Loads a bitmap from the assembly's embedded resources and makes magenta pixels transparent;
    /// an unknown resource name gives a null stream and leaves the current image unchanged.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void SetRadioImage(string resourceString, RadioButton control)
    {
      using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceString))
      {
        if (stream != null)
        {
          Bitmap image = new Bitmap(stream);
          image.MakeTransparent(Color.Magenta);
          control.Image = image;
        }
      }
    }

    /// <summary>
    /// Same loading and transparency as SetRadioImage, but targets a PictureBox and needs no
    /// instance.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public static void SetImage(string resourceString, PictureBox control)
    {
      using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceString))
      {
        if (stream != null)
        {
          Bitmap image = new Bitmap(stream);
          image.MakeTransparent(Color.Magenta);
          control.Image = image;
        }
      }
    }

            /// <summary>
            /// Maps the type to 1, 2 or 3 and returns without touching images for any other value.
            /// All three radio images are reset on every call. The preview name is then built as
            /// prefix, number and a per-standard suffix: for example, don't-machine under 21920_1
            /// joins StringTable 1708, "3" and StringTable 2072.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void UpdateSymbolImages(swSFSymType_e symbolType)
            {
                int typeNumber = 0;
                switch (symbolType)
                {
                    case swSFSymType_e.swSFBasic:
                        typeNumber = 1;
                        break;
                    case swSFSymType_e.swSFMachining_Req:
                        typeNumber = 2;
                        break;
                    case swSFSymType_e.swSFDont_Machine:
                        typeNumber = 3;
                        break;
                    default:
                        return;
                }
                switch (this.mSymbolStandard)
                {
                    case SFSymbolStandard.Standard_1302_1992:
                    case SFSymbolStandard.Standard_1302_2002:
                        this.SetRadioImage(StringTable.StringTable.Get(1444), this.radioBasic);
                        this.SetRadioImage(StringTable.StringTable.Get(1532), this.radioMachiningRequired);
                        this.SetRadioImage(StringTable.StringTable.Get(1620), this.radioDontMachine);
                        SetImage(StringTable.StringTable.Get(1708) + typeNumber.ToString() + StringTable.StringTable.Get(1760), this.pictureSymbol1302);
                        break;
                    case SFSymbolStandard.Standard_21920_1:
                        this.SetRadioImage(StringTable.StringTable.Get(1772), this.radioBasic);
                        this.SetRadioImage(StringTable.StringTable.Get(1872), this.radioMachiningRequired);
                        this.SetRadioImage(StringTable.StringTable.Get(1972), this.radioDontMachine);
                        SetImage(StringTable.StringTable.Get(1708) + typeNumber.ToString() + StringTable.StringTable.Get(2072), this.pictureSymbol21920);
                        break;
                }
            }

            /// <summary>
            /// Rebuilds the list as a blank item followed by values in order. A matching selected
            /// value is selected; an unmatched non-empty one is set as Text so it still shows in
            /// the editable combo. A null or empty selected leaves nothing chosen.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private bool FillCombo(ComboBox combo, string[] values, string selected)
            {
                int selectedIndex = -1;
                combo.Items.Clear();
                combo.Items.Add("");
                for (int i = 0; i < values.Length; i++)
                {
                    if (values[i] == selected)
                    {
                        selectedIndex = i;
                    }
                }
                // Item indices are one above value indices because of the blank at item 0. With
                // values {"a","b"} and selected "b", item 2 is selected; with duplicate values the
                // last match wins.
                for (int j = 0; j < values.Length; j++)
                {
                    string value = values[j];
                    int itemIndex = combo.Items.Add(value);
                    if (value == selected)
                    {
                        selectedIndex = itemIndex;
                    }
                }
                if (selectedIndex != -1)
                {
                    combo.SelectedIndex = selectedIndex;
                }
                else if (!string.IsNullOrEmpty(selected))
                {
                    combo.Text = selected;
                }
                return true;
            }

            /// <summary>
            /// Replaces any designer items, such as the eight on comboDirectionOfLay, with values.
            /// selectedIndex must be -1 to values.Length-1; anything else throws
            /// ArgumentOutOfRangeException, which LoadValues catches.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private bool FillIndexedCombo(ComboBox combo, string[] values, int selectedIndex)
            {
                combo.Items.Clear();
                for (int i = 0; i < (values.Length); i++)
                {
                    combo.Items.Add(values[i]);
                }
                combo.SelectedIndex = selectedIndex;
                return true;
            }

            /// <summary>
            /// Keeps backspace (code 8) and character codes 48 through 58; any other key becomes
            /// '\0' so the TextBox does not insert it.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void textCount_KeyPress(object sender, KeyPressEventArgs e)
            {
                int keyChar = System.Convert.ToInt32(e.KeyChar);
                if ((keyChar != 8))
                {
                    if (((keyChar < 48)
                                || (keyChar > 58)))
                    {
                        e.KeyChar = '\0';
                    }
                }
            }

            /// <summary>
            /// Closes without SaveValues, so the arrays and mCountOfSymbols keep their values; the
            /// button's DialogResult.Cancel is what ShowDialog returns.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void buttonCancel_Click(object sender, EventArgs e)
            {
                this.Close();
            }

            /// <summary>
            /// Empty text is replaced by the StringTable default before parsing. Convert.ToInt32
            /// throws for text that is not a valid int, and since this runs before SaveValues,
            /// nothing is written in that case. The button's DialogResult.OK is what ShowDialog
            /// returns.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void buttonOk_Click(object sender, EventArgs e)
            {
                if ((this.textCount.Text.Length == 0))
                {
                    this.textCount.Text = StringTable.StringTable.Get(1438);
                }
                this.mCountOfSymbols = System.Convert.ToInt32(this.textCount.Text);
                this.SaveValues();
                this.Close();
            }

            /// <summary>
            /// Index 4, the fifth profile-direction entry, is the only one that shows the angle; -1
            /// or any other index hides it.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void comboProfileDirection_SelectedIndexChanged(object sender, EventArgs e)
            {
                try
                {
                    if ((this.comboProfileDirection.SelectedIndex == 4))
                    {
                        this.numericProfileAngle.Visible = true;
                    }
                    else
                    {
                        this.numericProfileAngle.Visible = false;
                    }
                }
                catch
                {
                    this.numericProfileAngle.Visible = false;
                }
            }

            /// <summary>
            /// Disposes the designer container, which owns the tooltip, then lets the base form
            /// dispose its controls.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            protected override void Dispose(bool disposing)
            {
                if ((disposing
                            && (this.components != null)))
                {
                    this.components.Dispose();
                }
                base.Dispose(disposing);
            }

            /// <summary>
            /// Builds the control tree: panelTop, panelHeader and panelBody on the form, with the
            /// type group, count group, button table and both standard groups inside panelBody.
            /// Texts, sizes and positions come from the form's resources, keyed by names read from
            /// StringTable. numericProfileAngle allows 0 to 90 in steps of 5 with two decimals, and
            /// only comboDirectionOfLay is a fixed drop-down list.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            private void InitializeComponent()
            {
                this.components = new System.ComponentModel.Container();
                var resources = new System.ComponentModel.ComponentResourceManager(typeof(MainSign));
                this.groupType = new System.Windows.Forms.GroupBox();
                this.radioDontMachine = new System.Windows.Forms.RadioButton();
                this.radioMachiningRequired = new System.Windows.Forms.RadioButton();
                this.radioBasic = new System.Windows.Forms.RadioButton();
                this.groupSymbol1302 = new System.Windows.Forms.GroupBox();
                this.comboDirectionOfLay = new System.Windows.Forms.ComboBox();
                this.comboRoughnessSpacing = new System.Windows.Forms.ComboBox();
                this.comboProductionMethod = new System.Windows.Forms.ComboBox();
                this.comboOtherRoughness = new System.Windows.Forms.ComboBox();
                this.comboSamplingLength = new System.Windows.Forms.ComboBox();
                this.comboMaterialRemoval = new System.Windows.Forms.ComboBox();
                this.comboMinimumRoughness = new System.Windows.Forms.ComboBox();
                this.comboMaximumRoughness = new System.Windows.Forms.ComboBox();
                this.pictureSymbol1302 = new System.Windows.Forms.PictureBox();
                this.groupSymbol21920 = new System.Windows.Forms.GroupBox();
                this.numericProfileAngle = new System.Windows.Forms.NumericUpDown();
                this.comboDirectionOfLay21920 = new System.Windows.Forms.ComboBox();
                this.comboProfileDirection = new System.Windows.Forms.ComboBox();
                this.comboOtherRoughness21920 = new System.Windows.Forms.ComboBox();
                this.comboMaximumRoughness21920 = new System.Windows.Forms.ComboBox();
                this.comboMinimumRoughness21920 = new System.Windows.Forms.ComboBox();
                this.comboProductionMethod21920 = new System.Windows.Forms.ComboBox();
                this.pictureSymbol21920 = new System.Windows.Forms.PictureBox();
                this.groupCount = new System.Windows.Forms.GroupBox();
                this.textCount = new System.Windows.Forms.TextBox();
                this.panelTop = new System.Windows.Forms.Panel();
                this.panelTopInner = new System.Windows.Forms.Panel();
                this.panelHeader = new System.Windows.Forms.Panel();
                this.labelTitle = new System.Windows.Forms.Label();
                this.labelNote = new System.Windows.Forms.Label();
                this.panelNote = new System.Windows.Forms.Panel();
                this.panelBody = new System.Windows.Forms.Panel();
                this.tableButtons = new System.Windows.Forms.TableLayoutPanel();
                this.buttonOk = new System.Windows.Forms.Button();
                this.buttonCancel = new System.Windows.Forms.Button();
                this.toolTip = new System.Windows.Forms.ToolTip(this.components);
                this.groupType.SuspendLayout();
                this.groupSymbol1302.SuspendLayout();
                ((System.ComponentModel.ISupportInitialize)(this.pictureSymbol1302)).BeginInit();
                this.groupSymbol21920.SuspendLayout();
                ((System.ComponentModel.ISupportInitialize)(this.numericProfileAngle)).BeginInit();
                ((System.ComponentModel.ISupportInitialize)(this.pictureSymbol21920)).BeginInit();
                this.groupCount.SuspendLayout();
                this.panelTop.SuspendLayout();
                this.panelHeader.SuspendLayout();
                this.panelBody.SuspendLayout();
                this.tableButtons.SuspendLayout();
                this.SuspendLayout();
                //
                //groupType
                //
                resources.ApplyResources(this.groupType, StringTable.StringTable.Get(2096));
                this.groupType.BackColor = System.Drawing.Color.WhiteSmoke;
                this.groupType.Controls.Add(this.radioDontMachine);
                this.groupType.Controls.Add(this.radioMachiningRequired);
                this.groupType.Controls.Add(this.radioBasic);
                this.groupType.FlatStyle = System.Windows.Forms.FlatStyle.System;
                this.groupType.Name = StringTable.StringTable.Get(2096);
                this.groupType.TabStop = false;
                //
                //radioDontMachine
                //
                resources.ApplyResources(this.radioDontMachine, StringTable.StringTable.Get(2118));
                this.radioDontMachine.BackColor = System.Drawing.Color.WhiteSmoke;
                this.radioDontMachine.ForeColor = System.Drawing.SystemColors.ControlLight;
                this.radioDontMachine.Name = StringTable.StringTable.Get(2118);
                this.toolTip.SetToolTip(this.radioDontMachine, resources.GetString(StringTable.StringTable.Get(2138)));
                this.radioDontMachine.UseVisualStyleBackColor = false;
                this.radioDontMachine.CheckedChanged += new System.EventHandler(this.radioDontMachine_CheckedChanged);
                //
                //radioMachiningRequired
                //
                resources.ApplyResources(this.radioMachiningRequired, StringTable.StringTable.Get(2174));
                this.radioMachiningRequired.BackColor = System.Drawing.Color.WhiteSmoke;
                this.radioMachiningRequired.ForeColor = System.Drawing.SystemColors.ControlLight;
                this.radioMachiningRequired.Name = StringTable.StringTable.Get(2174);
                this.toolTip.SetToolTip(this.radioMachiningRequired, resources.GetString(StringTable.StringTable.Get(2194)));
                this.radioMachiningRequired.UseVisualStyleBackColor = false;
                this.radioMachiningRequired.CheckedChanged += new System.EventHandler(this.radioMachiningRequired_CheckedChanged);
                //
                //radioBasic
                //
                resources.ApplyResources(this.radioBasic, StringTable.StringTable.Get(2230));
                this.radioBasic.BackColor = System.Drawing.Color.WhiteSmoke;
                this.radioBasic.ForeColor = System.Drawing.SystemColors.ControlLight;
                this.radioBasic.Name = StringTable.StringTable.Get(2230);
                this.toolTip.SetToolTip(this.radioBasic, resources.GetString(StringTable.StringTable.Get(2250)));
                this.radioBasic.UseVisualStyleBackColor = false;
                this.radioBasic.CheckedChanged += new System.EventHandler(this.radioBasic_CheckedChanged);
                //
                //groupSymbol1302
                //
                resources.ApplyResources(this.groupSymbol1302, StringTable.StringTable.Get(2286));
                this.groupSymbol1302.BackColor = System.Drawing.Color.WhiteSmoke;
                this.groupSymbol1302.Controls.Add(this.comboDirectionOfLay);
                this.groupSymbol1302.Controls.Add(this.comboRoughnessSpacing);
                this.groupSymbol1302.Controls.Add(this.comboProductionMethod);
                this.groupSymbol1302.Controls.Add(this.comboOtherRoughness);
                this.groupSymbol1302.Controls.Add(this.comboSamplingLength);
                this.groupSymbol1302.Controls.Add(this.comboMaterialRemoval);
                this.groupSymbol1302.Controls.Add(this.comboMinimumRoughness);
                this.groupSymbol1302.Controls.Add(this.comboMaximumRoughness);
                this.groupSymbol1302.Controls.Add(this.pictureSymbol1302);
                this.groupSymbol1302.FlatStyle = System.Windows.Forms.FlatStyle.System;
                this.groupSymbol1302.Name = StringTable.StringTable.Get(2286);
                this.groupSymbol1302.TabStop = false;
                //
                //comboDirectionOfLay
                //
                this.comboDirectionOfLay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
                this.comboDirectionOfLay.FormattingEnabled = true;
                this.comboDirectionOfLay.Items.AddRange(new object[] {
            resources.GetString(StringTable.StringTable.Get(2304)),
            resources.GetString(StringTable.StringTable.Get(2354)),
            resources.GetString(StringTable.StringTable.Get(2406)),
            resources.GetString(StringTable.StringTable.Get(2458)),
            resources.GetString(StringTable.StringTable.Get(2510)),
            resources.GetString(StringTable.StringTable.Get(2562)),
            resources.GetString(StringTable.StringTable.Get(2614)),
            resources.GetString(StringTable.StringTable.Get(2666))});
                resources.ApplyResources(this.comboDirectionOfLay, StringTable.StringTable.Get(2718));
                this.comboDirectionOfLay.Name = StringTable.StringTable.Get(2718);
                this.toolTip.SetToolTip(this.comboDirectionOfLay, resources.GetString(StringTable.StringTable.Get(2756)));
                //
                //comboRoughnessSpacing
                //
                this.comboRoughnessSpacing.FormattingEnabled = true;
                resources.ApplyResources(this.comboRoughnessSpacing, StringTable.StringTable.Get(2810));
                this.comboRoughnessSpacing.Name = StringTable.StringTable.Get(2810);
                this.toolTip.SetToolTip(this.comboRoughnessSpacing, resources.GetString(StringTable.StringTable.Get(2852)));
                //
                //comboProductionMethod
                //
                this.comboProductionMethod.FormattingEnabled = true;
                resources.ApplyResources(this.comboProductionMethod, StringTable.StringTable.Get(2910));
                this.comboProductionMethod.Name = StringTable.StringTable.Get(2910);
                this.toolTip.SetToolTip(this.comboProductionMethod, resources.GetString(StringTable.StringTable.Get(2952)));
                //
                //comboOtherRoughness
                //
                this.comboOtherRoughness.FormattingEnabled = true;
                resources.ApplyResources(this.comboOtherRoughness, StringTable.StringTable.Get(3010));
                this.comboOtherRoughness.Name = StringTable.StringTable.Get(3010);
                this.toolTip.SetToolTip(this.comboOtherRoughness, resources.GetString(StringTable.StringTable.Get(3058)));
                //
                //comboSamplingLength
                //
                this.comboSamplingLength.FormattingEnabled = true;
                resources.ApplyResources(this.comboSamplingLength, StringTable.StringTable.Get(3122));
                this.comboSamplingLength.Name = StringTable.StringTable.Get(3122);
                this.toolTip.SetToolTip(this.comboSamplingLength, resources.GetString(StringTable.StringTable.Get(3160)));
                //
                //comboMaterialRemoval
                //
                this.comboMaterialRemoval.FormattingEnabled = true;
                resources.ApplyResources(this.comboMaterialRemoval, StringTable.StringTable.Get(3214));
                this.comboMaterialRemoval.Name = StringTable.StringTable.Get(3214);
                this.toolTip.SetToolTip(this.comboMaterialRemoval, resources.GetString(StringTable.StringTable.Get(3272)));
                //
                //comboMinimumRoughness
                //
                this.comboMinimumRoughness.FormattingEnabled = true;
                resources.ApplyResources(this.comboMinimumRoughness, StringTable.StringTable.Get(3346));
                this.comboMinimumRoughness.Name = StringTable.StringTable.Get(3346);
                this.toolTip.SetToolTip(this.comboMinimumRoughness, resources.GetString(StringTable.StringTable.Get(3388)));
                //
                //comboMaximumRoughness
                //
                this.comboMaximumRoughness.FormattingEnabled = true;
                resources.ApplyResources(this.comboMaximumRoughness, StringTable.StringTable.Get(3446));
                this.comboMaximumRoughness.Name = StringTable.StringTable.Get(3446);
                this.toolTip.SetToolTip(this.comboMaximumRoughness, resources.GetString(StringTable.StringTable.Get(3488)));
                //
                //pictureSymbol1302
                //
                this.pictureSymbol1302.BackColor = System.Drawing.Color.WhiteSmoke;
                resources.ApplyResources(this.pictureSymbol1302, StringTable.StringTable.Get(3546));
                this.pictureSymbol1302.Name = StringTable.StringTable.Get(3546);
                this.pictureSymbol1302.TabStop = false;
                //
                //groupSymbol21920
                //
                this.groupSymbol21920.BackColor = System.Drawing.Color.WhiteSmoke;
                this.groupSymbol21920.Controls.Add(this.numericProfileAngle);
                this.groupSymbol21920.Controls.Add(this.comboDirectionOfLay21920);
                this.groupSymbol21920.Controls.Add(this.comboProfileDirection);
                this.groupSymbol21920.Controls.Add(this.comboOtherRoughness21920);
                this.groupSymbol21920.Controls.Add(this.comboMaximumRoughness21920);
                this.groupSymbol21920.Controls.Add(this.comboMinimumRoughness21920);
                this.groupSymbol21920.Controls.Add(this.comboProductionMethod21920);
                this.groupSymbol21920.Controls.Add(this.pictureSymbol21920);
                resources.ApplyResources(this.groupSymbol21920, StringTable.StringTable.Get(3564));
                this.groupSymbol21920.Name = StringTable.StringTable.Get(3564);
                this.groupSymbol21920.TabStop = false;
                //
                //numericProfileAngle
                //
                this.numericProfileAngle.DecimalPlaces = 2;
                this.numericProfileAngle.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
                resources.ApplyResources(this.numericProfileAngle, StringTable.StringTable.Get(3584));
                this.numericProfileAngle.Maximum = new decimal(new int[] {
            90,
            0,
            0,
            0});
                this.numericProfileAngle.Name = StringTable.StringTable.Get(3584);
                //
                //comboDirectionOfLay21920
                //
                this.comboDirectionOfLay21920.FormattingEnabled = true;
                resources.ApplyResources(this.comboDirectionOfLay21920, StringTable.StringTable.Get(3630));
                this.comboDirectionOfLay21920.Name = StringTable.StringTable.Get(3630);
                this.toolTip.SetToolTip(this.comboDirectionOfLay21920, resources.GetString(StringTable.StringTable.Get(3682)));
                //
                //comboProfileDirection
                //
                this.comboProfileDirection.FormattingEnabled = true;
                resources.ApplyResources(this.comboProfileDirection, StringTable.StringTable.Get(3750));
                this.comboProfileDirection.Name = StringTable.StringTable.Get(3750);
                this.toolTip.SetToolTip(this.comboProfileDirection, resources.GetString(StringTable.StringTable.Get(3806)));
                this.comboProfileDirection.SelectedIndexChanged += new System.EventHandler(this.comboProfileDirection_SelectedIndexChanged);
                //
                //comboOtherRoughness21920
                //
                this.comboOtherRoughness21920.FormattingEnabled = true;
                resources.ApplyResources(this.comboOtherRoughness21920, StringTable.StringTable.Get(3878));
                this.comboOtherRoughness21920.Name = StringTable.StringTable.Get(3878);
                //
                //comboMaximumRoughness21920
                //
                this.comboMaximumRoughness21920.FormattingEnabled = true;
                resources.ApplyResources(this.comboMaximumRoughness21920, StringTable.StringTable.Get(3932));
                this.comboMaximumRoughness21920.Name = StringTable.StringTable.Get(3932);
                //
                //comboMinimumRoughness21920
                //
                this.comboMinimumRoughness21920.FormattingEnabled = true;
                resources.ApplyResources(this.comboMinimumRoughness21920, StringTable.StringTable.Get(3986));
                this.comboMinimumRoughness21920.Name = StringTable.StringTable.Get(3986);
                //
                //comboProductionMethod21920
                //
                this.comboProductionMethod21920.FormattingEnabled = true;
                resources.ApplyResources(this.comboProductionMethod21920, StringTable.StringTable.Get(4040));
                this.comboProductionMethod21920.Name = StringTable.StringTable.Get(4040);
                this.toolTip.SetToolTip(this.comboProductionMethod21920, resources.GetString(StringTable.StringTable.Get(4096)));
                //
                //pictureSymbol21920
                //
                this.pictureSymbol21920.BackColor = System.Drawing.Color.WhiteSmoke;
                resources.ApplyResources(this.pictureSymbol21920, StringTable.StringTable.Get(4168));
                this.pictureSymbol21920.Name = StringTable.StringTable.Get(4168);
                this.pictureSymbol21920.TabStop = false;
                //
                //groupCount
                //
                resources.ApplyResources(this.groupCount, StringTable.StringTable.Get(4188));
                this.groupCount.BackColor = System.Drawing.Color.WhiteSmoke;
                this.groupCount.Controls.Add(this.textCount);
                this.groupCount.FlatStyle = System.Windows.Forms.FlatStyle.System;
                this.groupCount.Name = StringTable.StringTable.Get(4188);
                this.groupCount.TabStop = false;
                //
                //textCount
                //
                resources.ApplyResources(this.textCount, StringTable.StringTable.Get(4230));
                this.textCount.Name = StringTable.StringTable.Get(4230);
                //
                //panelTop
                //
                resources.ApplyResources(this.panelTop, StringTable.StringTable.Get(882));
                this.panelTop.Controls.Add(this.panelTopInner);
                this.panelTop.Name = StringTable.StringTable.Get(882);
                //
                //panelTopInner
                //
                resources.ApplyResources(this.panelTopInner, StringTable.StringTable.Get(974));
                this.panelTopInner.Name = StringTable.StringTable.Get(974);
                //
                //panelHeader
                //
                resources.ApplyResources(this.panelHeader, StringTable.StringTable.Get(566));
                this.panelHeader.Controls.Add(this.labelTitle);
                this.panelHeader.Controls.Add(this.labelNote);
                this.panelHeader.Controls.Add(this.panelNote);
                this.panelHeader.Name = StringTable.StringTable.Get(566);
                //
                //labelTitle
                //
                resources.ApplyResources(this.labelTitle, StringTable.StringTable.Get(590));
                this.labelTitle.BackColor = System.Drawing.Color.Transparent;
                this.labelTitle.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
                this.labelTitle.Name = StringTable.StringTable.Get(590);
                //
                //labelNote
                //
                resources.ApplyResources(this.labelNote, StringTable.StringTable.Get(618));
                this.labelNote.BackColor = System.Drawing.Color.WhiteSmoke;
                this.labelNote.FlatStyle = System.Windows.Forms.FlatStyle.System;
                this.labelNote.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(140)))), ((int)(((byte)(140)))), ((int)(((byte)(140)))));
                this.labelNote.Name = StringTable.StringTable.Get(618);
                //
                //panelNote
                //
                resources.ApplyResources(this.panelNote, StringTable.StringTable.Get(796));
                this.panelNote.Name = StringTable.StringTable.Get(796);
                //
                //panelBody
                //
                resources.ApplyResources(this.panelBody, StringTable.StringTable.Get(4262));
                this.panelBody.Controls.Add(this.groupSymbol21920);
                this.panelBody.Controls.Add(this.tableButtons);
                this.panelBody.Controls.Add(this.groupType);
                this.panelBody.Controls.Add(this.groupSymbol1302);
                this.panelBody.Controls.Add(this.groupCount);
                this.panelBody.Name = StringTable.StringTable.Get(4262);
                //
                //tableButtons
                //
                resources.ApplyResources(this.tableButtons, StringTable.StringTable.Get(4292));
                this.tableButtons.Controls.Add(this.buttonOk, 0, 0);
                this.tableButtons.Controls.Add(this.buttonCancel, 1, 0);
                this.tableButtons.Name = StringTable.StringTable.Get(4292);
                //
                //buttonOk
                //
                resources.ApplyResources(this.buttonOk, StringTable.StringTable.Get(4330));
                this.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.buttonOk.Name = StringTable.StringTable.Get(4330);
                this.buttonOk.Click += new System.EventHandler(this.buttonOk_Click);
                //
                //buttonCancel
                //
                resources.ApplyResources(this.buttonCancel, StringTable.StringTable.Get(4344));
                this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.buttonCancel.Name = StringTable.StringTable.Get(4344);
                this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
                //
                //MainSign
                //
                resources.ApplyResources(this, StringTable.StringTable.Get(4366));
                this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
                this.Controls.Add(this.panelBody);
                this.Controls.Add(this.panelHeader);
                this.Controls.Add(this.panelTop);
                this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
                this.MaximizeBox = false;
                this.MinimizeBox = false;
                this.Name = StringTable.StringTable.Get(4380);
                this.TopMost = true;
                this.groupType.ResumeLayout(false);
                this.groupType.PerformLayout();
                this.groupSymbol1302.ResumeLayout(false);
                ((System.ComponentModel.ISupportInitialize)(this.pictureSymbol1302)).EndInit();
                this.groupSymbol21920.ResumeLayout(false);
                ((System.ComponentModel.ISupportInitialize)(this.numericProfileAngle)).EndInit();
                ((System.ComponentModel.ISupportInitialize)(this.pictureSymbol21920)).EndInit();
                this.groupCount.ResumeLayout(false);
                this.groupCount.PerformLayout();
                this.panelTop.ResumeLayout(false);
                this.panelHeader.ResumeLayout(false);
                this.panelHeader.PerformLayout();
                this.panelBody.ResumeLayout(false);
                this.panelBody.PerformLayout();
                this.tableButtons.ResumeLayout(false);
                this.tableButtons.PerformLayout();
                this.ResumeLayout(false);
                this.PerformLayout();

            }

            /// <summary>
            /// Owns the toolTip and is disposed in Dispose.
            /// </summary>
            private System.ComponentModel.IContainer components;
            private GroupBox groupType;
            private RadioButton radioDontMachine;
            private RadioButton radioMachiningRequired;
            private RadioButton radioBasic;
            private GroupBox groupSymbol1302;
            private ComboBox comboDirectionOfLay;
            private ComboBox comboRoughnessSpacing;
            private ComboBox comboProductionMethod;
            private ComboBox comboOtherRoughness;
            private ComboBox comboSamplingLength;
            private ComboBox comboMaterialRemoval;
            private ComboBox comboMinimumRoughness;
            private ComboBox comboMaximumRoughness;
            private PictureBox pictureSymbol1302;
            /// <summary>
            /// Both standard groups sit in panelBody; for each of the three handled standards the
            /// constructor makes exactly one of them visible.
            /// </summary>
            private GroupBox groupSymbol21920;
            private PictureBox pictureSymbol21920;
            private ComboBox comboDirectionOfLay21920;
            private ComboBox comboProfileDirection;
            private ComboBox comboOtherRoughness21920;
            private ComboBox comboMaximumRoughness21920;
            private ComboBox comboMinimumRoughness21920;
            private ComboBox comboProductionMethod21920;
            private GroupBox groupCount;
            private TextBox textCount;
            internal Panel panelTop;
            internal Panel panelTopInner;
            internal Panel panelHeader;
            internal Label labelTitle;
            internal Label labelNote;
            internal Panel panelNote;
            internal Panel panelBody;
            internal TableLayoutPanel tableButtons;
            internal Button buttonOk;
            internal Button buttonCancel;
            private ToolTip toolTip;
            private NumericUpDown numericProfileAngle;
        }
    }
