/*
 * Builds a property-editing user control for one property type and prepares it for use. The
 * constructor stores the supplied file control, type and log settings, opens an INI file only when
 * a path is given, and creates seven INI sections that all share that one file object (or null).
 * After designer initialization it attaches tooltips, sets a heading, and shows, hides or relabels
 * grid columns according to the property type. It then colors the columns, fixes their sizing,
 * reads the INI file, loads the controls and calls each change handler once with null arguments.
 * The trailing OnControlEvent handler has an empty body.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DraveTraLibrary;

using QuaneNo.Properties;

namespace QuaneNo
{
  public partial class PropertyControl : UserControl
  {
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public PropertyControl(FilePropControl fpc, PropertyType_e PropertyType,
                         string sIniFile, string sLogFile, bool bUseLogFile)
    {
      // Both fields start empty; logFile is overwritten from sLogFile and keySuffix from
      // GetPropertyTypeLabel further down, so these values only last until then.
      keySuffix = "";
      logFile = "";

      // The ToolTip objects are created here but attached to controls only after
      // InitializeComponent, because the target controls do not exist until then. Each one is
      // attached to exactly one control below.
      toolTipGeneral = new ToolTip();
      toolTipSearch = new ToolTip();
      toolTipFilter = new ToolTip();
      toolTipSort = new ToolTip();
      toolTipExport = new ToolTip();
      toolTipOptions = new ToolTip();
      toolTipLanguage = new ToolTip();
      toolTipBrowse = new ToolTip();
      toolTipAdd = new ToolTip();
      toolTipRemove = new ToolTip();
      toolTipMoveUp = new ToolTip();
      toolTipMoveDown = new ToolTip();
      toolTipCopy = new ToolTip();
      toolTipPaste = new ToolTip();
      toolTipLoad = new ToolTip();
      toolTipPreview = new ToolTip();
      toolTipHelp = new ToolTip();
      toolTipSave = new ToolTip();
      toolTipApply = new ToolTip();
      toolTipDefault = new ToolTip();

      // Seven level identifiers taken from PropertyIDs, held in this fixed order.
      sKnownLevels = new string[] { PropertyIDs.Default, PropertyIDs.Prismatic, PropertyIDs.Prismatic_Metric,
                                   PropertyIDs.Thin, PropertyIDs.Tube, PropertyIDs.Closed, PropertyIDs.Open};

      // Config Settings object.
      copySettings = new OptionsPropertyControlSettings();

      // Copy the supplied object.
      fileControl = fpc;
      // The field and the parameter hold the same value; the heading switch below reads the field
      // and the layout switch reads the parameter.
      propertyType = PropertyType;
      logFile = sLogFile;
      logEnabled = bUseLogFile;

      // Open Ini File
      if (!string.IsNullOrEmpty(sIniFile))
      {
        // A cIniFile is created only for a non-empty path; null and "" both fall through to the
        // else branch.
        iniFile = new cIniFile(sIniFile);
      }
      else
      {
        // With no path, every cINISection below receives this null, so how they behave without a
        // file depends on cINISection.
        iniFile = null;
      }

      // Define Property Type Strings.
      keySuffix = GetPropertyTypeLabel(propertyType);

      // Create sections
      secondSection = new cINISection(iniFile);
      // All seven sections share the same iniFile reference rather than each opening the file.
      thirdSection = new cINISection(iniFile);
      documentSection = new cINISection(iniFile);
      fourthSection = new cINISection(iniFile);
      fifthSection = new cINISection(iniFile);
      sixthSection = new cINISection(iniFile);
      cutListSection = new cINISection(iniFile);

      // Set up some object stats
      InitializeComponent();
      // ShowAlways shows the tip even when the form is not active; AutoPopDelay is in
      // milliseconds, so 30000 keeps the tip up for 30 seconds.
      toolTipGeneral.ShowAlways = true;
      toolTipGeneral.AutoPopDelay = 30000;
      toolTipGeneral.SetToolTip(firstCheckBox, "Add a configuration.");
      toolTipSearch.ShowAlways = true;
      toolTipSearch.AutoPopDelay = 30000;
      toolTipSearch.SetToolTip(ludCheck, "Delete configuration.");
      toolTipFilter.ShowAlways = true;
      toolTipFilter.AutoPopDelay = 30000;
      toolTipFilter.SetToolTip(baWoaCheck, "Rename selected configuration.");
      toolTipSort.ShowAlways = true;
      toolTipSort.AutoPopDelay = 30000;
      toolTipSort.SetToolTip(loadButton, "Open a New Part to set Thickness.");
      toolTipExport.ShowAlways = true;
      toolTipExport.AutoPopDelay = 30000;
      toolTipExport.SetToolTip(iconPictureBox, "Update/Re-Evaluate Default Nest.");
      toolTipOptions.ShowAlways = true;
      toolTipOptions.AutoPopDelay = 30000;
      toolTipOptions.SetToolTip(logoPictureBox, "Update/Re-Evaluate Config Nest.");
      // This tooltip and the next five set no AutoPopDelay, so they keep the ToolTip default of
      // 5000 ms and vanish after 5 seconds instead of 30.
      toolTipLanguage.ShowAlways = true;
      toolTipLanguage.SetToolTip(checkBoxDocument, "Edit Model Symmetry.");
      toolTipBrowse.ShowAlways = true;
      toolTipBrowse.SetToolTip(this.backCheck, "Edit Model Symmetry.");
      toolTipAdd.ShowAlways = true;
      toolTipAdd.SetToolTip(this.checkBoxPath, "Edit Model Symmetry.");
      toolTipRemove.ShowAlways = true;
      toolTipRemove.SetToolTip(this.checkBoxRevision, "Edit Model Symmetry.");
      toolTipMoveUp.ShowAlways = true;
      toolTipMoveUp.SetToolTip(this.checkBoxDimension, "Edit Model Symmetry.");
      toolTipMoveDown.ShowAlways = true;
      toolTipMoveDown.SetToolTip(this.bottomCheck, "Edit Model Symmetry.");
      toolTipCopy.ShowAlways = true;
      toolTipCopy.SetToolTip(this.b3eCheck, "Edit Model Symmetry.");
      toolTipPaste.ShowAlways = true;
      toolTipPaste.AutoPopDelay = 30000;
      // Balloon style; the "\n" in this text and the ones below breaks the tip onto two lines.
      toolTipPaste.IsBalloon = true;
      toolTipPaste.SetToolTip(this.frontButton, "Changes Apply to all\nConfigurations.");
      toolTipLoad.ShowAlways = true;
      toolTipLoad.AutoPopDelay = 30000;
      toolTipLoad.IsBalloon = true;
      toolTipLoad.SetToolTip(this.addButton, "Applies to this Config.");
      toolTipPreview.ShowAlways = true;
      toolTipPreview.AutoPopDelay = 30000;
      toolTipPreview.IsBalloon = true;
      toolTipPreview.SetToolTip(leftButton, "New Cut List Processing\nsettings ONLY.");
      toolTipHelp.ShowAlways = true;
      toolTipHelp.AutoPopDelay = 30000;
      toolTipHelp.IsBalloon = true;
      toolTipHelp.SetToolTip(browseButton, "New Cut List Processing\nsettings ONLY.");
      toolTipSave.ShowAlways = true;
      toolTipSave.AutoPopDelay = 30000;
      toolTipSave.IsBalloon = true;
      toolTipSave.SetToolTip(cancelButton, "Depreciated; will be removed.");
      toolTipApply.ShowAlways = true;
      toolTipApply.AutoPopDelay = 30000;
      toolTipApply.IsBalloon = true;
      toolTipApply.SetToolTip(bottomButton, "New Cut List Processing\nsettings ONLY.");
      toolTipDefault.ShowAlways = true;
      toolTipDefault.AutoPopDelay = 30000;
      toolTipDefault.IsBalloon = true;
      toolTipDefault.SetToolTip(cutButton, "New Cut List Processing\nsettings ONLY.");

      // Heading.
      string sPropertyType = "";
      // Any enum value without a case leaves sPropertyType as "", so the heading button would show
      // blank text.
      switch (propertyType)
        {
        case PropertyType_e.Custom:
          sPropertyType = "Custom Properties";
          break;

        case PropertyType_e.AllConfigs:
          sPropertyType = "FilePart Common Properties";
          break;

        case PropertyType_e.Config:
          sPropertyType = "FilePart Properties";
          break;

        case PropertyType_e.CutList:
          sPropertyType = "Cut List Item Properties";
          break;
      }
      // resetButton displays the heading text chosen above.
      resetButton.Text = sPropertyType;


      // Column indexes used here must exist in the designer-built grids; an index past a grid's
      // column count throws ArgumentOutOfRangeException during construction.
      switch (PropertyType)
        {
        case PropertyType_e.Custom:
          ludCheck.Enabled = false;    // No Configs.  Cannot Allow "Delete" - even if there were configs!
          // Custom and AllConfigs hide column 1 of the first five grids and column 2 of secondGrid
          // and fourthGrid; Config and CutList show them.
          mainGrid.Columns[1].Visible = false;
          secondGrid.Columns[1].Visible = false;
          secondGrid.Columns[2].Visible = false;
          thirdGrid.Columns[1].Visible = false;
          fourthGrid.Columns[1].Visible = false;
          fourthGrid.Columns[2].Visible = false;
          fifthGrid.Columns[1].Visible = false;
          // Only Custom shows sixthGrid column 1 and renames the headers of columns 0 and 2.
          sixthGrid.Columns[0].Visible = true;
          sixthGrid.Columns[1].Visible = true;
          sixthGrid.Columns[2].Visible = true;
          sixthGrid.Columns[0].HeaderCell.Value = "Property";
          sixthGrid.Columns[2].HeaderCell.Value = "All";
          seventhGrid.Columns[0].Visible = true;
          seventhGrid.Columns[1].Visible = true;
          // seventhGrid column 2 is never touched in any case, so it keeps its designer
          // visibility.
          seventhGrid.Columns[3].Visible = false;
          seventhGrid.Columns[4].Visible = false;
          seventhGrid.Columns[5].Visible = true;
          bottomCheck.Text = "Cut List Sync Notes";
          break;

        case PropertyType_e.AllConfigs:
          // Common Custom Properties
          ludCheck.Enabled = false;    // No Configs.  Cannot Allow "Delete" - even if there were configs!
          mainGrid.Columns[1].Visible = false;
          secondGrid.Columns[1].Visible = false;
          secondGrid.Columns[2].Visible = false;
          thirdGrid.Columns[1].Visible = false;
          fourthGrid.Columns[1].Visible = false;
          fourthGrid.Columns[2].Visible = false;
          fifthGrid.Columns[1].Visible = false;
          sixthGrid.Columns[0].Visible = true;
          // Differs from Custom in hiding sixthGrid column 1, leaving headers unrenamed and using
          // a different bottomCheck label.
          sixthGrid.Columns[1].Visible = false;
          sixthGrid.Columns[2].Visible = true;
          seventhGrid.Columns[0].Visible = true;
          seventhGrid.Columns[1].Visible = true;
          seventhGrid.Columns[3].Visible = false;
          seventhGrid.Columns[4].Visible = false;
          seventhGrid.Columns[5].Visible = true;
          bottomCheck.Text = "Notes Sync'ed | Placed - Common Custom Properties";
          break;

        case PropertyType_e.Config:
          // Selected Configs
          ludCheck.Enabled = true;
          mainGrid.Columns[1].Visible = true;
          secondGrid.Columns[1].Visible = true;
          secondGrid.Columns[2].Visible = true;
          thirdGrid.Columns[1].Visible = true;
          fourthGrid.Columns[1].Visible = true;
          fourthGrid.Columns[2].Visible = true;
          fifthGrid.Columns[1].Visible = true;
          sixthGrid.Columns[0].Visible = true;
          sixthGrid.Columns[1].Visible = true;
          sixthGrid.Columns[2].Visible = true;
          // Appends "/" plus the units label to the existing header; if the header value is null,
          // the ?. makes the result start with "/".
          mainGrid.Columns[1].HeaderCell.Value = mainGrid.Columns[1].HeaderCell.Value?.ToString() + "/" + PropertyIDs.DefUnitsLabel;
          thirdGrid.Columns[1].HeaderCell.Value = thirdGrid.Columns[1].HeaderCell.Value?.ToString() + "/" + PropertyIDs.DefUnitsLabel;
          seventhGrid.Columns[0].Visible = true;
          seventhGrid.Columns[1].Visible = true;
          seventhGrid.Columns[3].Visible = false;
          seventhGrid.Columns[4].Visible = true;
          seventhGrid.Columns[5].Visible = true;
          bottomCheck.Text = "Notes Sync'ed | Placed - Common Custom Properties";
          break;

        case PropertyType_e.CutList:
          // Selected Cut List Items
          ludCheck.Enabled = true;
          mainGrid.Columns[1].Visible = true;
          mainGrid.Columns[1].HeaderText = PropertyIDs.DefUnitsLabel;
          secondGrid.Columns[1].Visible = true;
          secondGrid.Columns[1].HeaderText = PropertyIDs.DefUnitsLabel;
          secondGrid.Columns[2].Visible = true;
          thirdGrid.Columns[1].Visible = true;
          thirdGrid.Columns[1].HeaderText = PropertyIDs.DefUnitsLabel;
          fourthGrid.Columns[1].Visible = true;
          fourthGrid.Columns[1].HeaderText = PropertyIDs.DefUnitsLabel;
          fourthGrid.Columns[2].Visible = true;
          fifthGrid.Columns[1].Visible = true;
          fifthGrid.Columns[1].HeaderText = PropertyIDs.DefUnitsLabel;
          sixthGrid.Columns[0].Visible = true;
          sixthGrid.Columns[1].Visible = true;
          sixthGrid.Columns[1].HeaderText = PropertyIDs.DefUnitsLabel;
          sixthGrid.Columns[2].Visible = true;
          mainGrid.Columns[1].HeaderCell.Value = mainGrid.Columns[1].HeaderCell.Value?.ToString() + "/" + PropertyIDs.DefPerWeightLabel;
          thirdGrid.Columns[1].HeaderCell.Value = thirdGrid.Columns[1].HeaderCell.Value?.ToString() + "/" + PropertyIDs.DefPerWeightLabel;
          // Unlike mainGrid and thirdGrid, these two headers are replaced outright with Length +
          // "/" + units label, discarding the units-only text set just above.
          secondGrid.Columns[2].HeaderCell.Value = PropertyIDs.Length + "/" + PropertyIDs.DefUnitsLabel;
          fourthGrid.Columns[2].HeaderCell.Value = PropertyIDs.Length + "/" + PropertyIDs.DefUnitsLabel;
          // For cut-list items column 0 is hidden and column 1 is moved to display position 3;
          // DisplayIndex changes only where it is drawn, not its index in Columns.
          seventhGrid.Columns[0].Visible = false;
          seventhGrid.Columns[1].Visible = true;
          seventhGrid.Columns[1].DisplayIndex = 3;
          seventhGrid.Columns[3].Visible = true;
          seventhGrid.Columns[4].Visible = true;
          seventhGrid.Columns[5].Visible = true;
          bottomCheck.Text = "Notes Sync'ed | Placed - Common Custom Properties";
          // b3eCheck's text is changed only for CutList; other types keep the designer text.
          b3eCheck.Text = "Cut List Sync Notes";
          break;
        }

      // Set the grid colors.
      ApplyColumnColors();

      // Turning off auto-sizing fixes column widths so they no longer follow content or grid size.
      mainGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
      secondGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
      thirdGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
      fourthGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
      fifthGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
      sixthGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;

      // Read the Ini File.
      ReadIniFile();

      LoadControls();
      // Each handler is called with null sender and EventArgs to bring dependent controls in line
      // with the loaded state, so these handlers must not use their arguments.
      OnThirdOptionChanged(null, null);
      OnFrontCheckChanged(null, null);
      OnBackCheckChanged(null, null);
      OnLeftCheckChanged(null, null);
      OnRightCheckChanged(null, null);
      OnDimensionCheckChanged(null, null);
      OnBottomCheckChanged(null, null);
      OnCutCheckChanged(null, null);
    }

    /// <summary>
    /// Has an empty body, so any event wired to it has no effect.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private void OnControlEvent(object c, EventArgs e)
    {

    }

  }
}
