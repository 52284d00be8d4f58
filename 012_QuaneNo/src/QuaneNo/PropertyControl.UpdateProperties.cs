/*
 * Applies the property sections the user has switched on to one document opened through the
 * SolidWorks Document Manager API, and reports each step to a status list box and, when enabled,
 * to a log file. UpdateProperties decides from the property level and the file extension whether
 * to make one pass or one pass per configuration. On each pass it walks the rows of the layout
 * panel and works out which section each row holds from the check box inside it. It then calls the
 * matching Apply method for that section. Each Apply method reports failure through its return
 * value and reports whether anything changed through an out flag. The method returns the number of
 * section calls that reported a change.
 */
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swdocumentmgr;

using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using System.IO;

using StringTable = global::StringResources.StringTable;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Applies the activated property sections to the document (per configuration where configurations apply)
        /// and reports the progress in the list box and the log file
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public int UpdateProperties(SwDMDocument22 swDoc)
        {
            // Counts section calls whose out flag reported a change, not individual properties.
            // Each section call adds at most 1, so two configurations with three changing sections
            // give at most 6.
            var objNumberPropertiesAdded = 0;
            bool bOK = false;
            string sAction = "";

            if (swDoc == null)
            {
                return objNumberPropertiesAdded;
            }

            string[] objConfigurationNames;

            // The bare file name is passed to ApplyIniSection for the second and third sections.
            var objFile = System.IO.Path.GetFileName(swDoc.FullName);
            // The extension is lower-cased so that "Part.SLDPRT" still matches the lower-case
            // literals compared against below.
            var objExtension = System.IO.Path.GetExtension(swDoc.FullName).ToLower();

            string sUpdateTypeString = propertyType.ToString();

            // A per-configuration run needs both a configuration-level property type (AllConfigs,
            // Config or CutList) and a part or assembly style extension. Custom, or any other
            // extension, falls back to a single pass with an empty configuration name.
            bool bApplyToConfigs = (propertyType == PropertyType_e.AllConfigs || propertyType == PropertyType_e.Config || propertyType == PropertyType_e.CutList)
                                       && (objExtension == ".sldprt" || objExtension == ".sldasm" || objExtension == StringTable.LookupString(18420) || objExtension == StringTable.LookupString(18432) || objExtension == StringTable.LookupString(18456) || objExtension == StringTable.LookupString(18474));

            // Drawings are detected only by these two extensions and may only take the Custom
            // level, which the guard further down enforces.
            bool bApplyToDrawings = (objExtension == ".slddrw" || objExtension == ".drwdot");

            objConfigurationNames = null;

            // Nothing is done when every section is either switched off or has no keys. The status
            // list and log then stay untouched and 0 is returned.
            if ((!documentSection.ActionActivated || documentSection.GetKeys().GetLength(0) == 0) &&
                (!secondSection.ActionActivated || secondSection.GetKeys().GetLength(0) == 0) &&
                (!thirdSection.ActionActivated || thirdSection.GetKeys().GetLength(0) == 0) &&
                (!fourthSection.ActionActivated || fourthSection.GetKeys().GetLength(0) == 0) &&
                (!fifthSection.ActionActivated || fifthSection.GetKeys().GetLength(0) == 0) &&
                (!sixthSection.ActionActivated || sixthSection.GetKeys().GetLength(0) == 0) &&
                (!cutListSection.ActionActivated || cutListSection.GetKeys().GetLength(0) == 0))
            {
                return objNumberPropertiesAdded;
            }

            // At the three levels we choose to apply property only in specific cases
            if (bApplyToDrawings && propertyType != PropertyType_e.Custom)
            {
                // A drawing paired with a configuration-level type returns here, before any header
                // line is written to the list or the log.
                return objNumberPropertiesAdded;
            }

            // Writes one header naming the level. Assigning TopIndex the index returned by
            // Items.Add scrolls the list box so the newly added line is visible.
            switch (propertyType)
            {
                case PropertyType_e.Custom:

                    sAction = "Custom Properties";
                    if (statusListBox != null)
                    {
                        statusListBox.TopIndex = statusListBox.Items.Add(sAction);
                    }
                    if (UseLogFile)
                    {
                        LogWriter.LogWrite(LogFile, sAction, true, true);
                    }
                    break;

                case PropertyType_e.AllConfigs:

                    sAction = "All Configurations";
                    if (statusListBox != null)
                    {
                        statusListBox.TopIndex = statusListBox.Items.Add(sAction);
                    }
                    if (UseLogFile)
                    {
                        LogWriter.LogWrite(LogFile, sAction, true, true);
                    }
                    break;

                case PropertyType_e.Config:

                    sAction = "Individual Configurations";
                    if (statusListBox != null)
                    {
                        statusListBox.TopIndex = statusListBox.Items.Add(sAction);
                    }
                    if (UseLogFile)
                    {
                        LogWriter.LogWrite(LogFile, sAction, true, true);
                    }
                    break;

                case PropertyType_e.CutList:

                    sAction = "Cut-List Properties";
                    if (statusListBox != null)
                    {
                        statusListBox.TopIndex = statusListBox.Items.Add(sAction);
                    }
                    if (UseLogFile)
                    {
                        LogWriter.LogWrite(LogFile, sAction, true, true);
                    }
                    break;

                // Any other enum value returns 0 here, before the configuration manager is touched
                // or any header is written.
                default:

                    // No other cases
                    return 0;
            }

            SwDMConfigurationMgr2 objConfigMgr;
            SwDMConfigurationError pError;

            string sConfigName;

            if (bApplyToConfigs)
            {
                // The configuration manager is only read when a per-configuration run was chosen,
                // so drawings and Custom runs never query it.
                objConfigMgr = (SwDMConfigurationMgr2)(swDoc.ConfigurationManager);
                pError = SwDMConfigurationError.SwDMConfigurationError_None;

                // If no configurations, then return 0 properties updated.
                if (objConfigMgr.GetConfigurationCount2(out pError) > 0 && pError == SwDMConfigurationError.SwDMConfigurationError_None)
                {
                    // Each name in this array drives one full pass over the layout rows below.
                    objConfigurationNames = (string[])objConfigMgr.GetConfigurationNames();
                }
                else
                {
                    // Reached both when the count is zero and when the count call reported an
                    // error. The error enum's name is appended so the log shows which case
                    // occurred.
                    sAction = "No Configurations Were Found." + "  Drawings or Part/Assembly documents (with configurations defined) Must be used for this operation." + pError.ToString() + ".";

                    if (bApplyToConfigs && statusListBox != null)
                    {
                        statusListBox.Items.Add(sAction);
                    }
                    if (bApplyToConfigs && UseLogFile)
                    {
                        LogWriter.LogWrite(LogFile, sAction, true, true);
                    }

                    // Returns 0 without applying any section, even if sections were active.
                    return 0;
                }
            }
            else
            {
                // One empty name makes the loop below run exactly once. An empty name also makes
                // ApplyCustomProperties treat every key as matching, whatever its value.
                objConfigurationNames = new string[1];
                objConfigurationNames[0] = "";
            }

            // The "Update Properties" header and the per-configuration lines are written only for
            // per-configuration runs, so single-pass runs show just the level header and the
            // section results.
            sConfigName = "Update Properties";
            if (bApplyToConfigs && statusListBox != null)
            {
                statusListBox.Items.Add(sConfigName);
            }
            if (bApplyToConfigs && UseLogFile)
            {
                LogWriter.LogWrite(LogFile, sConfigName, true, true);
            }

            // The outer loop runs once per configuration and the inner loop once per layout row.
            // Sections are therefore applied in row order, and the whole sequence repeats for each
            // configuration.
            foreach (var objConfigurationName in objConfigurationNames)
            {
                // The arrows around the name make an empty or space-padded configuration name
                // visible in the list and the log.
                sConfigName = @"     Configuration Name=>" + objConfigurationName + "<=";
                if (bApplyToConfigs && statusListBox != null)
                {
                    statusListBox.Items.Add(sConfigName);
                }
                if (bApplyToConfigs && UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, sConfigName, true, true);
                }

                // Despite its name, this holds a section tag looked up from the string table. It
                // is compared against the same lookups in the branches below to pick a section.
                string sThisConfigurationName = "";
                // Only column 0 of each row is inspected. It is expected to hold a nested panel
                // wrapping one section's check box.
                for (int iRow = 0; iRow < layoutPanel.RowCount; iRow++)
                {
                    Control objTableLayoutPanelCtrl = layoutPanel.GetControlFromPosition(0, iRow);
                    // The exact type is compared, so a subclass of TableLayoutPanel in this cell
                    // is not recognised as a section row.
                    if (objTableLayoutPanelCtrl != null && objTableLayoutPanelCtrl.GetType() == typeof(TableLayoutPanel))
                    {
                        // Control.Contains checks whether the check box is a child of the nested
                        // panel. The first check box found decides the tag, in this fixed order.
                        if (objTableLayoutPanelCtrl.Contains(checkBoxDocument))
                        {
                            sThisConfigurationName = StringTable.LookupString(46088);
                        }
                        else if (objTableLayoutPanelCtrl.Contains(backCheck))
                        {
                            sThisConfigurationName = StringTable.LookupString(46104);
                        }
                        else if (objTableLayoutPanelCtrl.Contains(checkBoxPath))
                        {
                            sThisConfigurationName = StringTable.LookupString(46114);
                        }
                        else if (objTableLayoutPanelCtrl.Contains(checkBoxRevision))
                        {
                            sThisConfigurationName = StringTable.LookupString(46130);
                        }
                        else if (objTableLayoutPanelCtrl.Contains(checkBoxDimension))
                        {
                            sThisConfigurationName = StringTable.LookupString(46146);
                        }
                        else if (objTableLayoutPanelCtrl.Contains(bottomCheck))
                        {
                            sThisConfigurationName = StringTable.LookupString(46160);
                        }
                        else if (objTableLayoutPanelCtrl.Contains(b3eCheck))
                        {
                            sThisConfigurationName = StringTable.LookupString(46172);
                        }
                        else
                        {
                            // A nested panel holding none of the known check boxes is reported.
                            // The break then stops scanning the remaining rows for this
                            // configuration only; the next configuration starts again at row 0.
                            sAction = "Unknown Table Layout Panel";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(sAction);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, sAction, true, true);
                            }
                            break;
                        }
                    }

                    // Each branch needs all three conditions: the row's tag matches, the section
                    // is switched on, and the section has at least one key. A switched-on but
                    // empty section is silently skipped.
                    if (sThisConfigurationName == StringTable.LookupString(46088) && documentSection.ActionActivated && documentSection.GetKeys().GetLength(0) > 0)
                    {
                        // This starts false and is filled only by the call below, so it describes
                        // this one section call.
                        bool bCurrentChangeOK = false;
                        if (propertyType == PropertyType_e.Custom)
                        {
                            // At the Custom level the specific-configuration flag is always false.
                            // secondOptionEnabled takes effect only at the configuration levels.
                            bOK = ApplyCustomProperties(swDoc, objConfigurationName, baWoaCheckedState, firstOptionEnabled, false, out bCurrentChangeOK);
                        }
                        else
                        {
                            bOK = ApplyCustomProperties(swDoc, objConfigurationName, baWoaCheckedState, firstOptionEnabled, secondOptionEnabled, out bCurrentChangeOK);
                        }
                        // Adds 1 when this section call changed anything, regardless of whether it
                        // also reported an error in bOK.
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bCurrentChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            // Per-section result lines appear only in single-pass runs. With
                            // several configurations they would repeat once per configuration.
                            string sAppendFill;
                            // CutList can reach this branch only when bApplyToConfigs is false,
                            // which happens for extensions outside the configuration list.
                            if (propertyType == PropertyType_e.CutList)
                            {
                                sAppendFill = "cut-list";
                            }
                            else
                            {
                                sAppendFill = "custom";
                            }

                            // bOK is overwritten by every section call, so this message reflects
                            // only the call just made, not earlier sections.
                            if (bOK)
                            {
                                sAction = @"Updated " + sAppendFill + " properties as shown in File->Properties Dialog";
                            }
                            else
                            {
                                sAction = @"Failed to update " + sAppendFill + " properties as shown in File->Properties Dialog";
                            }

                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(sAction);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, sAction, true, true);
                            }
                        }
                    }
                    else if (sThisConfigurationName == StringTable.LookupString(46104) && secondSection.ActionActivated && secondSection.GetKeys().GetLength(0) > 0)
                    {
                        bool bChangeOK = false;
                        if (propertyType == PropertyType_e.Custom)
                        {
                            // The second section passes false for the fifth argument and for
                            // firstOptionEnabled. The third section below passes true and
                            // firstOptionEnabled, which is the only difference between the two
                            // calls.
                            bOK = ApplyIniSection(swDoc, secondSection, objFile, objConfigurationName, false, baWoaCheckedState, false, false, copyDocumentProperties, out bChangeOK);
                        }
                        else
                        {
                            bOK = ApplyIniSection(swDoc, secondSection, objFile, objConfigurationName, false, baWoaCheckedState, false, secondOptionEnabled, copyDocumentProperties, out bChangeOK);
                        }
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            string sAppendFill;
                            if (propertyType == PropertyType_e.CutList)
                            {
                                sAppendFill = "cut-list";
                            }
                            else
                            {
                                sAppendFill = "custom";
                            }

                            if (bOK)
                            {
                                // The success and failure suffixes come from the string table;
                                // only the prefix and the fill word are built here.
                                sAction = @"Updated " + sAppendFill + StringTable.LookupString(46560);
                            }
                            else
                            {
                                sAction = @"Failed to update " + sAppendFill + StringTable.LookupString(46656);
                            }

                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(sAction);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, sAction, true, true);
                            }
                        }
                    }
                    else if (sThisConfigurationName == StringTable.LookupString(46114) && thirdSection.ActionActivated && thirdSection.GetKeys().GetLength(0) > 0)
                    {
                        bool bChangeOK = false;
                        if (propertyType == PropertyType_e.Custom)
                        {
                            // Same parameter layout as the second section, with the third
                            // section's data and the flags described above.
                            bOK = ApplyIniSection(swDoc, thirdSection, objFile, objConfigurationName, true, baWoaCheckedState, firstOptionEnabled, false, copyDocumentProperties, out bChangeOK);
                        }
                        else
                        {
                            bOK = ApplyIniSection(swDoc, thirdSection, objFile, objConfigurationName, true, baWoaCheckedState, firstOptionEnabled, secondOptionEnabled, copyDocumentProperties, out bChangeOK);
                        }
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            string sAppendFill;
                            if (propertyType == PropertyType_e.CutList)
                            {
                                sAppendFill = "cut-list";
                            }
                            else
                            {
                                sAppendFill = "custom";
                            }

                            if (bOK)
                            {
                                sAction = @"Updated " + sAppendFill + StringTable.LookupString(46814);
                            }
                            else
                            {
                                sAction = @"Failed to update " + sAppendFill + " properties as shown in File->Properties Dialog";
                            }

                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(sAction);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, sAction, true, true);
                            }
                        }
                    }
                    else if (sThisConfigurationName == StringTable.LookupString(46130) && fourthSection.ActionActivated && fourthSection.GetKeys().GetLength(0) > 0)
                    {
                        bool bCurrentChangeOK = false;
                        if (propertyType == PropertyType_e.Custom)
                        {
                            // ApplyIniValues receives no section object. It is chosen purely by
                            // the row tag and the fourth section's activation and key count.
                            bOK = ApplyIniValues(swDoc, objConfigurationName, baWoaCheckedState, false, out bCurrentChangeOK);
                        }
                        else
                        {
                            bOK = ApplyIniValues(swDoc, objConfigurationName, baWoaCheckedState, secondOptionEnabled, out bCurrentChangeOK);
                        }
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bCurrentChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            string sAppendFill;
                            if (propertyType == PropertyType_e.CutList)
                            {
                                sAppendFill = "cut-list";
                            }
                            else
                            {
                                sAppendFill = "custom";
                            }

                            if (bOK)
                            {
                                sAction = @"Updated " + sAppendFill + StringTable.LookupString(46912);
                            }
                            else
                            {
                                sAction = @"Failed to update " + sAppendFill + StringTable.LookupString(47004);
                            }

                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(sAction);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, sAction, true, true);
                            }
                        }
                    }
                    else if (sThisConfigurationName == StringTable.LookupString(46146) && fifthSection.ActionActivated && fifthSection.GetKeys().GetLength(0) > 0)
                    {
                        bool bCurrentChangeOK = false;
                        if (propertyType == PropertyType_e.Custom)
                        {
                            // ApplyDocumentProperties gets neither baWoaCheckedState nor
                            // firstOptionEnabled, only the configuration name and the
                            // specific-configuration flag.
                            bOK = ApplyDocumentProperties(swDoc, objConfigurationName, false, out bCurrentChangeOK);
                        }
                        else
                        {
                            bOK = ApplyDocumentProperties(swDoc, objConfigurationName, secondOptionEnabled, out bCurrentChangeOK);
                        }
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bCurrentChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            string sAppendFill;
                            if (propertyType == PropertyType_e.CutList)
                            {
                                sAppendFill = "cut-list";
                            }
                            else
                            {
                                sAppendFill = "custom";
                            }

                            if (bOK)
                            {
                                sAction = @"Updated " + sAppendFill + StringTable.LookupString(47100);
                            }
                            else
                            {
                                sAction = @"Failed to update " + sAppendFill + StringTable.LookupString(47204);
                            }

                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(sAction);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, sAction, true, true);
                            }
                        }
                    }
                    else if (sThisConfigurationName == StringTable.LookupString(46160) && sixthSection.ActionActivated && sixthSection.GetKeys().GetLength(0) > 0)
                    {
                        bool bCurrentChangeOK = false;

                        // Unlike the other sections, AllConfigs also forces the
                        // specific-configuration flag to false here. Only Config and CutList pass
                        // secondOptionEnabled.
                        if (propertyType == PropertyType_e.Custom || propertyType == PropertyType_e.AllConfigs)
                        {
                            // This section also passes the property level itself and the overwrite
                            // setting from copySettings, which the earlier sections do not
                            // receive.
                            bOK = ApplyPropertySection(propertyType, copySettings.CopyOverwriteExistingProperties, swDoc, objConfigurationName, baWoaCheckedState, firstOptionEnabled, false, out bCurrentChangeOK);
                        }
                        else
                        {
                            bOK = ApplyPropertySection(propertyType, copySettings.CopyOverwriteExistingProperties, swDoc, objConfigurationName, baWoaCheckedState, firstOptionEnabled, secondOptionEnabled, out bCurrentChangeOK);
                        }
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bCurrentChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            // In this branch the success message is fixed text and does not depend
                            // on bCurrentChangeOK. The wording switches between "inherited" and
                            // "updated" by level only.
                            if (bOK)
                            {
                                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.AllConfigs || propertyType == PropertyType_e.CutList)
                                {
                                    sAction = @"Sub-Properties inherited as shown in File->Properties Dialog->configuration specific properties, but NO properties were changed";
                                }
                                else
                                {
                                    sAction = @"Sub-Properties updated as shown in File->Properties Dialog->configuration specific properties, but NO properties were changed";
                                }
                                if (statusListBox != null)
                                {
                                    statusListBox.Items.Add(sAction);
                                }
                                if (UseLogFile)
                                {
                                    LogWriter.LogWrite(LogFile, sAction, true, true);
                                }
                            }
                            else
                            {
                                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.AllConfigs || propertyType == PropertyType_e.CutList)
                                {
                                    sAction = @"Failed to inherit sub-properties as shown in File->Properties Dialog->configuration specific properties ";
                                }
                                else
                                {
                                    sAction = @"Failed to update sub-properties as shown in File->Properties Dialog->configuration specific properties";
                                }
                                if (statusListBox != null)
                                {
                                    statusListBox.Items.Add(sAction);
                                }
                                if (UseLogFile)
                                {
                                    LogWriter.LogWrite(LogFile, sAction, true, true);
                                }
                            }
                        }
                    }
                    else if (sThisConfigurationName == StringTable.LookupString(46172) && cutListSection.ActionActivated && cutListSection.GetKeys().GetLength(0) > 0)
                    {
                        bool bCurrentChangeOK = false;

                        // Uses the same flag rule as the sixth section: Custom and AllConfigs pass
                        // false, and the other levels pass secondOptionEnabled.
                        if (propertyType == PropertyType_e.Custom || propertyType == PropertyType_e.AllConfigs)
                        {
                            // Same arguments as the sixth section, but sent to ApplyToSections for
                            // the row holding the last recognised check box.
                            bOK = ApplyToSections(propertyType, copySettings.CopyOverwriteExistingProperties, swDoc, objConfigurationName, baWoaCheckedState, firstOptionEnabled, false, out bCurrentChangeOK);
                        }
                        else
                        {
                            bOK = ApplyToSections(propertyType, copySettings.CopyOverwriteExistingProperties, swDoc, objConfigurationName, baWoaCheckedState, firstOptionEnabled, secondOptionEnabled, out bCurrentChangeOK);
                        }
                        objNumberPropertiesAdded = objNumberPropertiesAdded + (bCurrentChangeOK ? 1 : 0);

                        // If we are updating multiple configurations, don't clutter the
                        // list with the same property for each configuration.
                        if (!bApplyToConfigs)
                        {
                            if (bOK)
                            {
                                // Mirrors the sixth section's reporting exactly, including the
                                // level-based choice between "inherited" and "updated".
                                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.AllConfigs || propertyType == PropertyType_e.CutList)
                                {
                                    sAction = @"Sub-Properties inherited as shown in File->Properties Dialog->configuration specific properties, but NO properties were changed";
                                }
                                else
                                {
                                    sAction = @"Sub-Properties updated as shown in File->Properties Dialog->configuration specific properties, but NO properties were changed";
                                }
                                if (statusListBox != null)
                                {
                                    statusListBox.Items.Add(sAction);
                                }
                                if (UseLogFile)
                                {
                                    LogWriter.LogWrite(LogFile, sAction, true, true);
                                }
                            }
                            else
                            {
                                if (propertyType == PropertyType_e.Config || propertyType == PropertyType_e.AllConfigs || propertyType == PropertyType_e.CutList)
                                {
                                    sAction = @"Failed to inherit sub-properties as shown in File->Properties Dialog->configuration specific properties ";
                                }
                                else
                                {
                                    sAction = @"Failed to update sub-properties as shown in File->Properties Dialog->configuration specific properties";
                                }
                                if (statusListBox != null)
                                {
                                    statusListBox.Items.Add(sAction);
                                }
                                if (UseLogFile)
                                {
                                    LogWriter.LogWrite(LogFile, sAction, true, true);
                                }
                            }
                        }
                    }
                }
            }

            // Reports how many configurations were scanned, not how many were changed; that figure
            // is the return value.
            if (bApplyToConfigs)
            {
                sConfigName = @"     Number of Configurations =" + objConfigurationNames.Length.ToString() + "<=";
                if (statusListBox != null)
                {
                    statusListBox.TopIndex = statusListBox.Items.Add(sConfigName);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, sConfigName, true, true);
                }
            }

            // Totals across all configurations and sections. For example, one configuration where
            // the first and fourth sections changed something returns 2.
            return objNumberPropertiesAdded;
        }

        /// <summary>
        /// Applies the keys of documentSection to one configuration pass. In CutList mode each key
        /// and value pair goes to DeleteCustomPropertiesFromConfigs. Otherwise each key's value
        /// acts as a configuration filter, and matching keys go to DeleteCustomProperties. It
        /// returns true only if every call it made succeeded, and bChangeApplied is shared by
        /// reference with those calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool ApplyCustomProperties(SwDMDocument22 swDoc, string sConfigName, bool bFormatValues, bool bAppendOnly, bool bApplyToSpecificConfigOnly, out bool bChangeApplied)
        {
            // Starts true and is ANDed with each call's result. One failure makes the result
            // false, but the loop still processes the remaining keys.
            bool bIsNoErrors = true;
            // Initialised false here and then handed by reference to every helper call, so any of
            // them can set it.
            bChangeApplied = false;

            // A null document or section returns false before the out flag can change, so the
            // caller counts no change.
            if (swDoc == null || documentSection == null)
            {
                return false;
            }
            // Keys and values are read as parallel arrays: index i pairs a key with its value, so
            // the values array is indexed by the keys' length.
            string[] objKeys = documentSection.GetKeys();
            string[] objValues = documentSection.GetValues();

            if (propertyType == PropertyType_e.CutList)
            {
                for (int i = 0, loopTo = objKeys.GetLength(0) - 1; i <= loopTo; i++)
                {
                    // In CutList mode a pair is used only when both the key and the value are
                    // non-empty. Pairs missing either are skipped without affecting the result.
                    if (!string.IsNullOrEmpty(objKeys[i]) && !string.IsNullOrEmpty(objValues[i]))
                    {
                        // The value is passed to the helper as data here, unlike the other branch,
                        // where it filters configurations.
                        bool bCurrentProgress = DeleteCustomPropertiesFromConfigs(swDoc, sConfigName, objKeys[i], objValues[i], bFormatValues, bAppendOnly, bApplyToSpecificConfigOnly, ref bChangeApplied);
                        bIsNoErrors = bIsNoErrors & bCurrentProgress;
                    }
                }
            }
            else
            {
                for (int i = 0, loopTo1 = objKeys.GetLength(0) - 1; i <= loopTo1; i++)
                {
                    if (!string.IsNullOrEmpty(objKeys[i]))
                    {
                        // A single-pass run (empty name) or an AllConfigs run matches every key
                        // without looking at its value.
                        bool bConfigMatches = sConfigName == "" || propertyType == PropertyType_e.AllConfigs;
                        if (!bConfigMatches)
                        {
                            if (!bApplyToSpecificConfigOnly)
                            {
                                // Without the specific-configuration flag, the value must equal
                                // the configuration name ignoring case. "default" matches
                                // "Default", but "Default*" does not match "Default-2".
                                bConfigMatches = sConfigName.ToLower() == objValues[i].ToLower();
                            }
                            else
                            {
                                // With the flag set, the value is a Visual Basic Like pattern
                                // compared with text (case-insensitive) comparison. "Default*"
                                // matches "Default-2", and "Cfg?" matches "cfg1" but not "cfg12".
                                bConfigMatches = Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(sConfigName, objValues[i], Microsoft.VisualBasic.CompareMethod.Text);
                            }
                        }
                        if (bConfigMatches)
                        {
                            // Keys whose value does not match the current configuration are
                            // skipped entirely. They neither count as failures nor set the change
                            // flag.
                            bool bCapturedChange = DeleteCustomProperties(swDoc, sConfigName, objKeys[i], bFormatValues, bAppendOnly, bApplyToSpecificConfigOnly, ref bChangeApplied);
                            bIsNoErrors = bIsNoErrors & bCapturedChange;
                        }
                    }
                }
            }

            // True when every helper call succeeded, including the case where no key qualified and
            // no call was made.
            return bIsNoErrors;
        }
    }
}
