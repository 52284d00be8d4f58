/*
 * Lets the user reorder the rows of a table layout by dragging a handle, and fills the property
 * grids from a set of entry dialogs. The handle MouseDown handlers set the shared dragArmed flag,
 * and the next MouseMove starts a drag that carries a CheckBox. The row drag handlers highlight
 * the row under the pointer and, on drop, renumber the rows so the dragged row lands at the
 * target. Each entry dialog, on OK, passes its fields to FindOrAddRow for one grid, with the
 * target columns chosen by propertyType. The option check boxes store their state and recolour the
 * grid columns; the third one also shows or hides the extra-values columns.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{
  public partial class PropertyControl : UserControl
  {
    /// <summary>
    /// Only a left-button press arms a drag; other buttons leave the flag as it was, so the
    /// following MouseMove starts nothing unless an earlier left press armed it.
    /// </summary>
    private void MarkHandleDragArmed(object c, MouseEventArgs e)
    {
      if (e.Button == MouseButtons.Left)
        dragArmed = true;
    }

    /// <summary>
    /// A drag starts only on the first move after an armed press, because the flag is cleared on
    /// every move whether or not a drag began. Without the reset, each later move would start a new
    /// drag.
    /// </summary>
    private void OnHandle1MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        checkBoxDocument.DoDragDrop(checkBoxDocument, DragDropEffects.Move);
      dragArmed = false;
    }

    private void OnHandle1MouseDown(object c, MouseEventArgs e)
    {
      MarkHandleDragArmed(c, e);
    }

    /// <summary>
    /// Starts the drag from checkBoxDocument but carries backCheck as the payload; OnRowDrop does
    /// not read the payload and works from the focused control instead.
    /// </summary>
    private void OnHandle2MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        checkBoxDocument.DoDragDrop(backCheck, DragDropEffects.Move);
      dragArmed = false;
    }

    private void OnHandle2MouseDown(object c, MouseEventArgs e)
    {
      MarkHandleDragArmed(c, e);
    }

    private void OnHandle3MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        checkBoxDocument.DoDragDrop(checkBoxPath, DragDropEffects.Move);
      dragArmed = false;
    }

    private void OnHandle3MouseDown(object c, MouseEventArgs e)
    {
      MarkHandleDragArmed(c, e);
    }

    private void OnHandle4MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        checkBoxDocument.DoDragDrop(checkBoxRevision, DragDropEffects.Move);
      dragArmed = false;
    }

    private void OnHandle4MouseDown(object c, MouseEventArgs e)
    {
      MarkHandleDragArmed(c, e);
    }

    private void OnHandle5MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        checkBoxDocument.DoDragDrop(checkBoxDimension, DragDropEffects.Move);
      dragArmed = false;
    }

    private void OnHandle5MouseDown(object c, MouseEventArgs e)
    {
      MarkHandleDragArmed(c, e);
    }

    private void OnHandle6MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        bottomCheck.DoDragDrop(bottomCheck, DragDropEffects.Move);
      dragArmed = false;
    }

    private void OnHandle6MouseDown(object c, MouseEventArgs e)
    {
      MarkHandleDragArmed(c, e);
    }

    private void OnHandle7MouseMove(object c, MouseEventArgs e)
    {
      if (dragArmed)
        b3eCheck.DoDragDrop(b3eCheck, DragDropEffects.Move);
      dragArmed = false;
    }

    /// <summary>
    /// Only data holding a CheckBox is accepted, matching what the handle handlers pass to
    /// DoDragDrop. Any other data leaves Effect at its default, so the row drop handler is not
    /// reached for it.
    /// </summary>
    private void OnRowDragEnter(object c, DragEventArgs e)
    {
      if (e.Data.GetDataPresent(typeof(CheckBox)))
      {
        e.Effect = DragDropEffects.Move;
      }
    }

    private void OnRowDragOver(object c, DragEventArgs e)
    {
      // Screen coordinates from the event are turned into panel client coordinates, since
      // GetChildAtPoint works in client space.
      Point p = layoutPanel.PointToClient(new Point(e.X, e.Y));
      Control child = layoutPanel.GetChildAtPoint(p);
      if (child != null)
      {
        // The row that contains the focused control is taken as the dragged row and is not
        // highlighted. Every other row under the pointer goes through SetControlsTransparent with
        // that row, then gets the highlight colour and an immediate repaint so the change shows
        // during the drag.
        if (!child.Controls.Contains(this.ActiveControl))
        {
          Control parent = child.Parent;
          SetControlsTransparent(parent, child);
          child.BackColor = SystemColors.Highlight;
          child.Refresh();
        }
      }
    }

    /// <summary>
    /// Leaving the panel runs SetControlsTransparent on the whole panel with no row to keep,
    /// clearing any highlight left by OnRowDragOver.
    /// </summary>
    private void OnRowDragLeave(object c, EventArgs e)
    {
      SetControlsTransparent(layoutPanel, null);
    }

    /// <summary>
    /// The dragged row is the parent of the focused control, not the drag payload, and the target
    /// is the child under the drop point. Both must be exactly TableLayoutPanel, since the type
    /// test is by equality, so derived panel types do not qualify.
    /// </summary>
    private void OnRowDrop(object snd, DragEventArgs evt)
    {
      Point displayCoordsPT = layoutPanel.PointToClient(new Point(evt.X, evt.Y));
      Control innerCell = layoutPanel.GetChildAtPoint(displayCoordsPT);
      Control outerPanel = this.ActiveControl.Parent;

      if (outerPanel != null && innerCell != null)
      {
        // Layout stays suspended while several cell positions change, so the panel lays out once
        // at ResumeLayout instead of after every SetCellPosition call.
        layoutPanel.SuspendLayout();
        if (outerPanel.GetType().Equals(typeof(TableLayoutPanel)) == true && innerCell.GetType().Equals(typeof(TableLayoutPanel)) == true)
        {
          int oldPosition = layoutPanel.GetRow(outerPanel);
          int nNewPosition = layoutPanel.GetRow(innerCell);
          // A row index of -1 means the control has no row in the panel. Dropping a row on itself
          // changes nothing.
          if (oldPosition > -1 && nNewPosition > -1 && oldPosition != nNewPosition)
          {
            // The grid is captured row by row before anything moves. The later loops read this
            // snapshot, so the dragged row's controls, already moved to the target index, are not
            // in sortedGrid at that index and are not shifted again.
            Control[] arr = layoutPanel.Controls.Cast<Control>().ToArray();

            List<Control[]> sortedGrid = new List<Control[]>();
            for (int nnn = 0; nnn < layoutPanel.RowCount; nnn++)
              sortedGrid.Add(arr.Where<Control>(x => layoutPanel.GetRow(x) == nnn).ToArray());

            Control[] aMoveRow = sortedGrid[oldPosition];
            foreach (Control cc in aMoveRow)
              layoutPanel.SetCellPosition(cc, new TableLayoutPanelCellPosition(layoutPanel.GetColumn(cc), nNewPosition));

            // Moving down, for example from row 1 to row 3: row 1's controls go to 3, then
            // snapshot rows 3 and 2 shift up to 2 and 1. The result is old rows 2, 3, 1 in
            // positions 1, 2, 3.
            if (oldPosition < nNewPosition)
            {
              for (int ii = nNewPosition; ii > oldPosition; ii--)
              {
                Control[] arrCC = sortedGrid[ii];
                foreach (Control cc in arrCC)
                  layoutPanel.SetCellPosition(cc, new TableLayoutPanelCellPosition(layoutPanel.GetColumn(cc), ii - 1));
              }
            }
            else if (oldPosition > nNewPosition)
            {
              // Moving up, for example from row 3 to row 1: row 3's controls go to 1, then
              // snapshot rows 1 and 2 shift down to 2 and 3. Columns are kept for every control.
              for (int ii = nNewPosition; ii < oldPosition; ii++)
              {
                Control[] arrCC = sortedGrid[ii];
                foreach (Control cc in arrCC)
                  layoutPanel.SetCellPosition(cc, new TableLayoutPanelCellPosition(layoutPanel.GetColumn(cc), ii + 1));
              }
            }

          }
        }
      }
      // The highlight is cleared and layout resumed even when the drop did not qualify, so a
      // failed drop leaves no highlighted row and no suspended layout.
      SetControlsTransparent(layoutPanel, null);
      layoutPanel.ResumeLayout();
    }

    /// <summary>
    /// Nothing happens without a fileControl. GetFiles reports a count and fills the names; a count
    /// of zero or less shows a message instead of updating.
    /// </summary>
    private void OnAutoUpdateClick(object c, EventArgs e)
    {
      List<string> vFileNames = null;
      if (fileControl == null)
        return;
      if (fileControl.GetFiles(out vFileNames) > 0)
      {
        // The list has four fixed slots, in the order Custom, AllConfigs, Config, CutList. Only
        // the slot for this control's propertyType holds this control and the others stay null;
        // any other propertyType leaves all four null.
        List<PropertyControl> arrThis = new List<PropertyControl>();
        arrThis.Add(null);
        arrThis.Add(null);
        arrThis.Add(null);
        arrThis.Add(null);
        switch (propertyType)
        {
          case PropertyType_e.Custom:
            arrThis[0] = this;
            break;
          case PropertyType_e.AllConfigs:
            arrThis[1] = this;
            break;
          case PropertyType_e.Config:
            arrThis[2] = this;
            break;
          case PropertyType_e.CutList:
            arrThis[3] = this;
            break;
        }
        fileControl.UpdateAutomatic(arrThis, vFileNames);
      }
      else
      {
        MessageBox.Show("No files selected", "Information");
      }
    }

    /// <summary>
    /// The dialog starts from the current copySettings, which are replaced only when the user
    /// confirms with OK; cancelling keeps the old settings.
    /// </summary>
    private void OnOptionsClick(object c, EventArgs e)
    {
      OptionsPropertyControl opc = new OptionsPropertyControl(copySettings);
      if (opc.ShowDialog(this) == DialogResult.OK)
      {
        copySettings = opc.GetSettings;
      }
    }

    /// <summary>
    /// For the last column, data rows only (RowIndex -1 is the header), the top and bottom cell
    /// borders are removed so that column draws as one strip without row separators. The five
    /// handlers that follow apply the same rule, each to its own grid.
    /// </summary>
    private void OnDeleteGridCellPainting(object c, DataGridViewCellPaintingEventArgs e)
    {
      if (e.ColumnIndex == mainGrid.ColumnCount - 1 && e.RowIndex > -1)
      {
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
      }
    }

    private void OnAddGridCellPainting(object c, DataGridViewCellPaintingEventArgs e)
    {
      if (e.ColumnIndex == secondGrid.ColumnCount - 1 && e.RowIndex > -1)
      {
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
      }
    }

    private void OnUpdateGridCellPainting(object c, DataGridViewCellPaintingEventArgs e)
    {
      if (e.ColumnIndex == thirdGrid.ColumnCount - 1 && e.RowIndex > -1)
      {
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
      }
    }

    private void OnRenameGridCellPainting(object c, DataGridViewCellPaintingEventArgs e)
    {
      if (e.ColumnIndex == fourthGrid.ColumnCount - 1 && e.RowIndex > -1)
      {
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
      }
    }

    private void OnCopyGridCellPainting(object c, DataGridViewCellPaintingEventArgs e)
    {
      if (e.ColumnIndex == sixthGrid.ColumnCount - 1 && e.RowIndex > -1)
      {
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
      }
    }

    private void OnCopy2GridCellPainting(object c, DataGridViewCellPaintingEventArgs e)
    {
      if (e.ColumnIndex == seventhGrid.ColumnCount - 1 && e.RowIndex > -1)
      {
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None;
        e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
      }
    }

    /// <summary>
    /// Each entry dialog gets the property type and the three option check box states. Fields are
    /// added only when the dialog closes with OK.
    /// </summary>
    private void OnDeleteEntryClick(object c, EventArgs e)
    {
      AddDeleteEntry ad = new AddDeleteEntry(propertyType,
                                             firstCheckBox.Checked,
                                             ludCheck.Checked,
                                             baWoaCheck.Checked);

      if (ad.ShowDialog() == DialogResult.OK)
      {
        string name = "";
        string type = "";
        string unit = "";
        string[] values = new string[] { };
        ad.GetData(out name, out type, out unit, out values);

        // The name always goes to the grid. Only Config adds the type and only CutList adds the
        // unit, both to the same column, so Custom and AllConfigs add neither.
        FindOrAddRow(mainGrid, StringTable.LookupString(44270), name);

        if (propertyType == PropertyType_e.Config)
          FindOrAddRow(mainGrid, StringTable.LookupString(43034), type);
        else if (propertyType == PropertyType_e.CutList)
          FindOrAddRow(mainGrid, StringTable.LookupString(43034), unit);

        // The values array can be null after GetData, hence the check. Each value is passed to
        // FindOrAddRow separately against the same column.
        if (values != null)
        {
          foreach (string s in values)
          {
            FindOrAddRow(mainGrid, StringTable.LookupString(43958), s);
          }
        }
      }
    }

    /// <summary>
    /// Follows the same pattern as the delete entry, but for secondGrid and with one single value
    /// that is added for every property type before the list of alternative values.
    /// </summary>
    private void OnAddEntryClick(object c, EventArgs e)
    {
      AddAddEntry aae = new AddAddEntry(propertyType,
                                        firstCheckBox.Checked,
                                        ludCheck.Checked,
                                        baWoaCheck.Checked);

      if (aae.ShowDialog() == DialogResult.OK)
      {
        string name = "";
        string type = "";
        string unit = "";
        string value = "";
        string[] orValues = new string[] { };
        aae.GetData(out name, out type, out unit, out value, out orValues);

        FindOrAddRow(secondGrid, StringTable.LookupString(44318), name);

        if (propertyType == PropertyType_e.Config)
          FindOrAddRow(secondGrid, StringTable.LookupString(43078), type);
        else if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(secondGrid, StringTable.LookupString(43078), unit);
        }

        FindOrAddRow(secondGrid, StringTable.LookupString(44360), value);

        if (orValues != null)
        {
          foreach (string s in orValues)
          {
            FindOrAddRow(secondGrid, StringTable.LookupString(43116), s);
          }
        }
      }
    }

    /// <summary>
    /// Fills thirdGrid in the same order as the add entry: name, then type or unit by property
    /// type, then value, then each alternative value if the array is not null.
    /// </summary>
    private void OnUpdateEntryClick(object c, EventArgs e)
    {
      AddUpdateEntry aue = new AddUpdateEntry(propertyType,
                                              firstCheckBox.Checked,
                                              ludCheck.Checked,
                                              baWoaCheck.Checked);

      if (aue.ShowDialog() == DialogResult.OK)
      {
        string name = "";
        string type = "";
        string unit = "";
        string value = "";
        string[] orValues = new string[] { };
        aue.GetData(out name, out type, out unit, out value, out orValues);

        FindOrAddRow(thirdGrid, StringTable.LookupString(44404), name);

        if (propertyType == PropertyType_e.Config)
          FindOrAddRow(thirdGrid, StringTable.LookupString(43168), type);
        else if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(thirdGrid, StringTable.LookupString(43168), unit);
        }

        FindOrAddRow(thirdGrid, StringTable.LookupString(44452), value);

        if (orValues != null)
        {
          foreach (string s in orValues)
          {
            FindOrAddRow(thirdGrid, StringTable.LookupString(44020), s);
          }
        }

      }
    }

    /// <summary>
    /// Fills fourthGrid in the same order as the add and update entries, using that grid's own
    /// column headers from the string table.
    /// </summary>
    private void OnRenameEntryClick(object c, EventArgs e)
    {
      AddRenameEntry are = new AddRenameEntry(propertyType,
                                              firstCheckBox.Checked,
                                              ludCheck.Checked,
                                              baWoaCheck.Checked);

      if (are.ShowDialog() == DialogResult.OK)
      {
        string name = "";
        string type = "";
        string unit = "";
        string value = "";
        string[] orValues = new string[] { };
        are.GetData(out name, out type, out unit, out value, out orValues);

        FindOrAddRow(fourthGrid, StringTable.LookupString(44502), name);

        if (propertyType == PropertyType_e.Config)
          FindOrAddRow(fourthGrid, StringTable.LookupString(43212), type);
        else if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(fourthGrid, StringTable.LookupString(43212), unit);
        }

        FindOrAddRow(fourthGrid, StringTable.LookupString(44550), value);

        if (orValues != null)
        {
          foreach (string s in orValues)
          {
            FindOrAddRow(fourthGrid, StringTable.LookupString(43256), s);
          }
        }

      }
    }

    /// <summary>
    /// The merge dialog returns no list of values, so only name, type or unit, and value are added
    /// to fifthGrid.
    /// </summary>
    private void OnMergeEntryClick(object c, EventArgs e)
    {
      AddMergeEntry ame = new AddMergeEntry(propertyType,
                                            firstCheckBox.Checked,
                                            ludCheck.Checked,
                                            baWoaCheck.Checked);

      if (ame.ShowDialog() == DialogResult.OK)
      {
        string name = "";
        string type = "";
        string unit = "";
        string value = "";
        ame.GetData(out name, out type, out unit, out value);

        FindOrAddRow(fifthGrid, StringTable.LookupString(44604), name);

        if (propertyType == PropertyType_e.Config)
          FindOrAddRow(fifthGrid, StringTable.LookupString(43314), type);
        else if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(fifthGrid, StringTable.LookupString(43314), unit);
        }

        FindOrAddRow(fifthGrid, StringTable.LookupString(44650), value);
      }
    }

    private void OnCopyEntryClick(object c, EventArgs e)
    {
      AddCopyEntry ace = new AddCopyEntry(propertyType,
                                          firstCheckBox.Checked,
                                          ludCheck.Checked,
                                          baWoaCheck.Checked);

      if (ace.ShowDialog() == DialogResult.OK)
      {
        string ename = "";
        string cname = "";
        string[] oValue = new string[] { };
        ace.GetData(out ename, out cname, out oValue);

        FindOrAddRow(sixthGrid, StringTable.LookupString(43356), ename);

        // The second name is added only for Custom, Config and CutList, so AllConfigs adds just
        // the first name and any values.
        if (((propertyType == PropertyType_e.Custom) || (propertyType == PropertyType_e.Config)) || (propertyType == PropertyType_e.CutList))
          FindOrAddRow(sixthGrid, StringTable.LookupString(43400), cname);

        if (oValue != null)
        {
          foreach (string s in oValue)
          {
            FindOrAddRow(sixthGrid, StringTable.LookupString(43440), s);
          }
        }
      }
    }

    private void OnCopy2EntryClick(object c, EventArgs e)
    {
      AddCopy2Entry ace = new AddCopy2Entry(propertyType,
                                          firstCheckBox.Checked,
                                          ludCheck.Checked,
                                          baWoaCheck.Checked);

      if (ace.ShowDialog() == DialogResult.OK)
      {
        string nm = "";
        string czero = "";
        string cone = "";
        string[] oValue = new string[] { };
        ace.GetData(out nm, out czero, out cone, out oValue);

        // For CutList the czero output maps to Quantity Name. For every type cone is the
        // destination; for other types czero goes to the current value.
        if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(seventhGrid, StringTable.LookupString(43732), nm);
        }
        else
        {
          FindOrAddRow(seventhGrid, StringTable.LookupString(43630), nm);
        }

        if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(seventhGrid, StringTable.LookupString(43790), czero);
        }
        else
        {
          FindOrAddRow(seventhGrid, StringTable.LookupString(43690), cone);
        }

        if (propertyType == PropertyType_e.CutList)
        {
          FindOrAddRow(seventhGrid, StringTable.LookupString(43690), cone);
        }
        else
        {
          FindOrAddRow(seventhGrid, StringTable.LookupString(43830), czero);
        }

        if (oValue != null)
        {
          foreach (string s in oValue)
          {
            FindOrAddRow(seventhGrid, StringTable.LookupString(43830), s);
          }
        }
      }
    }

    /// <summary>
    /// Each option change stores the new check state in its field before ApplyColumnColors runs, so
    /// the recolouring sees the current value.
    /// </summary>
    private void OnFirstOptionChanged(object c, EventArgs e)
    {
      firstOptionEnabled = firstCheckBox.Checked;
      ApplyColumnColors();
    }

    private void OnSecondOptionChanged(object c, EventArgs e)
    {
      secondOptionEnabled = ludCheck.Checked;
      ApplyColumnColors();
    }

    private void OnThirdOptionChanged(object c, EventArgs e)
    {
      baWoaCheckedState = baWoaCheck.Checked;

      // These column names must match those the entry handlers use for their lists of values,
      // since the columns are found by the same looked-up header text.
      thirdGrid.Columns[StringTable.LookupString(44020)].Visible = baWoaCheckedState;
      mainGrid.Columns[StringTable.LookupString(43958)].Visible = baWoaCheckedState;
      sixthGrid.Columns[StringTable.LookupString(43440)].Visible = baWoaCheckedState;
      seventhGrid.Columns[StringTable.LookupString(43830)].Visible = baWoaCheckedState;
      // secondGrid and fourthGrid toggle their values column only for Config and CutList; for
      // other types those columns keep their current visibility.
      if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
      {
        secondGrid.Columns[StringTable.LookupString(43116)].Visible = baWoaCheckedState;
        fourthGrid.Columns[StringTable.LookupString(43256)].Visible = baWoaCheckedState;
      }

      // Every grid is resized after the visibility change, including fifthGrid, which has no
      // column toggled here, so column widths fit what is now shown.
      mainGrid.AutoResizeColumns();
      secondGrid.AutoResizeColumns();
      thirdGrid.AutoResizeColumns();
      fourthGrid.AutoResizeColumns();
      fifthGrid.AutoResizeColumns();
      sixthGrid.AutoResizeColumns();
      seventhGrid.AutoResizeColumns();

      // Colours are applied last, after visibility and widths are settled.
      ApplyColumnColors();
    }
  }
}
