/*
 * Copies the editor's current state into the section objects that hold the settings for one
 * property mapping. GetControlData first snapshots the option checkboxes and builds a seven-slot
 * label array from the group rows of the layout panel. It then walks seven grids in a fixed order,
 * one per section. For each grid it sets every section setter to null, gathers cell text row by
 * row into reusable StringCollections, and hands each collection over as a fresh string array.
 * Which columns are read, and whether combined name/value cells are split, depends on the shared
 * propertyType field, so that field and iniFile must be set before the call.
 */
using System;
using System.Collections.Specialized;
using System.Windows.Forms;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Every cell read in this file goes through here, so an empty cell becomes "" instead of
        /// null. As a result the later Split, concatenation and Add calls always receive a string.
        /// For example, a null Value yields "", and splitting "" gives a one-element array, which
        /// the two-entry checks then ignore.
        /// </summary>
        private string CellToString(object c)
        {
            // Return value converted to a string.
            // - All conversions to a string need to be done this way
            // - The reference to the DataGridView .Value field returns
            //   an object (which in turn can return a .ToString() value).
            //   Use this help function to return properly converted strings
            return c == null ? "" : c.ToString();
        }

        /// <summary>
        /// Returns false only when iniFile is null. Otherwise it rebuilds the checkbox fields,
        /// propertyNames and all seven sections, then returns true. The grids are read in their
        /// current row order, so the section arrays keep that order.
        /// </summary>
        public bool GetControlData()
        {
            // These six collections are reused by every section below and cleared before each grid
            // is read. The incoming and config collections are filled only on some paths, so their
            // counts can differ from the key count.
            StringCollection integratedNames = new StringCollection();
            StringCollection integratedValues = new StringCollection();
            StringCollection integratedIncomingNames = new StringCollection();
            StringCollection integratedIncomingValues = new StringCollection();
            StringCollection configNames = new StringCollection();
            StringCollection configValues = new StringCollection();
            // A new array is allocated before each setter call, so no two setters are given the
            // same array instance.
            string[] tmpArray = null;

            // This check comes before any field is written. A false result therefore leaves the
            // checkbox fields, propertyNames and every section exactly as they were.
            if (iniFile == null)
            {
                return false;
            }
            // These four fields copy the checkbox states at the moment of the call. Later changes
            // to the checkboxes are not reflected until this method runs again.
            firstOptionEnabled = firstCheckBox.Checked;
            secondOptionEnabled = ludCheck.Checked;
            baWoaCheckedState = baWoaCheck.Checked;
            copyDocumentProperties = checkBoxSection.Checked;
            // Each layout row is checked at column 0 only. The group checkbox has to sit inside
            // the nested TableLayoutPanel in that cell for the row to be recognised.
            int tableLayoutRows = layoutPanel.RowCount;
            // There is one slot per layout row, up to seven. A row whose column-0 control is
            // missing or not a TableLayoutPanel leaves its slot null.
            propertyNames = new string[7];
            // Each matched branch overwrites groupName, so no text carries over from the previous
            // row.
            string groupName = "";
            // Grab the current group selection status from the checkboxes
            for (int tableLayoutRow = 0; tableLayoutRow < tableLayoutRows; tableLayoutRow++)
            {
                // Get the container panel at the start of each row.
                Control panelCell = layoutPanel.GetControlFromPosition(0, tableLayoutRow);

                // The container panel should be of type TableLayoutPanel
                if (panelCell != null && panelCell.GetType() == typeof(TableLayoutPanel))
                {
                    // check the checkbox indicates if the group should be included
                    if (panelCell.Contains(checkBoxDocument))
                    {
                        // The label has two looked-up parts: a base string for the group, followed
                        // by one of two suffixes picked by the checkbox state. For example, a
                        // checked checkBoxDocument gives base 45408 plus suffix 45402, and an
                        // unchecked one gives 45408 plus 45520. The branches below repeat this
                        // pattern for the other groups.
                        groupName = StringTable.LookupString(45408);
                        if (checkBoxDocument.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else if (panelCell.Contains(backCheck))
                    {
                        // The branches are tested in order, so if a panel held more than one of
                        // these checkboxes, only the first match in this chain would be used.
                        groupName = StringTable.LookupString(45426);
                        if (backCheck.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else if (panelCell.Contains(checkBoxPath))
                    {
                        groupName = StringTable.LookupString(45438);
                        if (checkBoxPath.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else if (panelCell.Contains(checkBoxRevision))
                    {
                        groupName = StringTable.LookupString(45456);
                        if (checkBoxRevision.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else if (panelCell.Contains(checkBoxDimension))
                    {
                        groupName = StringTable.LookupString(45474);
                        if (checkBoxDimension.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else if (panelCell.Contains(bottomCheck))
                    {
                        groupName = StringTable.LookupString(45490);
                        if (bottomCheck.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else if (panelCell.Contains(b3eCheck))
                    {
                        // This is the last recognised group. Any other panel found in column 0
                        // drops into the fallback below.
                        groupName = StringTable.LookupString(45504);
                        if (b3eCheck.Checked)
                            groupName += StringTable.LookupString(45402);
                        else
                            groupName += StringTable.LookupString(45520);
                    }
                    else
                    {
                        // Unknown group, fall back to the default names
                        propertyNames = new string[] {
                            StringTable.LookupString(34528),
                            StringTable.LookupString(34548),
                            StringTable.LookupString(34562),
                            StringTable.LookupString(34582),
                            StringTable.LookupString(34602),
                            StringTable.LookupString(34620),
                            StringTable.LookupString(34636) };
                        // The fallback replaces the whole array, so labels already written for
                        // earlier rows are lost. The break ends the scan, so later rows never
                        // reach the assignment below.
                        break;
                    }
                    // The slot is chosen by layout row, not by group. Reordering the rows in the
                    // panel changes which slot each label lands in.
                    propertyNames[tableLayoutRow] = groupName;
                }
            }

            // Clear the document section
            documentSection.SetKeys(null);
            documentSection.SetValues(null);
            documentSection.SetKeysExclude(null);
            documentSection.SetValuesExclude(null);
            documentSection.SetConfigNames(null);
            documentSection.SetConfigValues(null);

            // The first section uses only keys, values and the two exclude lists. Its config names
            // and values therefore stay at the null set just above.
            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            // Rows are read in display order. Each row adds exactly one key, while the other lists
            // depend on propertyType.
            foreach (DataGridViewRow dataPairRow in mainGrid.Rows)
            {
                // Last row has no incoming values in it
                if (dataPairRow.IsNewRow)
                    break;

                // Cells are looked up by column name, so the grid must have a column whose name
                // matches this looked-up string, or the indexer fails.
                integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44270)].Value));

                // For Config and CutList, a row supplies a value plus a combined incoming cell.
                // For other types only the incoming cell is read, and no value is added.
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    // Values are added only on this path. For other property types the values
                    // array handed over below is empty.
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43034)].Value));
                    string integratedValueEntry = CellToString(dataPairRow.Cells[StringTable.LookupString(43958)].Value);

                    // Parse the string into the config name and the value
                    if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                    {
                        // The separator is passed as a string array, so it is matched as a whole
                        // string rather than as single characters. StringSplitOptions.None keeps
                        // empty pieces, so a cell that ends with the separator still yields two
                        // entries, the second being "".
                        string[] nameValueArray = integratedValueEntry.Split(new string[] { StringTable.LookupString(10036) }, StringSplitOptions.None);
                        // A good string array should have two entries
                        if (nameValueArray.Length == 2)
                        {
                            // A row is kept only when the separator occurs exactly once. No
                            // separator gives one piece and two separators give three, and either
                            // way the row adds nothing here. The incoming lists may then be
                            // shorter than the keys, with entries no longer paired to keys by row
                            // index.
                            integratedIncomingNames.Add(nameValueArray[0]);
                            integratedIncomingValues.Add(nameValueArray[1]);
                        }
                    }
                    else
                    {
                        // The map value is stored in the cell
                        integratedIncomingNames.Add(integratedValueEntry);
                    }
                }
                else
                {
                    // The map value is stored in the cell
                    integratedIncomingNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43958)].Value));
                }
            }
            // StringCollection has no direct array conversion. Each collection is copied into an
            // exactly sized array, and an empty collection gives a zero-length array rather than
            // null.
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            documentSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            documentSection.SetValues(tmpArray);
            tmpArray = new string[integratedIncomingNames.Count];
            integratedIncomingNames.CopyTo(tmpArray, 0);
            // The incoming names go to the exclude setters, while the outgoing names from the key
            // column go to SetKeys.
            documentSection.SetKeysExclude(tmpArray);
            tmpArray = new string[integratedIncomingValues.Count];
            integratedIncomingValues.CopyTo(tmpArray, 0);
            documentSection.SetValuesExclude(tmpArray);

            // Clear the second section
            secondSection.SetKeys(null);
            secondSection.SetValues(null);
            secondSection.SetKeysExclude(null);
            secondSection.SetValuesExclude(null);
            secondSection.SetConfigNames(null);
            secondSection.SetConfigValues(null);

            // The collections still hold the first grid's data until these calls. Skipping any of
            // them would leak rows into the next section.
            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            configNames.Clear();
            configValues.Clear();
            // For the second grid, keys always come from one column. The columns read for values
            // depend on propertyType.
            foreach (DataGridViewRow dataPairRow in secondGrid.Rows)
            {
                // On to the last row
                if (dataPairRow.IsNewRow)
                    break;
                // Grab the record name field (outgoing column name)
                integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44318)].Value));

                // For Config and CutList, each row fills values, config names, config values and
                // incoming names. Other types fill values only.
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    // Concatenate the config name and config value together
                    // so they are actually stored sequentually in the ini file
                    string configString1 = CellToString(dataPairRow.Cells[StringTable.LookupString(43078)].Value);
                    string configString2 = CellToString(dataPairRow.Cells[StringTable.LookupString(44360)].Value);
                    // The stored value is the config name, then the looked-up joiner string, then
                    // the config value. For example, config name A and value B give A, joiner, B
                    // as one entry, while A and B are also kept apart in the config lists.
                    integratedValues.Add(configString1 + StringTable.LookupString(1112) + configString2);
                    configNames.Add(configString1);
                    configValues.Add(configString2);
                    // Here the incoming cell is taken whole, with no split. This differs from the
                    // third grid, which splits its incoming cell.
                    integratedIncomingNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43116)].Value));
                }
                else
                {
                    // Single value stored per entry
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44360)].Value));
                }
            }

            // SetValuesExclude is never given an array for this section, so it stays at the null
            // set at the start.
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            secondSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            secondSection.SetValues(tmpArray);
            // Outside Config and CutList, configNames and configValues stay empty, so these
            // setters receive zero-length arrays.
            tmpArray = new string[configNames.Count];
            configNames.CopyTo(tmpArray, 0);
            secondSection.SetConfigNames(tmpArray);
            tmpArray = new string[configValues.Count];
            configValues.CopyTo(tmpArray, 0);
            secondSection.SetConfigValues(tmpArray);
            tmpArray = new string[integratedIncomingNames.Count];
            integratedIncomingNames.CopyTo(tmpArray, 0);
            secondSection.SetKeysExclude(tmpArray);

            // Clear the third section
            thirdSection.SetKeys(null);
            thirdSection.SetValues(null);
            thirdSection.SetKeysExclude(null);
            thirdSection.SetValuesExclude(null);
            thirdSection.SetConfigNames(null);
            thirdSection.SetConfigValues(null);

            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            configNames.Clear();
            configValues.Clear();
            foreach (DataGridViewRow dataPairRow in thirdGrid.Rows)
            {
                // As in the other grids, the blank row kept for adding entries ends the loop.
                if (dataPairRow.IsNewRow)
                    break;

                // Grab the record name field (outgoing column name)
                integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44404)].Value));

                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    // Concatenate the config name and config value together
                    // so they are actually stored sequentually in the ini file
                    string configString1 = CellToString(dataPairRow.Cells[StringTable.LookupString(43168)].Value);
                    string configString2 = CellToString(dataPairRow.Cells[StringTable.LookupString(44452)].Value);
                    integratedValues.Add(configString1 + StringTable.LookupString(1112) + configString2);
                    configNames.Add(configString1);
                    configValues.Add(configString2);

                    // In the config path of the third grid, the incoming cell is split into a name
                    // and a value, following the same two-entry rule as the first grid.
                    string headerInfo = CellToString(dataPairRow.Cells[StringTable.LookupString(44020)].Value);
                    string[] nameValueArray = headerInfo.Split(new string[] { StringTable.LookupString(10036) }, StringSplitOptions.None);
                    if (nameValueArray.Length == 2)
                    {
                        integratedIncomingNames.Add(nameValueArray[0]);
                        integratedIncomingValues.Add(nameValueArray[1]);
                    }
                }
                else
                {
                    // Outside the config path the incoming cell is not split. The whole text goes
                    // to the incoming names, and the incoming values stay empty.
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44452)].Value));
                    integratedIncomingNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44020)].Value));
                }
            }
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            thirdSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            thirdSection.SetValues(tmpArray);
            tmpArray = new string[configNames.Count];
            configNames.CopyTo(tmpArray, 0);
            thirdSection.SetConfigNames(tmpArray);
            tmpArray = new string[configValues.Count];
            configValues.CopyTo(tmpArray, 0);
            thirdSection.SetConfigValues(tmpArray);
            tmpArray = new string[integratedIncomingNames.Count];
            integratedIncomingNames.CopyTo(tmpArray, 0);
            thirdSection.SetKeysExclude(tmpArray);
            // The third section is the only one of the middle grids that fills all six setters.
            tmpArray = new string[integratedIncomingValues.Count];
            integratedIncomingValues.CopyTo(tmpArray, 0);
            thirdSection.SetValuesExclude(tmpArray);

            // Clear the fourth section
            fourthSection.SetKeys(null);
            fourthSection.SetValues(null);
            fourthSection.SetKeysExclude(null);
            fourthSection.SetValuesExclude(null);
            fourthSection.SetConfigNames(null);
            fourthSection.SetConfigValues(null);

            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            configNames.Clear();
            configValues.Clear();
            // The fourth grid follows the second grid's layout. It reads different column names,
            // and its incoming cell is only read on the config path.
            foreach (DataGridViewRow dataPairRow in fourthGrid.Rows)
            {
                if (dataPairRow.IsNewRow)
                    break;

                // Grab the record name field (outgoing column name)
                integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44502)].Value));

                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    // Concatenate the config name and config value together
                    // so they are actually stored sequentually in the ini file

                    // config record
                    string configString1 = CellToString(dataPairRow.Cells[StringTable.LookupString(43212)].Value);
                    // config value
                    string configString2 = CellToString(dataPairRow.Cells[StringTable.LookupString(44550)].Value);

                    // set the value
                    integratedValues.Add(configString1 + StringTable.LookupString(1112) + configString2);

                    // set the configuration name
                    configNames.Add(configString1);

                    // set the configuration value
                    configValues.Add(configString2);

                    // The incoming cell is read only for Config and CutList. For other types the
                    // incoming names array stays empty.
                    integratedIncomingNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43256)].Value));
                }
                else
                {
                    // Single value stored per entry
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44550)].Value));
                }
            }
            // SetValuesExclude is not set again for this section and stays null.
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            fourthSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            fourthSection.SetValues(tmpArray);
            tmpArray = new string[configNames.Count];
            configNames.CopyTo(tmpArray, 0);
            fourthSection.SetConfigNames(tmpArray);
            tmpArray = new string[configValues.Count];
            configValues.CopyTo(tmpArray, 0);
            fourthSection.SetConfigValues(tmpArray);
            tmpArray = new string[integratedIncomingNames.Count];
            integratedIncomingNames.CopyTo(tmpArray, 0);
            fourthSection.SetKeysExclude(tmpArray);

            // Clear the fifth section
            fifthSection.SetKeys(null);
            fifthSection.SetValues(null);
            fifthSection.SetKeysExclude(null);
            fifthSection.SetValuesExclude(null);
            fifthSection.SetConfigNames(null);
            fifthSection.SetConfigValues(null);

            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            configNames.Clear();
            configValues.Clear();
            // The fifth grid has no incoming column. Only keys, values and, for Config and
            // CutList, the config lists are gathered.
            foreach (DataGridViewRow dataPairRow in fifthGrid.Rows)
            {
                if (dataPairRow.IsNewRow)
                    break;

                // Grab the record name field (outgoing column name)
                integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44604)].Value));

                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    // Concatenate the config name and config value together
                    // so they are actually stored sequentually in the ini file
                    string configString1 = CellToString(dataPairRow.Cells[StringTable.LookupString(43314)].Value);
                    string configString2 = CellToString(dataPairRow.Cells[StringTable.LookupString(44650)].Value);
                    integratedValues.Add(configString1 + StringTable.LookupString(1112) + configString2);
                    configNames.Add(configString1);
                    configValues.Add(configString2);
                }
                else
                {
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(44650)].Value));
                }
            }
            // Neither exclude setter is set again for the fifth section, so both stay at the null
            // given above.
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            fifthSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            fifthSection.SetValues(tmpArray);
            tmpArray = new string[configNames.Count];
            configNames.CopyTo(tmpArray, 0);
            fifthSection.SetConfigNames(tmpArray);
            tmpArray = new string[configValues.Count];
            configValues.CopyTo(tmpArray, 0);
            fifthSection.SetConfigValues(tmpArray);

            // Clear the sixth section
            sixthSection.SetKeys(null);
            sixthSection.SetValues(null);
            sixthSection.SetKeysExclude(null);
            sixthSection.SetValuesExclude(null);
            sixthSection.SetConfigNames(null);
            sixthSection.SetConfigValues(null);

            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            configNames.Clear();
            configValues.Clear();
            // The sixth grid adds Custom to the types that read a value column, unlike the earlier
            // grids.
            foreach (DataGridViewRow dataPairRow in sixthGrid.Rows)
            {
                if (dataPairRow.IsNewRow)
                    break;

                integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43356)].Value));

                // Custom, Config and CutList all read the value and the incoming cell. Only Config
                // and CutList go on to split that cell.
                if (propertyType == PropertyType_e.Custom || propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43400)].Value));
                    string headerRecord = CellToString(dataPairRow.Cells[StringTable.LookupString(43440)].Value);
                    if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                    {
                        // parse out the name value string
                        string[] nameValueArray = headerRecord.Split(new string[] { StringTable.LookupString(10036) }, StringSplitOptions.None);
                        // A good string array should have two entries
                        if (nameValueArray.Length == 2)
                        {
                            integratedIncomingNames.Add(nameValueArray[0]);
                            integratedIncomingValues.Add(nameValueArray[1]);
                        }
                    }
                    else
                    {
                        // For Custom the incoming cell is kept whole, and no incoming value is
                        // added.
                        integratedIncomingNames.Add(headerRecord);
                    }
                }
                else
                {
                    // Every other property type adds no value, only the incoming name.
                    integratedIncomingNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43440)].Value));
                }
            }
            // The sixth section never sets config names or values again, so both stay null.
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            sixthSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            sixthSection.SetValues(tmpArray);
            tmpArray = new string[integratedIncomingNames.Count];
            integratedIncomingNames.CopyTo(tmpArray, 0);
            sixthSection.SetKeysExclude(tmpArray);
            tmpArray = new string[integratedIncomingValues.Count];
            integratedIncomingValues.CopyTo(tmpArray, 0);
            sixthSection.SetValuesExclude(tmpArray);

            // Clear the cut list section
            cutListSection.SetKeys(null);
            cutListSection.SetValues(null);
            cutListSection.SetKeysExclude(null);
            cutListSection.SetValuesExclude(null);
            cutListSection.SetConfigNames(null);
            cutListSection.SetConfigValues(null);

            integratedNames.Clear();
            integratedValues.Clear();
            integratedIncomingNames.Clear();
            integratedIncomingValues.Clear();
            configNames.Clear();
            configValues.Clear();
            // For the seventh grid, the key and value columns change with propertyType, so each
            // branch below picks its own column.
            foreach (DataGridViewRow dataPairRow in seventhGrid.Rows)
            {
                // Last row is blank
                if (dataPairRow.IsNewRow)
                    break;

                // Grab the record name field (outgoing column name)
                if (propertyType == PropertyType_e.CutList)
                {
                    // CutList reads its key from one column, and every other type reads it from
                    // another.
                    integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43732)].Value));
                }
                else
                {
                    integratedNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43630)].Value));
                }
                // The same choice applies to the value column: CutList uses one column and every
                // other type uses the other.
                if (propertyType == PropertyType_e.CutList)
                {
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43790)].Value));
                }
                else
                {
                    integratedValues.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43690)].Value));
                }
                // Config names are gathered only for Config and CutList. Each of these two types
                // reads a different column for them.
                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                {
                    if (propertyType == PropertyType_e.Config)
                    {
                        configNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43790)].Value));
                    }
                    else
                    {
                        configNames.Add(CellToString(dataPairRow.Cells[StringTable.LookupString(43690)].Value));
                    }
                }

                // The incoming cell is read for every row, whatever the type. Only Config and
                // CutList then split it using the two-entry rule.
                string headerRecord = CellToString(dataPairRow.Cells[StringTable.LookupString(43830)].Value);
                if (propertyType == PropertyType_e.CutList || propertyType == PropertyType_e.Config)
                {
                    // parse out the name value string
                    string[] nameValueArray = headerRecord.Split(new string[] { StringTable.LookupString(10036) }, StringSplitOptions.None);
                    // A good string array should have two entries
                    if (nameValueArray.Length == 2)
                    {
                        integratedIncomingNames.Add(nameValueArray[0]);
                        integratedIncomingValues.Add(nameValueArray[1]);
                    }
                }
                else
                {
                    integratedIncomingNames.Add(headerRecord);
                }
            }
            // configValues is never filled for this grid, and SetConfigValues is not called again,
            // so the cut list section keeps the null set above.
            tmpArray = new string[integratedNames.Count];
            integratedNames.CopyTo(tmpArray, 0);
            cutListSection.SetKeys(tmpArray);
            tmpArray = new string[integratedValues.Count];
            integratedValues.CopyTo(tmpArray, 0);
            cutListSection.SetValues(tmpArray);
            tmpArray = new string[configNames.Count];
            configNames.CopyTo(tmpArray, 0);
            cutListSection.SetConfigNames(tmpArray);
            tmpArray = new string[integratedIncomingNames.Count];
            integratedIncomingNames.CopyTo(tmpArray, 0);
            cutListSection.SetKeysExclude(tmpArray);
            tmpArray = new string[integratedIncomingValues.Count];
            integratedIncomingValues.CopyTo(tmpArray, 0);
            cutListSection.SetValuesExclude(tmpArray);

            // Success!
            return true;
        }
    }
}
