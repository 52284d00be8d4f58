/*
 * Links a WinForms property grid to SolidWorks files read through the Document Manager API.
 * LoadDocumentInfo and LoadDocumentInfoConcurrent open each file and copy its document,
 * configuration and cut-list custom properties into a ProjectDocument cache through the Collect
 * methods, then close the file again. SyncRowToDocuments later writes one grid row back to its
 * file. It picks document, configuration or cut-list level from the row's configuration and
 * cut-list cells, then adds, changes or deletes properties to match the row, while
 * SyncGridRowToFile only deletes listed names. The cache keeps names and values in parallel lists
 * that are found by index, so every add or remove touches each list at the same position. The
 * other helpers map grid positions to DataTable positions, size columns, record undo and redo
 * entries and style menus.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using SessionModels;
using QuaneNoStandalone;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorksPropertySync
{
    internal class DocumentPropertyHelpers
    {
        /// <summary>
        /// Fixed grid positions of the leading columns: 0 holds the file path, 3 the configuration
        /// name and 4 the cut-list item name, and 1 and 2 are reserved, so property columns start
        /// at 5. SyncRowToDocuments skips positions 0 to 2 and depends on 3 and 4 being visited
        /// before any property column. GetRowIndex uses 0, 3 and 4 together as the row key, so
        /// moving a column means changing these fields.
        /// </summary>
        public static int FilePathColumnIndex = 0;
        /// <summary>
        /// AutoSizeColumns always gives this column a fixed 80 pixels and ignores its contents.
        /// </summary>
        public static int SecondReservedColumn = 1;
        public static int ThirdReservedColumn = 2;
        public static int ConfigColumnIndex = 3;
        public static int CutlistColumnIndex = 4;

        /// <summary>
        /// Colours packed as 0xAARRGGBB for ArgbToColor. HighlightArgb unpacks to the same 185, 18,
        /// 55 red that RedMenuColorTable returns for selected and pressed items.
        /// </summary>
        public static uint HighlightArgb = 0xFFB91237;
        public static uint LightBandArgb = 0xFFF08080;
        public static uint MutedTextArgb = 0xFFB0C4DE;
        public static uint SubtleBorderArgb = 0xFFD3D3D3;
        public static uint DisabledArgb = 0xFFADD8E6;
        public static uint OpaqueBlackArgb = 0xFF000000;

        /// <summary>
        /// Paints a menu item's background only while the item is enabled, so disabled items get no
        /// hover or selection highlight from the professional renderer.
        /// </summary>
        internal class DisabledItemRenderer : ToolStripProfessionalRenderer
        {
            protected override void OnRenderMenuItemBackground(ToolStripItemRenderEventArgs e)
            {
                if (e.Item.Enabled)
                {
                    base.OnRenderMenuItemBackground(e);
                }
            }
        }

        /// <summary>
        /// Menu colour table. Selected and pressed items and the item border use 185, 18, 55, and
        /// the selected gradient uses a brighter 222, 22, 66. The drop-down background and all
        /// three image-margin stops share 82, 81, 84, so the margin blends into the background with
        /// no visible gradient.
        /// </summary>
        public class RedMenuColorTable : ProfessionalColorTable
        {
            public override Color MenuItemSelected
            {
                get
                {
                    return Color.FromArgb(185, 18, 55);
                }
            }

            public override Color ToolStripDropDownBackground
            {
                get
                {
                    return Color.FromArgb(82, 81, 84);
                }
            }

            public override Color ImageMarginGradientBegin
            {
                get
                {
                    return Color.FromArgb(82, 81, 84);
                }
            }

            public override Color ImageMarginGradientEnd
            {
                get
                {
                    return Color.FromArgb(82, 81, 84);
                }
            }

            public override Color ImageMarginGradientMiddle
            {
                get
                {
                    return Color.FromArgb(82, 81, 84);
                }
            }

            /// <summary>
            /// Begin and end share one colour, so the selected-item gradient renders flat.
            /// </summary>
            public override Color MenuItemSelectedGradientBegin
            {
                get
                {
                    return Color.FromArgb(222, 22, 66);
                }
            }

            public override Color MenuItemSelectedGradientEnd
            {
                get
                {
                    return Color.FromArgb(222, 22, 66);
                }
            }

            public override Color MenuItemPressedGradientBegin
            {
                get
                {
                    return Color.FromArgb(185, 18, 55);
                }
            }

            public override Color MenuItemPressedGradientMiddle
            {
                get
                {
                    return Color.FromArgb(185, 18, 55);
                }
            }

            public override Color MenuItemPressedGradientEnd
            {
                get
                {
                    return Color.FromArgb(185, 18, 55);
                }
            }

            public override Color MenuItemBorder
            {
                get
                {
                    return Color.FromArgb(185, 18, 55);
                }
            }
        }

        /// <summary>
        /// Splits a packed 0xAARRGGBB value by shifting each byte down and truncating to byte.
        /// Example: 0xFFB91237 gives alpha 0xFF = 255, red 0xB9 = 185, green 0x12 = 18 and blue
        /// 0x37 = 55.
        /// </summary>
        public static Color ArgbToColor(uint argb)
        {
            byte alpha = (byte)(argb >> 24);
            byte red = (byte)(argb >> 16);
            byte green = (byte)(argb >> 8);
            byte blue = (byte)(argb >> 0);

            return Color.FromArgb(alpha, red, green, blue);
        }

        /// <summary>
        /// True when any node in the list has the same Text and the same Tag string as target.
        /// target.Tag must be non-null because its ToString is called directly. A list node with a
        /// null Tag yields null through ?. and so never matches, and an empty list returns false.
        /// </summary>
        public static bool ContainsNodeByTextAndTag(List<TreeNode> nodes, TreeNode target)
        {
            foreach (TreeNode node in nodes)
            {
                if (target.Text == node.Text && target.Tag.ToString() == node.Tag?.ToString())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Matches on the Tag string alone, case-sensitively, and returns at the first hit. Every
        /// node in the list needs a non-null Tag, since ToString is called on each one without a
        /// null check.
        /// </summary>
        public static bool ContainsNodeByTag(List<TreeNode> nodes, string tag)
        {
            foreach (TreeNode node in nodes)
            {
                if (tag == node.Tag.ToString())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Compares Text only, exactly and case-sensitively; an empty list gives false.
        /// </summary>
        public static bool ContainsNodeByText(List<TreeNode> nodes, string text)
        {
            foreach (TreeNode node in nodes)
            {
                if (text == node.Text)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Sizes each visible grid column from the longest text among the DataTable values at the
        /// same index. grid.DataSource must be a DataView. A width saved under the column's header
        /// text wins. Otherwise the column grows to the measured text, capped at 800 pixels, once
        /// that text is more than 90 pixels wider than the header cell; if not, it becomes the
        /// header width plus 70. Example with a 100-pixel header: text 250 wide gives 250, text 900
        /// gives 800, text 150 gives 170.
        /// </summary>
        public static void AutoSizeColumns(DataGridView grid, Dictionary<string, int> savedWidths)
        {
            // Values come from every row of the underlying table, not only the rows the view
            // currently shows.
            DataTable _dt = ((DataView)grid.DataSource).Table;
            // Measures strings in the grid's font; the finally block disposes it even if measuring
            // throws.
            Graphics graphics = grid.CreateGraphics();
            try
            {
                for (int i = 0; i < grid.Columns.Count; i++)
                {
                    if (grid.Columns[i].Visible)
                    {
                        // Collects the non-null values of table column i as strings, reading the
                        // table column by the same index as grid column i.
                        string[] _headerColumns = _dt.AsEnumerable().Where((r) => r.Field<object>(i) != null).Select((r) => r.Field<object>(i).ToString()).ToArray();
                        // The second reserved column ignores both its contents and any saved
                        // width.
                        if (i == SecondReservedColumn)
                        {
                            grid.Columns[i].Width = 80;
                        }
                        else
                        {
                            // A column whose values are all null, or a table with no rows, keeps
                            // its current width, even when a width was saved for it.
                            if (_headerColumns.Length != 0)
                            {
                                // OrderBy is stable, so when several values share the greatest
                                // length, Last takes the one that comes last in table order.
                                // Length counts characters, and only that one string is measured
                                // in pixels.
                                _headerColumns = _headerColumns.OrderBy((x) => x.Length).ToArray();
                                string _longestColumnValue = _headerColumns.Last();
                                SizeF size = graphics.MeasureString(_longestColumnValue, grid.Font);
                                // Padding added to the header width; 70 plus 20 also forms the
                                // 90-pixel margin the text must exceed before the column grows to
                                // fit it.
                                int _iPadding = 70;

                                // Saved widths are looked up by exact header text.
                                if (savedWidths.ContainsKey(grid.Columns[i].HeaderText))
                                {
                                    grid.Columns[i].Width = savedWidths[grid.Columns[i].HeaderText];
                                }
                                else if (size.Width > grid.Columns[i].HeaderCell.Size.Width + _iPadding + 20)
                                {
                                    // Caps the measured width at 800 pixels; the int cast drops
                                    // any fraction.
                                    grid.Columns[i].Width = (int)size.Width <= 800 ? (int)size.Width : 800;
                                }
                                else
                                {
                                    // Columns with short content end up 70 pixels wider than their
                                    // header cell.
                                    grid.Columns[i].Width = grid.Columns[i].HeaderCell.Size.Width + _iPadding;
                                }
                            }
                        }
                    }
                }
            }
            finally
            {
                if (graphics != null)
                    ((IDisposable)graphics).Dispose();
            }
        }

        /// <summary>
        /// Copies one cut-list item's custom properties into the cached cut-list entry of the same
        /// name under the matching configuration. It must run after the configuration and the
        /// cut-list item have been added to the cache, because both are found by name, and a
        /// missing one means each property is read and dropped. Each property appends to
        /// CutlistItemPropertyNames, CutlistItemPropertyValues and CutlistItemPropertyEditable,
        /// keeping the three lists the same length and aligned by index.
        /// </summary>
        public static void CollectCutlistItemProperties(SwDMConfiguration16 configuration, SwDMCutListItem3 cutlistItem, SwDMDocument22 document, ProjectDocument projectDocument)
        {
            SwDMConfiguration16 _cen = configuration;
            SwDMCutListItem3 _centry = cutlistItem;
            string[] _cpropertyNames = null;
            string _val = null;
            string _resolvedVal = null;
            SwDmCustomInfoType _customInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;

            // A null result means the item has no custom properties, and the method returns
            // without touching the cache.
            _cpropertyNames = (string[])_centry.GetCustomPropertyNames();

            if (_cpropertyNames == null)
                return;

            foreach (string _cpropName in _cpropertyNames)
            {
                // A fresh matcher for each property carries the configuration name into the
                // Predicate that FindIndex uses.
                DocumentPropertyHelpers.ConfigNameMatcher configMatcher = new DocumentPropertyHelpers.ConfigNameMatcher();
                // The first call supplies the stored value. The return of GetCustomPropertyValue2
                // then replaces the resolved text, so the cProperty pairs the stored value with
                // that result.
                _val = _centry.GetCustomPropertyValue(_cpropName, out _customInfoType, out _resolvedVal);
                _resolvedVal = _centry.GetCustomPropertyValue2(_cpropName, out _customInfoType, out _resolvedVal);
                bool _editable = false;
                // The editable flag this returns is stored in the third parallel list.
                _centry.IsCustomPropertyEditable(_cpropName, out _editable);

                // With no configuration the name stays empty, so only a cached configuration named
                // with an empty string could match.
                configMatcher.ConfigName = "";

                if (_cen != null)
                {
                    configMatcher.ConfigName = _cen.Name;
                }

                // The position found in ConfigNames is reused to index Configurations, which works
                // only because both lists receive each configuration together. Names are compared
                // case-insensitively through ToLower, and the lookups below are repeated in full
                // rather than stored.
                if (projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName)) != -1)
                {
                    // In the same way, the position of the item name in CutlistItemNames indexes
                    // CutlistItemValues, so those two lists must stay parallel too.
                    if (projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemNames.FindIndex(new Predicate<string>(delegate (string cutlist_item)
                    {
                        return cutlist_item.ToLower().Equals(_centry.Name.ToLower());
                    })) != -1)
                    {
                        // Name, value pair and editable flag are appended to the same cut-list
                        // entry; leaving out any one of the three would misalign every later
                        // index.
                        projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemValues[projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemNames.FindIndex(new Predicate<string>(delegate (string cutlist_item)
                        {
                            return cutlist_item.ToLower().Equals(_centry.Name.ToLower());
                        }))].CutlistItemPropertyNames.Add(_cpropName);
                        projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemValues[projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemNames.FindIndex(new Predicate<string>(delegate (string cutlist_item)
                        {
                            return cutlist_item.ToLower().Equals(_centry.Name.ToLower());
                        }))].CutlistItemPropertyValues.Add(new QuaneNo.cProperty(_val, _resolvedVal));
                        projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemValues[projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(configMatcher.MatchesConfigName))].CutlistItemNames.FindIndex(new Predicate<string>(delegate (string cutlist_item)
                        {
                            return cutlist_item.ToLower().Equals(_centry.Name.ToLower());
                        }))].CutlistItemPropertyEditable.Add(_editable);
                    }
                }
            }
        }

        /// <summary>
        /// Case-insensitive key predicates for ResolvePropertyType; KeyName must be set before
        /// either method runs. ToLower uses the current culture.
        /// </summary>
        private sealed class KeyNameMatcher
        {
            public string KeyName;

            internal bool MatchesKeyName(string x)
            {
                return x.ToLower().Equals(this.KeyName.ToLower());
            }

            internal bool MatchesPairKey(KeyValuePair<string, string> x)
            {
                return x.Key.ToLower().Equals(this.KeyName.ToLower());
            }
        }

        /// <summary>
        /// Copies one configuration's custom properties into the cached configuration with the same
        /// name, compared case-insensitively. The cached entry must already exist; if it does not,
        /// each property is read and dropped. Names and values go to ConfigPropertyNames and
        /// ConfigPropertyValues as parallel lists.
        /// </summary>
        public static void CollectConfigurationProperties(SwDMConfiguration16 configuration, SwDMDocument22 document, ProjectDocument projectDocument)
        {
            SwDMConfiguration16 _cen = configuration;
            string[] _cpropertyNames = null;
            string _val = null;
            string _resolvedVal = null;
            SwDmCustomInfoType _customInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;

            // A null array means the configuration has no properties, and the method returns.
            _cpropertyNames = (string[])_cen.GetCustomPropertyNames();

            if (_cpropertyNames == null)
                return;

            foreach (string _cpropName in _cpropertyNames)
            {
                // GetCustomProperty2 gives the stored value, and the return of
                // GetCustomPropertyValues becomes the resolved text paired with it.
                _val = _cen.GetCustomProperty2(_cpropName, out _customInfoType);
                _resolvedVal = _cen.GetCustomPropertyValues(_cpropName, out _customInfoType, out _resolvedVal);
                // ConfigNames and Configurations share indexes, so the position found here selects
                // the matching cConfig on the following lines.
                if (projectDocument.ConfigNames.FindIndex(new Predicate<string>(delegate (string item)
                {
                    return item.ToLower().Equals(_cen.Name.ToLower());
                })) != -1)
                {
                    projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(delegate (string item)
                    {
                        return item.ToLower().Equals(_cen.Name.ToLower());
                    }))].ConfigPropertyNames.Add(_cpropName);
                    projectDocument.Configurations[projectDocument.ConfigNames.FindIndex(new Predicate<string>(delegate (string item)
                    {
                        return item.ToLower().Equals(_cen.Name.ToLower());
                    }))].ConfigPropertyValues.Add(new QuaneNo.cProperty(_val, _resolvedVal));
                }
            }
        }

        /// <summary>
        /// Appends every document-level custom property name, with its stored and resolved value,
        /// to the parallel PropertyNames and PropertyValues lists. Nothing is deduplicated, so
        /// running it twice on one ProjectDocument lists each property twice. A null name array
        /// leaves both lists unchanged.
        /// </summary>
        public static void CollectDocumentProperties(SwDMDocument22 document, ProjectDocument projectDocument)
        {
            string[] _propertyNames = null;
            string _val = null;
            string _resolvedVal = null;
            SwDmCustomInfoType _customInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;

            _propertyNames = (string[])document.GetCustomPropertyNames();

            if (_propertyNames == null)
                return;

            foreach (string _propName in _propertyNames)
            {
                _val = document.GetCustomProperty2(_propName, out _customInfoType);
                _resolvedVal = document.GetCustomPropertyValues(_propName, out _customInfoType, out _resolvedVal);
                projectDocument.PropertyNames.Add(_propName);
                projectDocument.PropertyValues.Add(new QuaneNo.cProperty(_val, _resolvedVal));
            }
        }

        /// <summary>
        /// Deletes each listed property from one file, at the level the grid row selects: the
        /// document, the row's configuration, or a cut-list item inside it. Returns false when the
        /// file cannot be opened or the save fails, and true otherwise, including when nothing
        /// matched and nothing was saved. The out flag reports refused deletes separately, so true
        /// can come with failed set. Example: three names, two deleted and one refused, give one
        /// save, true if it succeeds, and failed true.
        /// </summary>
        public static bool SyncGridRowToFile(string filePath, SwDmDocumentType docType, ISwDMApplication application, DataGridView grid, DataGridViewRow row, List<string> propertyNames, out bool failed)
        {
            SwDMDocument22 _doc = null;
            SwDMConfigurationMgr _cfgMgr = null;
            SwDmDocumentOpenError _openError = SwDmDocumentOpenError.swDmDocumentOpenErrorNone;
            long _iChanges = 0;
            bool _bSuccess = false;
            failed = false;

            // The third argument false asks for the file without falling back to read-only. If the
            // open fails the method returns false with failed still false.
            _doc = (SwDMDocument22)application.GetDocument(filePath, docType, false, out _openError);
            if (_doc == null)
                return _bSuccess;

            // Every configuration and cut-list lookup in the loop goes through this manager.
            _cfgMgr = (SwDMConfigurationMgr)_doc.ConfigurationManager;

            SwDMConfiguration16 _targetCfg = null;
            SwDMCutListItem4 _targetCutlistItem = null;
            bool _currCfgExists = false;
            bool _currCutlistItemExists = false;

            // The target lookups run again for each property, but the two exists flags only ever
            // change from false to true, so once set they hold for the rest of the loop.
            foreach (string _propName in propertyNames)
            {
                DocumentPropertyHelpers.PropertyNameMatcher propertyMatcher = new DocumentPropertyHelpers.PropertyNameMatcher();
                propertyMatcher.PropertyName = _propName;

                // The configuration cell must be non-empty, and its text must appear exactly,
                // case-sensitively, among the file's configuration names.
                if (row.Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString() != string.Empty && _cfgMgr.GetConfigurationCount() > 0)
                {
                    if (((string[])_cfgMgr.GetConfigurationNames()).Contains(row.Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString()))
                    {
                        _currCfgExists = true;
                        _targetCfg = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName(row.Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString());
                    }
                }

                // A non-empty cut-list cell leads to a search of the configuration named in the
                // configuration column for an item whose name equals the cut-list cell.
                if (row.Cells[DocumentPropertyHelpers.CutlistColumnIndex].Value.ToString() != string.Empty && _cfgMgr.GetConfigurationCount() > 0)
                {
                    if (((string[])_cfgMgr.GetConfigurationNames()).Contains(row.Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString()))
                    {
                        _targetCfg = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName((string)row.Cells[DocumentPropertyHelpers.ConfigColumnIndex].Value.ToString());
                        object[] _cutlistItems = _targetCfg.GetCutListItems();

                        if (_cutlistItems != null)
                        {
                            // GetUpperBound(0) is the last valid index, hence <=. If no item
                            // matches, _targetCutlistItem is left at the last item scanned but the
                            // exists flag stays false, so the cut-list branch below is not taken.
                            for (int i = 0; i <= _cutlistItems.GetUpperBound(0); i++)
                            {
                                _targetCutlistItem = (SwDMCutListItem4)_cutlistItems[i];

                                // ToLower on both sides makes the cut-list name match
                                // case-insensitive.
                                if (_targetCutlistItem.Name.ToLower().Equals(row.Cells[DocumentPropertyHelpers.CutlistColumnIndex].Value.ToString().ToLower()))
                                {
                                    _currCutlistItemExists = true;
                                    break;
                                }
                            }
                        }
                    }
                }

                // A row that names both an existing configuration and one of its cut-list items is
                // handled at cut-list level; one that names only a configuration at configuration
                // level.
                if (_currCfgExists == false && _currCutlistItemExists == false)
                {
                    string[] arr = _doc.GetCustomPropertyNames();
                    // A property is removed only when the file already holds it under a
                    // case-insensitive match; an absent name counts as neither a change nor a
                    // failure. DeleteCustomProperty receives the name as spelled in propertyNames.
                    if (arr != null && arr.Where(propertyMatcher.MatchesPropertyNameA).Any() && propertyNames.Where(propertyMatcher.MatchesPropertyNameB).Any())
                    {
                        // Each successful delete is counted, so the file is saved only when
                        // something changed.
                        if (_doc.DeleteCustomProperty(propertyMatcher.PropertyName))
                        {
                            _iChanges++;
                        }
                        else
                        {
                            failed = true;
                        }
                    }
                }
                else if (_currCfgExists == true && _currCutlistItemExists == false)
                {
                    // Configuration level applies when the row's configuration was found but no
                    // cut-list item was.
                    if (_targetCfg != null)
                    {
                        string[] arr = _targetCfg.GetCustomPropertyNames();

                        if (arr != null && arr.Where(propertyMatcher.MatchesPropertyNameC).Any() && propertyNames.Where(propertyMatcher.MatchesPropertyNameD).Any())
                        {
                            if (_targetCfg.DeleteCustomProperty(propertyMatcher.PropertyName))
                            {
                                _iChanges++;
                            }
                            else
                            {
                                failed = true;
                            }
                        }
                    }
                }
                else if (_currCutlistItemExists == true && _targetCfg != null && _targetCutlistItem != null)
                {
                    // Every row whose cut-list item was found lands here, because the two branches
                    // above require that no item matched.
                    string[] arr = _targetCutlistItem.GetCustomPropertyNames();

                    if (arr != null && arr.Where(propertyMatcher.MatchesPropertyNameE).Any() && propertyNames.Where(propertyMatcher.MatchesPropertyNameF).Any())
                    {
                        if (_targetCutlistItem.DeleteCustomProperty(propertyMatcher.PropertyName))
                        {
                            _iChanges++;
                        }
                        else
                        {
                            failed = true;
                        }
                    }
                }
            }

            // save once
            if (_iChanges > 0)
            {
                // Save's result is cast to int, and zero counts as success. Any other code leaves
                // the return false, and the document is still closed below.
                if ((int)_doc.Save() == 0)
                {
                    _bSuccess = true;
                }
            }
            else
            {
                _bSuccess = true;
            }

            // The document is closed whether or not the save succeeded.
            _doc.CloseDoc();

            // Releasing the COM wrapper and forcing two collection and finalizer passes frees the
            // Document Manager object now, before the next file is opened, rather than at some
            // later collection.
            if (Marshal.IsComObject(_doc)) Marshal.ReleaseComObject(_doc);
            _doc = null;
            GC.Collect();
            GC.WaitForPendingFinalizers();
            GC.Collect();
            GC.WaitForPendingFinalizers();

            return _bSuccess;
        }

        /// <summary>
        /// Looks up a column's declared type by case-insensitive key and maps the text to a
        /// Document Manager type. Unknown names and unrecognised type strings both fall back to
        /// Text. The type strings are compared case-sensitively, so number in lower case yields
        /// Text. Example: key WEIGHT mapped to Number, queried with weight, gives
        /// swDmCustomInfoNumber.
        /// </summary>
        public static SwDmCustomInfoType ResolvePropertyType(Dictionary<string, string> propertyTypes, string propertyName)
        {
            KeyNameMatcher keyMatcher = new KeyNameMatcher();
            keyMatcher.KeyName = propertyName;

            SwDmCustomInfoType _ret = SwDmCustomInfoType.swDmCustomInfoText;

            if (propertyTypes.Keys.Where(keyMatcher.MatchesKeyName).Any())
            {
                // When keys differ only by case, the first one in dictionary enumeration order
                // wins.
                KeyValuePair<string, string> first = propertyTypes.Where(keyMatcher.MatchesPairKey).First();
                string s;

                switch (s = first.Value)
                {
                    case "Text": _ret = SwDmCustomInfoType.swDmCustomInfoText; break;
                    case "Date": _ret = SwDmCustomInfoType.swDmCustomInfoDate; break;
                    case "Number": _ret = SwDmCustomInfoType.swDmCustomInfoNumber; break;
                    case "Yes or No": _ret = SwDmCustomInfoType.swDmCustomInfoYesOrNo; break;
                    default: _ret = SwDmCustomInfoType.swDmCustomInfoText; break;
                }
            }

            return _ret;
        }

        /// <summary>
        /// Writes one DataRow back to its file, walking the table's columns in grid order.
        /// Positions 3 and 4 find the target configuration and cut-list item. Each later visible
        /// property column is then added, changed or deleted at that level, and each accepted
        /// change is copied into the matching ProjectDocument in documents, so the cache stays in
        /// step without reading the file again. Returns false only when the file cannot be opened
        /// or the save fails; failed reports single operations that were refused or did not read
        /// back as written.
        /// </summary>
        public static bool SyncRowToDocuments(string filePath, SwDmDocumentType docType, ISwDMApplication application, ref List<ProjectDocument> documents, DataGridView grid, DataTable table, DataRow row, Dictionary<string, string> documentPropertyTypes, Dictionary<string, string> configPropertyTypes, Dictionary<string, string> cutlistPropertyTypes, out bool failed, out List<string> deletedProperties)
        {
            // The context carries the row, grid, path and found targets into the predicates passed
            // to Where and First.
            DocumentPropertyHelpers.ColumnSyncContext syncContext = new DocumentPropertyHelpers.ColumnSyncContext();
            syncContext.SourceRow = row;
            syncContext.Grid = grid;
            syncContext.FilePath = filePath;
            SwDMDocument22 _doc = null;
            SwDMConfigurationMgr _cfgMgr = null;
            SwDmDocumentOpenError _openError = SwDmDocumentOpenError.swDmDocumentOpenErrorNone;
            long _iChanges = 0;
            bool _bSuccess = false;
            failed = false;

            _doc = (SwDMDocument22)application.GetDocument(syncContext.FilePath, docType, false, out _openError);
            // Created before the open check, so the out list is empty rather than unassigned when
            // the file cannot be opened.
            deletedProperties = new List<string>();
            if (_doc == null)
                return _bSuccess;

            _cfgMgr = _doc.ConfigurationManager;

            syncContext.Configuration = null;
            bool _currCfgExists = false;
            syncContext.CutlistItem = null;
            bool _currCutlistItemExists = false;
            // Targets and properties are handled in one pass. The targets are known before any
            // property is written only because i rises from 0 and positions 3 and 4 come before
            // every property column.
            for (int i = 0; i < table.Columns.Count; i++)
            {
                DocumentPropertyHelpers.ColumnNameMatcher columnMatcher = new DocumentPropertyHelpers.ColumnNameMatcher();
                // Maps grid position i to a DataTable ordinal; the row's value and the column name
                // are read through this ordinal.
                int _curIdx = DocumentPropertyHelpers.GetColumnOrdinal(grid, i);
                // Hidden columns are never written, so a hidden cell cannot delete or change a
                // property.
                if (grid.Columns[_curIdx].Visible)
                {
                    columnMatcher.Column = null;
                    try
                    {
                        // A column the table cannot supply at that ordinal throws here and is
                        // skipped.
                        columnMatcher.Column = table.Columns[_curIdx];
                    }
                    catch
                    {
                        continue;
                    }

                    // Positions 0 to 2 never hold custom properties and are left untouched.
                    if (i != FilePathColumnIndex && i != SecondReservedColumn && i != ThirdReservedColumn)
                    {
                        if (i == ConfigColumnIndex)
                        {
                            // Configuration level is chosen only when the configuration cell is
                            // non-empty and one of the file's configuration names equals it
                            // case-insensitively.
                            if (syncContext.SourceRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(grid, DocumentPropertyHelpers.ConfigColumnIndex)].ToString() != string.Empty && _cfgMgr.GetConfigurationCount() > 0)
                            {
                                if (((string[])_cfgMgr.GetConfigurationNames()).Where(syncContext.MatchesGridConfigName).Any())
                                {
                                    _currCfgExists = true;
                                    syncContext.Configuration = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName(syncContext.SourceRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(grid, DocumentPropertyHelpers.ConfigColumnIndex)].ToString());
                                }
                            }
                        }
                        else if (i == CutlistColumnIndex)
                        {
                            // Besides a non-empty cut-list cell, this needs the file to have at
                            // least one configuration.
                            if (syncContext.SourceRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(grid, DocumentPropertyHelpers.CutlistColumnIndex)].ToString() != string.Empty && _cfgMgr.GetConfigurationCount() > 0)
                            {
                                // This check also compares the file's configuration names with the
                                // configuration cell. The matching configuration's cut-list items
                                // are then searched for the cut-list cell.
                                if (((string[])_cfgMgr.GetConfigurationNames()).Where(syncContext.MatchesGridCutlistName).Any())
                                {
                                    syncContext.Configuration = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName(syncContext.SourceRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(grid, DocumentPropertyHelpers.ConfigColumnIndex)].ToString());
                                    object[] _cutlistItems = syncContext.Configuration.GetCutListItems();

                                    if (_cutlistItems != null)
                                    {
                                        for (int j = 0; j <= _cutlistItems.GetUpperBound(0); j++)
                                        {
                                            // The context's CutlistItem is overwritten at each
                                            // step of the scan; only a name match sets the exists
                                            // flag.
                                            syncContext.CutlistItem = (SwDMCutListItem4)_cutlistItems[j];

                                            if (syncContext.CutlistItem.Name.ToLower().Equals(syncContext.SourceRow.ItemArray[DocumentPropertyHelpers.GetColumnOrdinal(grid, DocumentPropertyHelpers.CutlistColumnIndex)].ToString().ToLower()))
                                            {
                                                _currCutlistItemExists = true;
                                                break;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {
                            // With neither target found, the value goes to the document's own
                            // custom properties. A null name list is replaced by an empty array,
                            // so a missing property falls through to the add path.
                            if (_currCfgExists == false && _currCutlistItemExists == false)
                            {
                                string[] customPropertyNames = _doc.GetCustomPropertyNames();
                                if (customPropertyNames == null)
                                    customPropertyNames = new string[] { };

                                if (customPropertyNames != null)
                                {
                                    if (customPropertyNames.Where(columnMatcher.MatchesColumnNameA).Any())
                                    {
                                        // A DBNull cell means the property was cleared in the
                                        // grid, so it is deleted from both the file and the cache.
                                        // The visibility test repeats the one made at the top of
                                        // the loop.
                                        if (syncContext.SourceRow.ItemArray[_curIdx] == DBNull.Value && grid.Columns[_curIdx].Visible == true)
                                        {
                                            if (_doc.DeleteCustomProperty(columnMatcher.Column.ColumnName))
                                            {
                                                _iChanges++;
                                                deletedProperties.Add(columnMatcher.Column.ColumnName);
                                                // First throws if documents holds no entry whose
                                                // FilePath equals filePath exactly, so the cache
                                                // must already hold this file under the same path
                                                // text.
                                                ProjectDocument projectDocument = documents.Where(syncContext.MatchesDocumentPathA).First();
                                                if (projectDocument.PropertyNames.Where(columnMatcher.MatchesColumnNameB).Any())
                                                {
                                                    // IndexOf needs the exact spelling, and on -1 the
                                                    // cache is left as it is. Name and value are removed
                                                    // at one index to keep the lists aligned.
                                                    int _index = projectDocument.PropertyNames.IndexOf(columnMatcher.Column.ColumnName);
                                                    if (_index != -1)
                                                    {
                                                        projectDocument.PropertyNames.RemoveAt(_index);
                                                        projectDocument.PropertyValues.RemoveAt(_index);
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                failed = true;
                                            }
                                        }
                                        else
                                        {
                                            // For a non-null cell, the file is written only when
                                            // its stored value differs, and the value is read back
                                            // afterwards to confirm it took.
                                            string _val = syncContext.SourceRow.ItemArray[_curIdx].ToString();
                                            SwDmCustomInfoType customInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;
                                            // GetCustomProperty returns the stored text; an equal
                                            // value skips the write and counts no change.
                                            if (_doc.GetCustomProperty(columnMatcher.Column.ColumnName, out customInfoType) != _val)
                                            {
                                                _doc.SetCustomProperty(columnMatcher.Column.ColumnName, _val);
                                                // A read-back that differs from the cell text counts
                                                // as a failure but does not stop later columns.
                                                bool _bFail = _doc.GetCustomProperty(columnMatcher.Column.ColumnName, out customInfoType) != _val;
                                                failed |= _bFail;
                                                if (_bFail == false)
                                                {
                                                    _iChanges++;
                                                    ProjectDocument projectDocument2 = documents.Where(syncContext.MatchesDocumentPathB).First();
                                                    if (projectDocument2.PropertyNames.Where(columnMatcher.MatchesColumnNameC).Any())
                                                    {
                                                        int _index = projectDocument2.PropertyNames.IndexOf(columnMatcher.Column.ColumnName);
                                                        if (_index != -1)
                                                        {
                                                            // RawValue is replaced; the cached cProperty's other
                                                            // fields keep their earlier values.
                                                            projectDocument2.PropertyValues[_index].RawValue = _val;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // For a property missing from the file, a non-null cell
                                        // adds it with the type from documentPropertyTypes, or
                                        // Text when the name is not listed there. A null cell
                                        // needs nothing.
                                        if (syncContext.SourceRow.ItemArray[_curIdx] != DBNull.Value)
                                        {
                                            if (_doc.AddCustomProperty(columnMatcher.Column.ColumnName, ResolvePropertyType(documentPropertyTypes, columnMatcher.Column.ColumnName), syncContext.SourceRow.ItemArray[_curIdx].ToString()))
                                            {
                                                _iChanges++;
                                                ProjectDocument projectDocument3 = documents.Where(syncContext.MatchesDocumentPathC).First();
                                                // The cache entry is added only if no
                                                // case-insensitive match is already listed. Both its
                                                // raw and resolved values start as the cell text.
                                                if (!projectDocument3.PropertyNames.Where(columnMatcher.MatchesColumnNameD).Any())
                                                {
                                                    projectDocument3.PropertyNames.Add(columnMatcher.Column.ColumnName);
                                                    projectDocument3.PropertyValues.Add(new QuaneNo.cProperty(syncContext.SourceRow.ItemArray[_curIdx].ToString(), syncContext.SourceRow.ItemArray[_curIdx].ToString()));
                                                }
                                            }
                                            else
                                            {
                                                failed = true;
                                            }
                                        }
                                    }
                                }
                            }
                            else if (_currCfgExists == true && _currCutlistItemExists == false && syncContext.Configuration != null)
                            {
                                // Configuration level mirrors the document path above, using
                                // configPropertyTypes for new properties and the cached cConfig of
                                // the same name.
                                string[] customPropertyNames = syncContext.Configuration.GetCustomPropertyNames();
                                if (customPropertyNames == null)
                                    customPropertyNames = new string[] { };

                                if (customPropertyNames != null)
                                {
                                    if (customPropertyNames.Where(columnMatcher.MatchesColumnNameF).Any())
                                    {
                                        // Clearing a cell deletes the property at configuration
                                        // level, the same way as at document level.
                                        if (syncContext.SourceRow.ItemArray[_curIdx] == DBNull.Value && grid.Columns[_curIdx].Visible == true)
                                        {
                                            if (syncContext.Configuration.DeleteCustomProperty(columnMatcher.Column.ColumnName))
                                            {
                                                _iChanges++;
                                                deletedProperties.Add(columnMatcher.Column.ColumnName);
                                                ProjectDocument projectDocument4 = documents.Where(syncContext.MatchesDocumentPathE).First();

                                                // The cached configuration is looked up by name in
                                                // ConfigNames first and then in Configurations, so a
                                                // configuration missing from the cache is simply not
                                                // updated.
                                                if (projectDocument4.ConfigNames.Where(syncContext.MatchesConfigNameA).Any())
                                                {
                                                    QuaneNo.cConfig cConfig = projectDocument4.Configurations.Where(syncContext.MatchesConfigObjectA).First();
                                                    if (cConfig.ConfigPropertyNames.Where(columnMatcher.MatchesColumnNameG).Any())
                                                    {
                                                        int _index = cConfig.ConfigPropertyNames.IndexOf(columnMatcher.Column.ColumnName);
                                                        if (_index != -1)
                                                        {
                                                            cConfig.ConfigPropertyNames.RemoveAt(_index);
                                                            cConfig.ConfigPropertyValues.RemoveAt(_index);
                                                        }
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                failed = true;
                                            }
                                        }
                                        else
                                        {
                                            // Compare, write and read-back work as at document
                                            // level; on success the cached cConfig's RawValue is
                                            // updated.
                                            string _val = syncContext.SourceRow.ItemArray[_curIdx].ToString();
                                            SwDmCustomInfoType customInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;
                                            if (syncContext.Configuration.GetCustomProperty(columnMatcher.Column.ColumnName, out customInfoType) != _val)
                                            {
                                                _iChanges++;
                                                syncContext.Configuration.SetCustomProperty(columnMatcher.Column.ColumnName, _val);
                                                bool _bFail = syncContext.Configuration.GetCustomProperty(columnMatcher.Column.ColumnName, out customInfoType) != _val;
                                                failed |= _bFail;
                                                if (_bFail == false)
                                                {
                                                    _iChanges++;
                                                    ProjectDocument projectDocument5 = documents.Where(syncContext.MatchesDocumentPathF).First();

                                                    if (projectDocument5.ConfigNames.Where(syncContext.MatchesConfigNameB).Any())
                                                    {
                                                        QuaneNo.cConfig cConfig2 = projectDocument5.Configurations.Where(syncContext.MatchesConfigObjectB).First();
                                                        if (cConfig2.ConfigPropertyNames.Where(columnMatcher.MatchesColumnNameH).Any())
                                                        {
                                                            int _index = cConfig2.ConfigPropertyNames.IndexOf(columnMatcher.Column.ColumnName);
                                                            if (_index != -1)
                                                            {
                                                                cConfig2.ConfigPropertyValues[_index].RawValue = _val;
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        if (syncContext.SourceRow.ItemArray[_curIdx] != DBNull.Value)
                                        {
                                            if (syncContext.Configuration.AddCustomProperty(columnMatcher.Column.ColumnName, ResolvePropertyType(configPropertyTypes, columnMatcher.Column.ColumnName), syncContext.SourceRow.ItemArray[_curIdx].ToString()))
                                            {
                                                _iChanges++;
                                                ProjectDocument projectDocument6 = documents.Where(syncContext.MatchesDocumentPathG).First();

                                                if (projectDocument6.ConfigNames.Where(syncContext.MatchesConfigNameC).Any())
                                                {
                                                    QuaneNo.cConfig cConfig3 = projectDocument6.Configurations.Where(syncContext.MatchesConfigObjectC).First();
                                                    if (!cConfig3.ConfigPropertyNames.Where(columnMatcher.MatchesColumnNameI).Any())
                                                    {
                                                        cConfig3.ConfigPropertyNames.Add(columnMatcher.Column.ColumnName);
                                                        cConfig3.ConfigPropertyValues.Add(new QuaneNo.cProperty(syncContext.SourceRow.ItemArray[_curIdx].ToString(), syncContext.SourceRow.ItemArray[_curIdx].ToString()));
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                failed = true;
                                            }
                                        }
                                    }
                                }
                            }
                            else if (_currCutlistItemExists == true && syncContext.Configuration != null && syncContext.CutlistItem != null && (_doc.GetVersion() >= 12000))
                            {
                                // Cut-list writes also need the file's version value to be at
                                // least 12000, the same threshold used before cut-list items are
                                // read. Below it, a row naming a cut-list item changes nothing.
                                string[] customPropertyNames = syncContext.CutlistItem.GetCustomPropertyNames();
                                if (customPropertyNames == null)
                                    customPropertyNames = new string[] { };

                                if (customPropertyNames != null)
                                {
                                    if (customPropertyNames.Where(columnMatcher.MatchesColumnNameK).Any())
                                    {
                                        // A cleared cell deletes the property from the cut-list
                                        // item.
                                        if (syncContext.SourceRow.ItemArray[_curIdx] == DBNull.Value && grid.Columns[_curIdx].Visible == true)
                                        {
                                            if (syncContext.CutlistItem.DeleteCustomProperty(columnMatcher.Column.ColumnName))
                                            {
                                                _iChanges++;
                                                deletedProperties.Add(columnMatcher.Column.ColumnName);
                                                ProjectDocument projectDocument7 = documents.Where(syncContext.MatchesDocumentPathI).First();

                                                if (projectDocument7.ConfigNames.Where(syncContext.MatchesConfigNameE).Any())
                                                {
                                                    QuaneNo.cConfig cConfig4 = projectDocument7.Configurations.Where(syncContext.MatchesConfigObjectE).First();
                                                    if (cConfig4.CutlistItemNames.Where(syncContext.MatchesCutlistNameA).Any())
                                                    {
                                                        QuaneNo.cCutlistItem cCutlistItem = cConfig4.CutlistItemValues.Where(syncContext.MatchesCutlistItemA).First();
                                                        if (cCutlistItem.CutlistItemPropertyNames.Where(columnMatcher.MatchesColumnNameL).Any())
                                                        {
                                                            int _index = cCutlistItem.CutlistItemPropertyNames.IndexOf(columnMatcher.Column.ColumnName);
                                                            if (_index != -1)
                                                            {
                                                                cCutlistItem.CutlistItemPropertyNames.RemoveAt(_index);
                                                                cCutlistItem.CutlistItemPropertyValues.RemoveAt(_index);
                                                                // Cut-list cache entries carry a third parallel
                                                                // list, the editable flags, which is trimmed at the
                                                                // same index.
                                                                cCutlistItem.CutlistItemPropertyEditable.RemoveAt(_index);
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                failed = true;
                                            }

                                            // The item's property names are fetched again after
                                            // the delete.
                                            customPropertyNames = syncContext.CutlistItem.GetCustomPropertyNames();
                                        }
                                        else
                                        {
                                            string _val = syncContext.SourceRow.ItemArray[_curIdx].ToString();
                                            SwDmCustomInfoType customInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;
                                            string _resVal = string.Empty;
                                            // GetCustomPropertyValue's return is what gets
                                            // compared with the cell; the resolved text goes to
                                            // _resVal and plays no part in the comparison.
                                            if (syncContext.CutlistItem.GetCustomPropertyValue(columnMatcher.Column.ColumnName, out customInfoType, out _resVal) != _val)
                                            {
                                                _iChanges++;
                                                syncContext.CutlistItem.SetCustomProperty(columnMatcher.Column.ColumnName, _val);
                                                bool _bFail = syncContext.CutlistItem.GetCustomPropertyValue(columnMatcher.Column.ColumnName, out customInfoType, out _resVal) != _val;
                                                failed |= _bFail;
                                                if (_bFail == false)
                                                {
                                                    _iChanges++;
                                                    ProjectDocument projectDocument8 = documents.Where(syncContext.MatchesDocumentPathJ).First();

                                                    if (projectDocument8.ConfigNames.Where(syncContext.MatchesConfigNameF).Any())
                                                    {
                                                        QuaneNo.cConfig cConfig5 = projectDocument8.Configurations.Where(syncContext.MatchesConfigObjectF).First();
                                                        if (cConfig5.CutlistItemNames.Where(syncContext.MatchesCutlistNameB).Any())
                                                        {
                                                            QuaneNo.cCutlistItem cCutlistItem2 = cConfig5.CutlistItemValues.Where(syncContext.MatchesCutlistItemB).First();
                                                            if (cCutlistItem2.CutlistItemPropertyNames.Where(columnMatcher.MatchesColumnNameM).Any())
                                                            {
                                                                int _index = cCutlistItem2.CutlistItemPropertyNames.IndexOf(columnMatcher.Column.ColumnName);
                                                                if (_index != -1)
                                                                {
                                                                    cCutlistItem2.CutlistItemPropertyValues[_index].RawValue = _val;
                                                                }
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        if (syncContext.SourceRow.ItemArray[_curIdx] != DBNull.Value)
                                        {
                                            // New cut-list properties take their type from
                                            // cutlistPropertyTypes.
                                            if (syncContext.CutlistItem.AddCustomProperty(columnMatcher.Column.ColumnName, ResolvePropertyType(cutlistPropertyTypes, columnMatcher.Column.ColumnName), syncContext.SourceRow.ItemArray[_curIdx].ToString()))
                                            {
                                                _iChanges++;
                                                ProjectDocument projectDocument9 = documents.Where(syncContext.MatchesDocumentPathK).First();

                                                if (projectDocument9.ConfigNames.Where(syncContext.MatchesConfigNameG).Any())
                                                {
                                                    QuaneNo.cConfig cConfig6 = projectDocument9.Configurations.Where(syncContext.MatchesConfigObjectG).First();
                                                    if (cConfig6.CutlistItemNames.Where(syncContext.MatchesCutlistNameC).Any())
                                                    {
                                                        QuaneNo.cCutlistItem cCutlistItem3 = cConfig6.CutlistItemValues.Where(syncContext.MatchesCutlistItemC).First();
                                                        if (!cCutlistItem3.CutlistItemPropertyNames.Where(columnMatcher.MatchesColumnNameN).Any())
                                                        {
                                                            cCutlistItem3.CutlistItemPropertyNames.Add(columnMatcher.Column.ColumnName);
                                                            cCutlistItem3.CutlistItemPropertyValues.Add(new QuaneNo.cProperty(syncContext.SourceRow.ItemArray[_curIdx].ToString(), syncContext.SourceRow.ItemArray[_curIdx].ToString()));
                                                            // A property added from the grid is recorded as
                                                            // editable.
                                                            cCutlistItem3.CutlistItemPropertyEditable.Add(true);
                                                        }
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                failed = true;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // save once
            if (_iChanges > 0)
            {
                // A zero result from Save counts as success, and a row with no accepted change
                // returns true without saving.
                if ((int)_doc.Save() == 0)
                {
                    _bSuccess = true;
                }
            }
            else
            {
                _bSuccess = true;
            }

            // The file is closed and its COM object released before returning, so a later row can
            // open the same file again.
            _doc.CloseDoc();

            if (Marshal.IsComObject(_doc)) Marshal.ReleaseComObject(_doc);
            _doc = null;
            GC.Collect();
            GC.WaitForPendingFinalizers();
            GC.Collect();
            GC.WaitForPendingFinalizers();

            return _bSuccess;
        }

        /// <summary>
        /// Opens one file and builds a ProjectDocument for it, appending it to documents, or
        /// appends the path to failedFiles when the file cannot be opened. The skip flags limit
        /// what is read. Configurations are listed whenever configuration or cut-list data is
        /// wanted, since cut-list items belong to them. Drawings never have configurations read,
        /// and cut-list items are read only when the file's version value is at least 12000.
        /// </summary>
        public static void LoadDocumentInfo(string filePath, SwDMApplication application, List<ProjectDocument> documents, List<string> failedFiles, bool unusedOption, bool skipDocumentProperties, bool skipConfigProperties, bool skipCutlistProperties)
        {
            SwDMDocument22 _doc = null;
            SwDMConfigurationMgr _cfgMgr = null;
            SwDmDocumentOpenError _openError = SwDmDocumentOpenError.swDmDocumentOpenErrorNone;
            SwDmDocumentType _docType = SwDmDocumentType.swDmDocumentUnknown;
            bool _bReadOnly;
            bool _bLicenseError;
            // The lower-cased extension is compared with strings from the string table to pick
            // part, assembly or drawing. Anything else stays Unknown and is still passed to
            // GetDocument.
            string _ext = Path.GetExtension(filePath).ToLower();
            if (_ext == StringResources.StringTable.LookupString(18366) || _ext == StringResources.StringTable.LookupString(18456) || _ext == StringResources.StringTable.LookupString(18474) || _ext == StringResources.StringTable.LookupString(18420))
                _docType = SwDmDocumentType.swDmDocumentPart;
            else if (_ext == StringResources.StringTable.LookupString(18384) || _ext == StringResources.StringTable.LookupString(18432))
                _docType = SwDmDocumentType.swDmDocumentAssembly;
            else if (_ext == StringResources.StringTable.LookupString(18402) || _ext == StringResources.StringTable.LookupString(18444))
                _docType = SwDmDocumentType.swDmDocumentDrawing;

            _bReadOnly = false;
            _bLicenseError = false;
            _doc = (SwDMDocument22)application.GetDocument(filePath, _docType, false, out _openError);
            // The read-only and licence flags come from the first attempt only; the second
            // attempt's error code is not examined.
            if (_openError == SwDmDocumentOpenError.swDmDocumentOpenErrorFileReadOnly)
            {
                _bReadOnly = true;
            }
            if (_openError == SwDmDocumentOpenError.swDmDocumentOpenErrorFutureVersion || _openError == SwDmDocumentOpenError.swDmDocumentOpenErrorNoLicense)
            {
                _bLicenseError = true;
            }

            // The second attempt allows read-only access, so a file that refused the writable open
            // can still be listed.
            if (_doc == null)
                _doc = (SwDMDocument22)application.GetDocument(filePath, _docType, true, out _openError);

            if (_doc != null)
            {
                _cfgMgr = _doc.ConfigurationManager;

                SwDMConfiguration16 _cfg = null;
                // The entry is keyed by the document's FullName as the Document Manager reports
                // it.
                ProjectDocument projectDocument = new ProjectDocument(_doc.FullName, _bReadOnly, _bLicenseError);
                // GetVersion's value is kept on the entry and decides below whether cut-list items
                // are read.
                projectDocument.SelectedIndex = _doc.GetVersion();

                if (skipDocumentProperties == false)
                {
                    DocumentPropertyHelpers.CollectDocumentProperties(_doc, projectDocument);
                }
                // Configurations are enumerated if either configuration or cut-list data is
                // wanted.
                if (skipConfigProperties == false || skipCutlistProperties == false)
                {
                    if (_docType != SwDmDocumentType.swDmDocumentDrawing)
                    {
                        // A file that reports no configurations gets none in the cache.
                        if (_cfgMgr.GetConfigurationCount() > 0)
                        {
                            foreach (string _cfgName in (string[])_cfgMgr.GetConfigurationNames())
                            {
                                _cfg = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName(_cfgName);
                                // The configuration goes into ConfigNames and Configurations
                                // together, keeping the two lists aligned by index. This happens
                                // before CollectConfigurationProperties runs, because that method
                                // finds the configuration by name.
                                QuaneNo.cConfig cConfig = new QuaneNo.cConfig(_cfg.Name);
                                projectDocument.ConfigNames.Add(cConfig.Name);
                                projectDocument.Configurations.Add(cConfig);

                                if (skipConfigProperties == false)
                                {
                                    DocumentPropertyHelpers.CollectConfigurationProperties(_cfg, _doc, projectDocument);
                                }

                                if (skipCutlistProperties == false && projectDocument.SelectedIndex >= 12000)
                                {
                                    SwDMConfiguration16 _cfgDrwChild = null;
                                    // The configuration is fetched again by name for the cut-list
                                    // walk.
                                    _cfgDrwChild = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName(_cfgName);
                                    object[] _cutlistItems = _cfgDrwChild.GetCutListItems();

                                    if (_cutlistItems != null)
                                    {
                                        for (int i = 0; i <= _cutlistItems.GetUpperBound(0); i++)
                                        {
                                            SwDMCutListItem3 _cutlistItem = (SwDMCutListItem3)_cutlistItems[i];
                                            QuaneNo.cCutlistItem cCutlistItem = new QuaneNo.cCutlistItem(_cutlistItem.Name);
                                            // The cut-list entry is registered in both cConfig
                                            // lists before CollectCutlistItemProperties, which
                                            // looks it up by name to append its properties.
                                            cConfig.CutlistItemNames.Add(cCutlistItem.Name);
                                            cConfig.CutlistItemValues.Add(cCutlistItem);

                                            CollectCutlistItemProperties(_cfgDrwChild, _cutlistItem, _doc, projectDocument);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // Add appends without checking for an existing entry for the same file, so loading
                // a file twice lists it twice.
                documents.Add(projectDocument);

                _doc.CloseDoc();

                if (Marshal.IsComObject(_doc)) Marshal.ReleaseComObject(_doc);
                _doc = null;
                GC.Collect();
                GC.WaitForPendingFinalizers();
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
            else
            {
                // Only a file that neither open attempt produced is reported as failed. Read-only
                // and licence problems are carried on the ProjectDocument instead.
                failedFiles.Add(filePath);
            }
        }

        /// <summary>
        /// Follows the same reading steps as LoadDocumentInfo, for use from several threads.
        /// Results go into a ConcurrentDictionary keyed by the path as passed in, and LastModified
        /// is set from the file's last write time. A file that neither attempt can open is left out
        /// and is not added to failedFiles.
        /// </summary>
        public static void LoadDocumentInfoConcurrent(string filePath, ISwDMApplication application, ConcurrentDictionary<string, ProjectDocument> documents, List<string> failedFiles, bool unusedOption, bool skipDocumentProperties, bool skipConfigProperties, bool skipCutlistProperties)
        {
            SwDMDocument22 _doc = null;
            SwDMConfigurationMgr _cfgMgr = null;
            SwDmDocumentOpenError _openError = SwDmDocumentOpenError.swDmDocumentOpenErrorNone;
            SwDmDocumentType _docType = SwDmDocumentType.swDmDocumentUnknown;
            bool _bReadOnly;
            bool _bLicenseError;
            string _ext = Path.GetExtension(filePath).ToLower();
            if (_ext == StringResources.StringTable.LookupString(18366) || _ext == StringResources.StringTable.LookupString(18456) || _ext == StringResources.StringTable.LookupString(18474) || _ext == StringResources.StringTable.LookupString(18420))
                _docType = SwDmDocumentType.swDmDocumentPart;
            else if (_ext == StringResources.StringTable.LookupString(18384) || _ext == StringResources.StringTable.LookupString(18432))
                _docType = SwDmDocumentType.swDmDocumentAssembly;
            else if (_ext == StringResources.StringTable.LookupString(18402) || _ext == StringResources.StringTable.LookupString(18444))
                _docType = SwDmDocumentType.swDmDocumentDrawing;

            _bReadOnly = false;
            _bLicenseError = false;
            // Open attempts and flags follow LoadDocumentInfo: writable first, read-only on
            // failure, flags taken from the first attempt.
            _doc = (SwDMDocument22)application.GetDocument(filePath, _docType, false, out _openError);
            if (_openError == SwDmDocumentOpenError.swDmDocumentOpenErrorFileReadOnly)
            {
                _bReadOnly = true;
            }
            if (_openError == SwDmDocumentOpenError.swDmDocumentOpenErrorFutureVersion || _openError == SwDmDocumentOpenError.swDmDocumentOpenErrorNoLicense)
            {
                _bLicenseError = true;
            }

            if (_doc == null)
                _doc = (SwDMDocument22)application.GetDocument(filePath, _docType, true, out _openError);

            if (_doc != null)
            {
                _cfgMgr = _doc.ConfigurationManager;

                SwDMConfiguration16 _cfg = null;
                ProjectDocument projectDocument = new ProjectDocument(_doc.FullName, _bReadOnly, _bLicenseError);
                projectDocument.SelectedIndex = _doc.GetVersion();
                // The last write time is read through filePath, not the document's FullName.
                projectDocument.LastModified = File.GetLastWriteTime(filePath);

                if (skipDocumentProperties == false)
                {
                    DocumentPropertyHelpers.CollectDocumentProperties(_doc, projectDocument);
                }
                if (skipConfigProperties == false || skipCutlistProperties == false)
                {
                    if (_docType != SwDmDocumentType.swDmDocumentDrawing)
                    {
                        if (_cfgMgr.GetConfigurationCount() > 0)
                        {
                            foreach (string _cfgName in (string[])_cfgMgr.GetConfigurationNames())
                            {
                                _cfg = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName((string)_cfgName);
                                QuaneNo.cConfig cConfig = new QuaneNo.cConfig(_cfg.Name);
                                projectDocument.ConfigNames.Add(cConfig.Name);
                                projectDocument.Configurations.Add(cConfig);

                                if (skipConfigProperties == false)
                                {
                                    DocumentPropertyHelpers.CollectConfigurationProperties(_cfg, _doc, projectDocument);
                                }
                                if (skipCutlistProperties == false)
                                {
                                    SwDMConfiguration16 _cfgDrwChild = null;
                                    _cfgDrwChild = (SwDMConfiguration16)_cfgMgr.GetConfigurationByName((string)_cfgName);
                                    object[] _cutlistItems = null;
                                    // Here the version check sits inside the cut-list block, with
                                    // the same 12000 threshold.
                                    if (projectDocument.SelectedIndex >= 12000)
                                    {
                                        _cutlistItems = _cfgDrwChild.GetCutListItems();
                                        if (_cutlistItems != null)
                                        {
                                            for (int i = 0; i <= _cutlistItems.GetUpperBound(0); i++)
                                            {
                                                SwDMCutListItem3 _cutlistItem = (SwDMCutListItem3)_cutlistItems[i];
                                                QuaneNo.cCutlistItem cCutlistItem = new QuaneNo.cCutlistItem(_cutlistItem.Name);
                                                cConfig.CutlistItemNames.Add(cCutlistItem.Name);
                                                cConfig.CutlistItemValues.Add(cCutlistItem);

                                                CollectCutlistItemProperties(_cfgDrwChild, _cutlistItem, _doc, projectDocument);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // An existing entry for this path is replaced. TryUpdate swaps the value only if
                // the stored one still equals the value passed as its comparison argument.
                if (!documents.ContainsKey(filePath))
                    documents.TryAdd(filePath, projectDocument);
                else
                    documents.TryUpdate(filePath, projectDocument, documents[filePath]);

                // Close and release happen only when a document was opened.
                _doc.CloseDoc();

                if (Marshal.IsComObject(_doc)) Marshal.ReleaseComObject(_doc);
                _doc = null;
                GC.Collect();
                GC.WaitForPendingFinalizers();
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
        }

        /// <summary>
        /// Hides the blinking caret of a text box through the Win32 HideCaret call on its window
        /// handle. Reading Handle creates the handle if the control does not have one yet. The
        /// returned bool is ignored, so a window with no caret at that moment is left as it is.
        /// </summary>
        public static void HideTextBoxCaret(TextBox textBox)
        {
            // Where the system has no Win32 caret API (Mono on Linux) the caret stays shown.
            try
            {
                HideCaret(textBox.Handle);
            }
            catch (EntryPointNotFoundException)
            {
            }
            catch (DllNotFoundException)
            {
            }
        }

        /// <summary>
        /// Win32 caret hiding is cumulative: each hide needs a matching show before the caret
        /// appears again.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern bool HideCaret(IntPtr p);

        /// <summary>
        /// Shortens a path to at most maxLength characters, counting characters rather than pixels,
        /// and keeps the file name whole when it fits. Example with C:\dir\sub\file.txt (19
        /// characters, an 8-character name, a one-character ellipsis): 15 gives C:\di…\file.txt, 9
        /// gives …file.txt, 6 gives …file…, 2 gives an empty string, and 19 or more returns the
        /// path unchanged.
        /// </summary>
        public static string TruncatePathToWidth(string fullPath, int maxLength, string ellipsis = "…")
        {
            if (string.IsNullOrEmpty(fullPath))
            {
                return "";
            }
            string fileName = Path.GetFileName(fullPath);
            int fileNameLength = fileName.Length;
            int totalLength = fullPath.Length;
            // Everything before the file name, including the trailing separator.
            string directory = fullPath.Substring(0, totalLength - fileNameLength);
            int ellipsisLength = ellipsis.Length;
            int tailLength = fileNameLength + ellipsisLength;
            // A tilde anywhere in the path makes the tilde the separator placed before the file
            // name; otherwise a backslash is used.
            string separator = (fullPath.IndexOf("~") > -1) ? "~" : "\\";
            // Below room for two ellipses and one character, nothing readable fits.
            if (maxLength < 2 * ellipsisLength + 1)
            {
                return "";
            }
            if (maxLength >= totalLength)
            {
                return fullPath;
            }
            if (maxLength < tailLength)
            {
                return ellipsis + fileName.Substring(0, maxLength - 2 * ellipsisLength) + ellipsis;
            }
            if (maxLength == tailLength)
            {
                return ellipsis + fileName;
            }
            // One character is kept for the separator, so the directory part keeps maxLength minus
            // the file name, the ellipsis and 1.
            return directory.Substring(0, maxLength - (tailLength + 1)) + ellipsis + separator + fileName;
        }

        /// <summary>
        /// Translates a grid column position to the ordinal of the DataTable column with the same
        /// name, which can differ from the position. grid.DataSource must be a DataView. Returns -1
        /// when no table column has that name or when anything in the lookup throws, such as a
        /// position out of range.
        /// </summary>
        public static int GetColumnOrdinal(DataGridView grid, int columnIndex)
        {
            DataTable dataTable = (grid.DataSource as DataView).Table;
            if (dataTable != null)
            {
                try
                {
                    if (dataTable.Columns.Contains(grid.Columns[columnIndex].Name))
                    {
                        return dataTable.Columns[grid.Columns[columnIndex].Name].Ordinal;
                    }
                }
                catch
                {
                    return -1;
                }
            }
            return -1;
        }

        /// <summary>
        /// Finds the DataTable row behind a grid row, whose index can differ from the grid's when
        /// the view is sorted or filtered. The file path, configuration and cut-list cells together
        /// act as the key. First throws when no table row matches, and when several rows share the
        /// key the first in table order is used. The three columns must hold strings or DBNull for
        /// Field&lt;string&gt; to read them.
        /// </summary>
        public static int GetRowIndex(DataGridView grid, int rowIndex)
        {
            DataGridViewRow row = grid.Rows[rowIndex];
            DataTable dataTable = (grid.DataSource as DataView).Table;
            DataRow dataRow = (from r in dataTable.AsEnumerable()
                               where r.Field<string>(GetColumnOrdinal(grid, FilePathColumnIndex)) == row.Cells[FilePathColumnIndex].Value.ToString() && r.Field<string>(GetColumnOrdinal(grid, ConfigColumnIndex)) == row.Cells[ConfigColumnIndex].Value.ToString() && r.Field<string>(GetColumnOrdinal(grid, CutlistColumnIndex)) == row.Cells[CutlistColumnIndex].Value.ToString()
                               select r).First<DataRow>();
            // IndexOf gives the row's position in the table's Rows collection.
            return dataTable.Rows.IndexOf(dataRow);
        }

        /// <summary>
        /// Records an undo entry for a set of grid cells. Row and column positions are translated
        /// to table row indexes and ordinals, and each value is replaced by what the table
        /// currently holds at that cell. The pushed snapshot therefore shows the table at call
        /// time, and the values passed in only set how many cells are recorded. rows and columns
        /// need at least as many items as values.
        /// </summary>
        public static void PushUndoEntry(DataGridView grid, UndoRedoManager manager, ToolStripMenuItem undoItem, ToolStripMenuItem redoItem, List<int> rows, List<int> columns, List<object> values, UndoRedoManager.Action.ChangeMode mode = UndoRedoManager.Action.ChangeMode.Modify)
        {
            UndoRedoManager.StackType_e _type = UndoRedoManager.StackType_e.UNDO;
            DataTable dataTable = (grid.DataSource as DataView).Table;
            // The copies leave the caller's lists untouched while their items are overwritten
            // below.
            List<object> snapshot = new List<object>(values);
            List<int> rowIndices = new List<int>(rows);
            List<int> columnIndices = new List<int>(columns);
            for (int i = 0; i < (from x in values
                                select x).Count<object>(); i++)
            {
                // Each grid row is resolved through GetRowIndex, which throws if the row's key is
                // not in the table.
                rowIndices[i] = GetRowIndex(grid, rows[i]);
                columnIndices[i] = GetColumnOrdinal(grid, columns[i]);
                DataRow dataRow = dataTable.Rows[rowIndices[i]];
                snapshot[i] = dataRow[columnIndices[i]];
            }
            manager.Push(new UndoRedoManager.Action(snapshot, rowIndices, columnIndices, mode), _type);
            // Each menu item is enabled exactly when its stack holds at least one entry.
            undoItem.Enabled = (manager.UndoStack.Count > 0);
            redoItem.Enabled = (manager.RedoStack.Count > 0);
        }

        /// <summary>
        /// Same as PushUndoEntry, except that the entry goes onto the redo stack.
        /// </summary>
        public static void PushRedoEntry(DataGridView grid, UndoRedoManager manager, ToolStripMenuItem undoItem, ToolStripMenuItem redoItem, List<int> rows, List<int> columns, List<object> values, UndoRedoManager.Action.ChangeMode mode = UndoRedoManager.Action.ChangeMode.Modify)
        {
            UndoRedoManager.StackType_e _type = UndoRedoManager.StackType_e.REDO;
            DataTable dataTable = (grid.DataSource as DataView).Table;
            List<object> snapshot = new List<object>(values);
            List<int> rowIndices = new List<int>(rows);
            List<int> columnIndices = new List<int>(columns);
            for (int i = 0; i < (from x in values
                                select x).Count<object>(); i++)
            {
                rowIndices[i] = GetRowIndex(grid, rows[i]);
                columnIndices[i] = GetColumnOrdinal(grid, columns[i]);
                DataRow dataRow = dataTable.Rows[rowIndices[i]];
                snapshot[i] = dataRow[columnIndices[i]];
            }
            manager.Push(new UndoRedoManager.Action(snapshot, rowIndices, columnIndices, mode), _type);
            undoItem.Enabled = (manager.UndoStack.Count > 0);
            redoItem.Enabled = (manager.RedoStack.Count > 0);
        }

        /// <summary>
        /// Case-insensitive configuration name predicate for FindIndex in
        /// CollectCutlistItemProperties. ConfigName must be set first; it holds the empty string
        /// when there is no configuration.
        /// </summary>
        private sealed class ConfigNameMatcher
        {
            internal bool MatchesConfigName(string item)
            {
                return item.ToLower().Equals(this.ConfigName.ToLower());
            }

            public string ConfigName;
        }

        /// <summary>
        /// Six identical ordinal, case-insensitive comparisons against PropertyName, each bound to
        /// one of the filters in SyncGridRowToFile.
        /// </summary>
        private sealed class PropertyNameMatcher
        {
            internal bool MatchesPropertyNameA(string x)
            {
                return x.Equals(PropertyName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesPropertyNameB(string x)
            {
                return x.Equals(PropertyName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesPropertyNameC(string x)
            {
                return x.Equals(PropertyName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesPropertyNameD(string x)
            {
                return x.Equals(PropertyName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesPropertyNameE(string x)
            {
                return x.Equals(PropertyName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesPropertyNameF(string x)
            {
                return x.Equals(PropertyName, StringComparison.OrdinalIgnoreCase);
            }

            public string PropertyName;
        }

        /// <summary>
        /// Name predicates against Column.ColumnName for SyncRowToDocuments; Column must be set
        /// before any of them runs. A, F and K use ordinal ignore-case comparison. The rest
        /// lower-case both sides with the current culture, which can treat a few characters
        /// differently.
        /// </summary>
        private sealed class ColumnNameMatcher
        {
            internal bool MatchesColumnNameA(string x)
            {
                return x.Equals(this.Column.ColumnName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesColumnNameB(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameC(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameD(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameF(string x)
            {
                return x.Equals(this.Column.ColumnName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesColumnNameG(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameH(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameI(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameK(string x)
            {
                return x.Equals(this.Column.ColumnName, StringComparison.OrdinalIgnoreCase);
            }

            internal bool MatchesColumnNameL(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameM(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            internal bool MatchesColumnNameN(string x)
            {
                return x.ToLower().Equals(this.Column.ColumnName.ToLower());
            }

            public DataColumn Column;
        }

        /// <summary>
        /// Per-row state for SyncRowToDocuments, whose methods serve as predicates. Configuration
        /// and CutlistItem start null and are filled as positions 3 and 4 are processed. The
        /// predicates that read them are used only in branches that have checked them for null. The
        /// path predicates compare FilePath exactly and case-sensitively.
        /// </summary>
        private sealed class ColumnSyncContext
        {
            public DataRow SourceRow;
            public DataGridView Grid;
            public string FilePath;
            public SwDMConfiguration16 Configuration;
            public SwDMCutListItem4 CutlistItem;

            /// <summary>
            /// Compares with the row's configuration cell, reached through GetColumnOrdinal.
            /// </summary>
            internal bool MatchesGridConfigName(string x)
            {
                return x.ToLower().Equals(SourceRow.ItemArray[GetColumnOrdinal(Grid, ConfigColumnIndex)].ToString().ToLower());
            }

            /// <summary>
            /// Also reads the configuration cell, so the cut-list step first confirms that the
            /// row's configuration exists in the file.
            /// </summary>
            internal bool MatchesGridCutlistName(string x)
            {
                return x.ToLower().Equals(SourceRow.ItemArray[GetColumnOrdinal(Grid, ConfigColumnIndex)].ToString().ToLower());
            }

            internal bool MatchesDocumentPathA(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesDocumentPathB(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesDocumentPathC(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesDocumentPathE(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesConfigNameA(string x)
            {
                return x.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesConfigObjectA(QuaneNo.cConfig x)
            {
                return x.Name.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesDocumentPathF(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesConfigNameB(string x)
            {
                return x.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesConfigObjectB(QuaneNo.cConfig x)
            {
                return x.Name.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesDocumentPathG(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesConfigNameC(string x)
            {
                return x.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesConfigObjectC(QuaneNo.cConfig x)
            {
                return x.Name.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesDocumentPathI(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesConfigNameE(string x)
            {
                return x.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesConfigObjectE(QuaneNo.cConfig x)
            {
                return x.Name.ToLower().Equals(Configuration.Name.ToLower());
            }

            /// <summary>
            /// The cut-list predicates compare names case-insensitively with the item found in the
            /// file.
            /// </summary>
            internal bool MatchesCutlistItemA(QuaneNo.cCutlistItem x)
            {
                return x.Name.ToLower().Equals(CutlistItem.Name.ToLower());
            }

            internal bool MatchesCutlistNameA(string x)
            {
                return x.ToLower().Equals(CutlistItem.Name.ToLower());
            }

            internal bool MatchesDocumentPathJ(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesConfigNameF(string x)
            {
                return x.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesConfigObjectF(QuaneNo.cConfig x)
            {
                return x.Name.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesCutlistItemB(QuaneNo.cCutlistItem x)
            {
                return x.Name.ToLower().Equals(CutlistItem.Name.ToLower());
            }

            internal bool MatchesCutlistNameB(string x)
            {
                return x.ToLower().Equals(CutlistItem.Name.ToLower());
            }

            internal bool MatchesDocumentPathK(ProjectDocument x)
            {
                return x.FilePath == FilePath;
            }

            internal bool MatchesConfigNameG(string x)
            {
                return x.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesConfigObjectG(QuaneNo.cConfig x)
            {
                return x.Name.ToLower().Equals(Configuration.Name.ToLower());
            }

            internal bool MatchesCutlistItemC(QuaneNo.cCutlistItem x)
            {
                return x.Name.ToLower().Equals(CutlistItem.Name.ToLower());
            }

            internal bool MatchesCutlistNameC(string x)
            {
                return x.ToLower().Equals(CutlistItem.Name.ToLower());
            }
        }
    }
}
