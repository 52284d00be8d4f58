/*
 * Deletes custom properties from a document, one of its configurations or its cut-list items, and
 * copies file-level properties into cut-list items, all through the SolidWorks Document Manager
 * interfaces. Property, configuration and cut-list names are matched either exactly, ignoring
 * case, or as Visual Basic Like patterns. Before acting, exclusion entries are checked with
 * FindKeyIndices followed by ContainsValueAtIndices: documentSection for deletion and sixthSection
 * for copying. Each attempt posts a localized message to statusListBox when it exists, and to the
 * log when UseLogFile is set. The methods return false once any attempt fails and raise the shared
 * modified flag when something changed.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SolidWorks.Interop.swdocumentmgr;
using DraveTraLibrary;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Removes a property from the matching cut-list items of one configuration. Cut lists are
        /// resolved first, then property names are resolved for each cut list, so a wildcard
        /// property pattern is expanded against that cut list's own properties. modified is only
        /// ever set to true here, so the caller must initialize it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool DeleteCustomPropertiesFromConfigs(SwDMDocument22 doc, string config, string propertyName,
            string cutListName, bool checkExclusions, bool useWildCardsOnProperties, bool useWildCardsOnCutLists,
            ref bool modified)
        {
            var returnVal = false;
            // Without a document or the documentSection exclusion table, nothing is attempted and
            // false is returned.
            if (doc == null || documentSection == null)
            {
                return returnVal;
            }
            string[] cutListsNames = null;
            // If the cut-list names cannot be read, the method gives up before matching anything.
            if (!GetCutListItemNames(doc, config, cutListName, out cutListsNames))
            {
                return returnVal;
            }
            var cutLists = new StringCollection();
            // Without wildcards, the cut list is kept only if it exists under a case-insensitive
            // comparison, and it is kept in the caller's spelling. The later lookup lowercases
            // both sides, so that spelling still finds the item.
            if (useWildCardsOnCutLists == false)
            {
                if (ContainsIgnoreCase(cutListsNames, cutListName))
                {
                    cutLists.Add(cutListName);
                }
            }
            else
            {
                // The Like operator with CompareMethod.Text ignores case, so a pattern such as
                // "Cut*" selects both "CUT-List1" and "cut-list2". Each matching name is processed
                // separately below.
                foreach (var name in from item in cutListsNames
                                     where LikeOperator.LikeString(item, cutListName, CompareMethod.Text)
                                     select item)
                {
                    cutLists.Add(name);
                }
            }
            // True is set only when a cut list has been matched, so with no matching cut list
            // the method returns false; any failed deletion clears it for good.
            returnVal = cutLists.Count > 0;
            foreach (var currentCutList in cutLists)
            {
                var localProperties = new StringCollection();
                // Without wildcards the given name is tried as is, even if this cut list lacks it;
                // the deletion then fails and is reported as a failure.
                if (useWildCardsOnProperties == false)
                {
                    localProperties.Add(propertyName);
                }
                else
                {
                    string[] cutListPropertyNames = null;
                    string[] cutListPropertyValues = null;
                    // A wildcard pattern is matched against the properties this cut list actually
                    // has. If FindCutListItem finds no item, the list stays empty and nothing is
                    // deleted or reported for this cut list.
                    if (FindCutListItem(doc, config, currentCutList,
                        out cutListPropertyNames, out cutListPropertyValues) != null)
                    {
                        foreach (var name in from item in cutListPropertyNames
                                             where LikeOperator.LikeString(item, propertyName, CompareMethod.Text)
                                             select item)
                        {
                            localProperties.Add(name);
                        }
                    }
                }
                foreach (var currentPropertyName in localProperties)
                {
                    var useProperty = true;
                    var items = new List<int>();
                    // An exclusion applies only when the property appears as a key in
                    // documentSection and the current cut list appears among the values at those
                    // key positions. A property listed only for other cut lists is still deleted.
                    if (checkExclusions &&
                        FindKeyIndices(documentSection, currentPropertyName, useWildCardsOnProperties, ref items) > 0)
                    {
                        if (ContainsValueAtIndices(documentSection, currentCutList, useWildCardsOnCutLists, ref items))
                        {
                            var message = global::StringResources.StringTable.LookupString(48010) + currentCutList +
                                          global::StringResources.StringTable.LookupString(48068) + currentPropertyName +
                                          global::StringResources.StringTable.LookupString(9888);
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(message);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, message, true, true);
                            }
                            // Skipping is not a failure: returnVal keeps whatever value it had.
                            useProperty = false;
                        }
                        else
                        {
                            useProperty = true;
                        }
                    }
                    if (useProperty)
                    {
                        var deleted = false;
                        // The configuration and its cut-list items are fetched anew for every
                        // property rather than once per call.
                        var docConfigMgr = doc.ConfigurationManager;
                        var docConfigMgr2 = (SwDMConfigurationMgr2)docConfigMgr;
                        string configName;
                        // A null or empty config means the active configuration.
                        if (string.IsNullOrEmpty(config))
                        {
                            configName = docConfigMgr.GetActiveConfigurationName();
                        }
                        else
                        {
                            configName = config;
                        }
                        var error = SwDMConfigurationError.SwDMConfigurationError_None;
                        var configuration = (SwDMConfiguration16)docConfigMgr2.GetConfigurationByName2(configName, out error);
                        // If the configuration lookup reports an error, deleted stays false and
                        // the property is reported as not deleted.
                        if (error == SwDMConfigurationError.SwDMConfigurationError_None)
                        {
                            var cutListItems = (object[])configuration.GetCutListItems();
                            if (cutListItems != null)
                            {
                                // Only the first item whose name equals the cut list, ignoring
                                // case, is used; the loop stops after one deletion attempt.
                                for (var i = 0; i < cutListItems.GetLength(0); i++)
                                {
                                    if (((SwDMCutListItem)cutListItems[i]).Name.ToLower().Equals(currentCutList.ToLower()))
                                    {
                                        deleted = ((SwDMCutListItem2)cutListItems[i]).DeleteCustomProperty(currentPropertyName);
                                        break;
                                    }
                                }
                            }
                        }
                        if (deleted)
                        {
                            var message = global::StringResources.StringTable.LookupString(48080) + currentCutList +
                                          global::StringResources.StringTable.LookupString(48068) + currentPropertyName +
                                          global::StringResources.StringTable.LookupString(48136);
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(message);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, message, true, true);
                            }
                            // modified is only raised here, never cleared, so earlier changes
                            // still count after a later failure.
                            modified = true;
                        }
                        else
                        {
                            var message = global::StringResources.StringTable.LookupString(48080) + currentCutList +
                                          global::StringResources.StringTable.LookupString(48068) + currentPropertyName +
                                          global::StringResources.StringTable.LookupString(48148);
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(message);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, message, true, true);
                            }
                            // One failed deletion makes the whole call return false, but the
                            // remaining properties and cut lists are still processed.
                            returnVal = false;
                        }
                    }
                }
            }
            return returnVal;
        }

        /// <summary>
        /// Removes a property, or every property matching a Like pattern, from the file itself when
        /// config is null or empty, or from the named configuration otherwise. Unlike the cut-list
        /// version, the result starts as true even when no property matched, so an empty match
        /// counts as success.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool DeleteCustomProperties(SwDMDocument22 doc, string config, string propertyName,
            bool checkExclusions, bool useWildCardsOnProperties, bool useWildCardsOnConfigs, ref bool modified)
        {
            var returnVal = false;
            // Without a document or documentSection, false is returned and modified is left
            // untouched.
            if (doc == null || documentSection == null)
            {
                return returnVal;
            }
            var localProperties = new StringCollection();
            if (useWildCardsOnProperties == false)
            {
                localProperties.Add(propertyName);
            }
            else
            {
                string[] propertyNames = null;
                string[] propertyValues = null;
                // Wildcard patterns are expanded against the names read for this config. If
                // reading fails, the list stays empty and the method returns true without deleting
                // anything.
                if (GetAllPropertyNamesAndValues(doc, config, out propertyNames, out propertyValues))
                {
                    foreach (var name in from item in propertyNames
                                         where LikeOperator.LikeString(item, propertyName, CompareMethod.Text)
                                         select item)
                    {
                        localProperties.Add(name);
                    }
                }
            }
            returnVal = true;
            foreach (var currentPropertyName in localProperties)
            {
                var useProperty = true;
                var items = new List<int>();
                // Exclusion is decided only for properties found as keys in documentSection; all
                // others go straight to deletion.
                if (checkExclusions &&
                    FindKeyIndices(documentSection, currentPropertyName, useWildCardsOnProperties, ref items) > 0)
                {
                    // For a named configuration, when the control is not in AllConfigs mode, the
                    // property is skipped only if that configuration is listed at the found
                    // positions. With an empty config or in AllConfigs mode, being listed as a key
                    // is enough to skip it. The test compares with the empty string only, so a
                    // null config takes the first branch.
                    if (config != "" && propertyType != PropertyType_e.AllConfigs)
                    {
                        if (ContainsValueAtIndices(documentSection, config, useWildCardsOnConfigs, ref items))
                        {
                            var message = global::StringResources.StringTable.LookupString(48234) + currentPropertyName +
                                          global::StringResources.StringTable.LookupString(9888);
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(message);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, message, true, true);
                            }
                            useProperty = false;
                        }
                        else
                        {
                            useProperty = true;
                        }
                    }
                    else
                    {
                        var message = global::StringResources.StringTable.LookupString(48234) + currentPropertyName +
                                      global::StringResources.StringTable.LookupString(9888);
                        if (statusListBox != null)
                        {
                            statusListBox.Items.Add(message);
                        }
                        if (UseLogFile)
                        {
                            LogWriter.LogWrite(LogFile, message, true, true);
                        }
                        useProperty = false;
                    }
                }
                if (useProperty)
                {
                    var deleted = false;
                    // File-level properties are deleted from the document directly.
                    if (string.IsNullOrEmpty(config))
                    {
                        deleted = doc.DeleteCustomProperty(currentPropertyName);
                    }
                    else
                    {
                        var docConfigMgr = doc.ConfigurationManager;
                        // The configuration must exist under a case-insensitive name match.
                        // Otherwise deleted stays false and the property is reported as a failure,
                        // which makes the call return false.
                        if (docConfigMgr.GetConfigurationCount() > 0)
                        {
                            object configNames = docConfigMgr.GetConfigurationNames();
                            if (ContainsIgnoreCase((string[])configNames, config))
                            {
                                // The lookup passes config in the caller's spelling, which may
                                // differ in case from the stored name that passed the check above.
                                var propertyHolder = (SwDMConfiguration14)docConfigMgr.GetConfigurationByName(config);
                                if (propertyHolder != null)
                                {
                                    deleted = propertyHolder.DeleteCustomProperty(currentPropertyName);
                                }
                            }
                        }
                    }
                    if (deleted)
                    {
                        var message = global::StringResources.StringTable.LookupString(48270) + currentPropertyName +
                                      global::StringResources.StringTable.LookupString(48136);
                        if (statusListBox != null)
                        {
                            statusListBox.Items.Add(message);
                        }
                        if (UseLogFile)
                        {
                            LogWriter.LogWrite(LogFile, message, true, true);
                        }
                        modified = true;
                    }
                    else
                    {
                        var message = global::StringResources.StringTable.LookupString(48270) + currentPropertyName +
                                      global::StringResources.StringTable.LookupString(48304);
                        if (statusListBox != null)
                        {
                            statusListBox.Items.Add(message);
                        }
                        if (UseLogFile)
                        {
                            LogWriter.LogWrite(LogFile, message, true, true);
                        }
                        // A failure clears the result for good but does not stop the loop.
                        returnVal = false;
                    }
                }
            }
            return returnVal;
        }

        /// <summary>
        /// Walks the key/value entries of sixthSection and applies each one. The branch is chosen
        /// by the propertyType field, not by currentPropertyType. In CutList mode, each key is a
        /// property name and each value a cut-list name, both handed to UpdateCutListProperties;
        /// otherwise matching entries go to ApplyCustomProperty. modified is reset to false here
        /// and then raised by the callees.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool ApplyPropertySection(PropertyType_e currentPropertyType, bool overwriteExisting,
            SwDMDocument22 doc, string cutListName, bool checkExclusions, bool useWildCardsOnProperties,
            bool useWildCardsOnCutLists, out bool modified)
        {
            var returnVal = false;
            modified = false;
            // Without a document or sixthSection, false is returned and modified stays false.
            if (doc == null || sixthSection == null)
            {
                return returnVal;
            }
            // keys and values are read as parallel arrays and indexed together by position.
            var keys = sixthSection.GetKeys();
            var values = sixthSection.GetValues();
            returnVal = true;
            if (propertyType == PropertyType_e.CutList)
            {
                for (var i = 0; i < keys.GetLength(0); i++)
                {
                    // Entries missing either a property name or a cut-list name are skipped
                    // without affecting the result.
                    if (string.IsNullOrEmpty(keys[i]) || string.IsNullOrEmpty(values[i]))
                    {
                        continue;
                    }
                    var success = UpdateCutListProperties(overwriteExisting, doc, keys[i], values[i],
                        checkExclusions, useWildCardsOnProperties, useWildCardsOnCutLists, ref modified);
                    // The non-short-circuit & keeps calling UpdateCutListProperties for every
                    // entry even after one has failed, while any failure still makes the result
                    // false.
                    returnVal = returnVal & success;
                }
            }
            else
            {
                for (var i = 0; i < keys.GetLength(0); i++)
                {
                    if (string.IsNullOrEmpty(keys[i]))
                    {
                        continue;
                    }
                    // An empty value is tolerated only for other property types; for Custom,
                    // Config and CutList the entry is skipped.
                    if ((currentPropertyType == PropertyType_e.Custom ||
                         currentPropertyType == PropertyType_e.Config ||
                         currentPropertyType == PropertyType_e.CutList) &&
                        string.IsNullOrEmpty(values[i]))
                    {
                        continue;
                    }
                    // In AllConfigs mode every remaining entry applies, regardless of its value.
                    var matches = propertyType == PropertyType_e.AllConfigs;
                    if (!matches)
                    {
                        // An empty cutListName is replaced by the value of the first entry that
                        // reaches this point. Since the parameter itself is reassigned, later
                        // entries are compared with that value. Example: with no name given and
                        // entries (A, "X") then (B, "Y"), A matches "X", while B compares "X" with
                        // "Y" and is not applied.
                        if (string.IsNullOrEmpty(cutListName))
                        {
                            cutListName = values[i];
                        }
                        if (useWildCardsOnCutLists == false)
                        {
                            matches = cutListName.ToLower() == values[i].ToLower();
                        }
                        else
                        {
                            // Here the section value is the Like pattern and cutListName is the
                            // text tested against it, the reverse of the other methods.
                            matches = LikeOperator.LikeString(cutListName, values[i], CompareMethod.Text);
                        }
                    }
                    if (matches)
                    {
                        // The cutListName passed on is the possibly substituted one from above.
                        var success = ApplyCustomProperty(currentPropertyType, overwriteExisting, doc, cutListName,
                            keys[i], checkExclusions, useWildCardsOnProperties, useWildCardsOnCutLists, ref modified);
                        returnVal = returnVal & success;
                    }
                }
            }
            return returnVal;
        }

        /// <summary>
        /// Copies file-level custom properties, with their value and type, into the matching
        /// cut-list items. Property and cut-list names are resolved with an empty configuration
        /// argument, and exclusions come from sixthSection. An existing cut-list property is
        /// replaced only when overwriteExisting is set.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool UpdateCutListProperties(bool overwriteExisting, SwDMDocument22 doc, string propertyName,
            string cutListName, bool checkExclusions, bool useWildCardsOnProperties, bool useWildCardsOnCutLists,
            ref bool modified)
        {
            var returnVal = false;
            if (doc == null || sixthSection == null)
            {
                return returnVal;
            }
            var propertyNames = new StringCollection();
            if (useWildCardsOnProperties == false)
            {
                propertyNames.Add(propertyName);
            }
            else
            {
                string[] customProperties = null;
                string[] customValues = null;
                // Wildcard patterns are expanded against the file-level properties, since the
                // configuration argument is empty.
                if (GetAllPropertyNamesAndValues(doc, "", out customProperties, out customValues))
                {
                    foreach (var name in from item in customProperties
                                         where LikeOperator.LikeString(item, propertyName, CompareMethod.Text)
                                         select item)
                    {
                        propertyNames.Add(name);
                    }
                }
            }
            string[] cutLists = null;
            // Failing to read the cut-list names returns false before any copy is made.
            if (!GetCutListItemNames(doc, "", cutListName, out cutLists))
            {
                return returnVal;
            }
            var customCutLists = new StringCollection();
            if (useWildCardsOnCutLists == false)
            {
                if (ContainsIgnoreCase(cutLists, cutListName))
                {
                    customCutLists.Add(cutListName);
                }
            }
            else
            {
                foreach (var name in from item in cutLists
                                     where LikeOperator.LikeString(item, cutListName, CompareMethod.Text)
                                     select item)
                {
                    customCutLists.Add(name);
                }
            }
            // From here an empty match set leaves the result true.
            returnVal = true;
            foreach (var currentCutList in customCutLists)
            {
                foreach (var cName in propertyNames)
                {
                    var items = new List<int>();
                    // A pair is skipped when the property is a key in sixthSection and this cut
                    // list is among the values at those positions. The skip is reported but does
                    // not count as a failure.
                    if (checkExclusions &&
                        FindKeyIndices(sixthSection, cName, useWildCardsOnProperties, ref items) > 0 &&
                        ContainsValueAtIndices(sixthSection, currentCutList, useWildCardsOnCutLists, ref items))
                    {
                        var message = global::StringResources.StringTable.LookupString(48342) + currentCutList +
                                      global::StringResources.StringTable.LookupString(48068) + cName +
                                      global::StringResources.StringTable.LookupString(9888);
                        if (statusListBox != null)
                        {
                            statusListBox.Items.Add(message);
                        }
                        if (UseLogFile)
                        {
                            LogWriter.LogWrite(LogFile, message, true, true);
                        }
                        continue;
                    }

                    var added = false;
                    var deleteProperty = false;
                    var propertyExists = false;

                    string[] currentCutListPropNames = null;
                    string[] currentCutListPropValues = null;
                    var cutListItem = FindCutListItem(doc, "", currentCutList,
                        out currentCutListPropNames, out currentCutListPropValues);
                    // When the cut-list item cannot be found, the pair is dropped without a
                    // message and the result is not changed.
                    if (cutListItem != null)
                    {
                        var fileCustPropNames = (string[])doc.GetCustomPropertyNames();
                        // Only properties that exist on the file are copied; otherwise added stays
                        // false and the pair is reported as a failure.
                        if (ContainsIgnoreCase(fileCustPropNames, cName))
                        {
                            var processItem = true;
                            // When overwriting, an existing property on the cut-list item is
                            // deleted first. Without overwrite nothing is written, and the failure
                            // message notes that the property already exists.
                            if (ContainsIgnoreCase(currentCutListPropNames, cName))
                            {
                                if (overwriteExisting)
                                {
                                    // The deletion result is overwritten by the add below, so only
                                    // the add decides whether the pair succeeded.
                                    added = ((SwDMCutListItem2)cutListItem).DeleteCustomProperty(cName);
                                    deleteProperty = true;
                                    processItem = true;
                                }
                                else
                                {
                                    propertyExists = true;
                                    processItem = false;
                                }
                            }

                            if (processItem)
                            {
                                var propType = SwDmCustomInfoType.swDmCustomInfoText;
                                // The file's value and type are read together, so the cut-list
                                // copy keeps the same type; propType's initial value is replaced
                                // by the out argument.
                                var localValue = doc.GetCustomProperty2(cName, out propType);

                                added = ((SwDMCutListItem2)cutListItem).AddCustomProperty(cName, propType, localValue);
                            }
                        }
                        // deleteProperty inserts a note into the success message that the old
                        // value was replaced.
                        if (added)
                        {
                            var deleted = "";
                            if (deleteProperty)
                            {
                                deleted = global::StringResources.StringTable.LookupString(48400);
                            }
                            var message = global::StringResources.StringTable.LookupString(48436) + currentCutList +
                                          global::StringResources.StringTable.LookupString(48068) + cName +
                                          global::StringResources.StringTable.LookupString(48488) + deleted +
                                          global::StringResources.StringTable.LookupString(48540);
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(message);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, message, true, true);
                            }
                            modified = true;
                        }
                        else
                        {
                            var exists = "";
                            if (propertyExists)
                            {
                                exists = global::StringResources.StringTable.LookupString(48550);
                            }
                            var message = global::StringResources.StringTable.LookupString(48436) + currentCutList +
                                          global::StringResources.StringTable.LookupString(48068) + cName +
                                          global::StringResources.StringTable.LookupString(48488) + exists +
                                          global::StringResources.StringTable.LookupString(48594);
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(message);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, message, true, true);
                            }
                            // Any pair that was not added makes the call return false, including
                            // one left alone because it already existed.
                            returnVal = false;
                        }
                    }
                }
            }
            return returnVal;
        }
    }
}
