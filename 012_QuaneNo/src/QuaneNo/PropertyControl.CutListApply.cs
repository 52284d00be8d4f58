/*
 * Applies settings-file entries to a SolidWorks Document Manager document: it adds or sets
 * cut-list item properties, renames document, configuration and cut-list properties, and updates
 * properties listed in a settings section. ApplyIniValues and ApplyDocumentProperties walk the
 * key, value, config-name and config-value arrays of fourthSection or fifthSection in step.
 * Depending on propertyType, each row goes either to a cut-list routine or to a
 * document/configuration routine. Cut-list work looks up the target configuration (the active one
 * when no name is given) and picks cut-list items by exact case-insensitive name or by a Like
 * pattern. Every outcome is reported to statusListBox and, when UseLogFile is set, to LogFile.
 * Renames copy the value and type to the new name and delete the old property only after the add
 * succeeds, and the routines taking propertyProcessed by ref only ever set it to true.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using SolidWorks.Interop.swdocumentmgr;
using SolidWorks.Interop.swconst;
using System.Windows.Forms;

namespace QuaneNo
{
    /// <summary>
    /// PropertyControl WinForms User Control is used to control whether custom properties are
    /// added or removed from a file, configurations, or cutlist items and how they are applied.
    /// </summary>
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Add or set a configuration specific property on cutlist items
        /// </summary>
        /// <param name="swDoc">SolidWorks Document object</param>
        /// <param name="iniSection">cINISection object containing the information</param>
        /// <param name="fileName">Name used when resolving the property value</param>
        /// <param name="configName">Name of configuration</param>
        /// <param name="propertyName">Name of property to process</param>
        /// <param name="propertyValue">The value of the property to set</param>
        /// <param name="cutListItemName">Name of the cutlist item</param>
        /// <param name="setExisting">Whether existing properties are set instead of added</param>
        /// <param name="specificProperties">Whether properties specified in the file are checked</param>
        /// <param name="allProperties">Whether all properties matching the name should be processed</param>
        /// <param name="allCutListItems">Whether all cutlist items matching the name should be processed</param>
        /// <param name="resolveTokens">Whether the property value is resolved for each cutlist item</param>
        /// <param name="propertyProcessed">Whether the process was completed</param>
        /// <returns>True if the property was added, otherwise false.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool ApplyCutListProperties(SwDMDocument22 swDoc, cINISection iniSection, 
            string fileName, string configName, string propertyName, string propertyValue, string cutListItemName,
            bool setExisting, bool specificProperties, bool allProperties, bool allCutListItems, bool resolveTokens, 
            ref bool propertyProcessed)
        {
            // Returns false without touching propertyProcessed when either input is null.
            // Otherwise the method takes one of two paths. With setExisting false it adds a text
            // property to each selected cut-list item, resolving tokens per item if asked. With
            // setExisting true it overwrites existing properties, optionally every property whose
            // name matches propertyName as a Like pattern. propertyProcessed is only ever set to
            // true here, so callers must clear it first.
            bool success = false;

            if (swDoc == null ||
                iniSection == null)
            {
                return success;
            }

            // Add path: every selected item receives a new property named propertyName. The result
            // becomes true as soon as one add succeeds and stays true even if later items fail.
            if (!setExisting)
            {
                string[] cutListNames = null;
                // A false return means the cut-list names couldn't be gathered for this
                // configuration, so nothing is added and the method returns false.
                if (!GetCutListItemNames(swDoc, configName, cutListItemName, out cutListNames))
                {
                    return success;
                }
                // Holds the exact item names to act on, so the later loop works only on names
                // taken from the document's list or on cutListItemName once it is found there.
                System.Collections.Specialized.StringCollection cutListNamesToProcess = new System.Collections.Specialized.StringCollection();
                // if all cutlist items specified, process the same properties in all cutlist items
                // matching the name, otherwise only process the single cutlist item named
                if (!allCutListItems)
                {
                    // Single-item mode keeps cutListItemName itself only when ContainsIgnoreCase
                    // finds it among the document's cut-list names; otherwise the list stays empty
                    // and the method returns false.
                    if (ContainsIgnoreCase(cutListNames, cutListItemName))
                    {
                        cutListNamesToProcess.Add(cutListItemName);
                    }
                }
                else
                {
                    for (int i=0; i < cutListNames.Length; i++)
                    {
                        string name = cutListNames[i];
                        // With CompareMethod.Text the Like match ignores case and treats
                        // cutListItemName as a pattern, so for example "Plate*" selects both
                        // "Plate1" and "plate 2", while "Tube" selects only that name in any case.
                        if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, cutListItemName, Microsoft.VisualBasic.CompareMethod.Text))
                        {
                            cutListNamesToProcess.Add(name);
                        }
                    }
                }
                // Each selected item is handled on its own; an item that is skipped or fails here
                // does not stop the rest.
                foreach (string cutListName in cutListNamesToProcess)
                {
                    // if specific cutlist item true, then report and log
                    // this object should ignore properties specified
                    if (specificProperties &&
                        HasMatchingEntry(iniSection, cutListName, allCutListItems, false))
                    {
                        // The item is skipped and only reported; success and propertyProcessed are
                        // left as they were.
                        string msg = "Specified in file but specific property processing is not enabled:(" + cutListName + ")";
                        if (statusListBox != null)
                        {
                            statusListBox.Items.Add(msg);
                        }
                        if (UseLogFile)
                        {
                            LogWriter.LogWrite(LogFile, msg, true, true);
                        }
                    } else {
                        // default to the property value as given
                        string cutListPropValue = propertyValue;
                        // Resolution runs inside the loop with the current cut-list item name as
                        // the last argument, so each item gets its own call. propertyValue itself
                        // is never changed, so the next item starts again from the original text.
                        if (resolveTokens)
                        {
                            cutListPropValue = ResolvePropertyTokens(fileName, "", propertyValue, -1, cutListName);
                        }

                        bool success2 = false;
                        // The configuration is looked up again for every item; an empty or null
                        // configName means the document's active configuration.
                        SwDMConfigurationMgr swCfgMgr = swDoc.ConfigurationManager;
                        string currentConfigName;
                        if (String.IsNullOrEmpty(configName))
                        {
                            currentConfigName = swCfgMgr.GetActiveConfigurationName();
                        } else
                        {
                            currentConfigName = configName;
                        }
                        SwDMConfigurationError cfgError = SwDMConfigurationError.SwDMConfigurationError_None;
                        // GetConfigurationByName2 reports a bad name through cfgError. Any error
                        // value other than None leaves success2 false, so the item is reported as
                        // failed.
                        SwDMConfiguration16 aConfig = (SwDMConfiguration16)((SwDMConfigurationMgr2)swCfgMgr).GetConfigurationByName2(currentConfigName, out cfgError);
                        if (cfgError == SwDMConfigurationError.SwDMConfigurationError_None)
                        {
                            // The cut-list item is matched by lower-cased name, and only the first
                            // match gets the property because the loop breaks after one attempt.
                            object[] itemList = (object[])aConfig.GetCutListItems();
                            if (itemList != null)
                            {
                                for (int j = 0; j < itemList.GetLength(0); j++)
                                {
                                    if (((SwDMCutListItem)itemList[j]).Name.ToLower().Equals(cutListName.ToLower()))
                                    {
                                        // The property is always added with the text type; the
                                        // boolean returned by AddCustomProperty decides whether
                                        // this item counts as added.
                                        success2 = ((SwDMCutListItem2)itemList[j]).AddCustomProperty(propertyName, SwDmCustomInfoType.swDmCustomInfoText, cutListPropValue);
                                        break;
                                    }
                                }
                            }
                        }
                        if (success2)
                        {
                            string msg = "CutList Item:(" + cutListName + "), adding property:(" + propertyName + ") in current configuration";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(msg);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, msg, true, true);
                            }
                            // Marks the whole call successful once any item gains the property.
                            success = true;
                            propertyProcessed = true;
                        } else
                        {
                            // A failed add is logged but doesn't clear success, so successes from
                            // earlier items still stand.
                            string msg = "CutList Item:(" + cutListName + "), adding property:(" + propertyName + ") failed";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(msg);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, msg, true, true);
                            }
                        }
                    }
                }
                // Returning here keeps the set path below from also running.
                return success;
            }
            // set the properties that already exist on the cutlist items
            string[] itemNames = null;
            // Set path: the same name selection as above, then each selected item's properties are
            // overwritten with propertyValue as given.
            if (!GetCutListItemNames(swDoc, configName, cutListItemName, out itemNames))
            {
                return success;
            }
            System.Collections.Specialized.StringCollection itemNamesToProcess = new System.Collections.Specialized.StringCollection();
            // if we are processing all cutlist items, then we are going to 
            // iterate over the cutlist items matching the name...
            // otherwise, just process only the single cutlist item
            if (!allCutListItems)
            {
                // As in the add path, an item name missing from the document gives an empty list
                // and a false result.
                if (ContainsIgnoreCase(itemNames, cutListItemName))
                {
                    itemNamesToProcess.Add(cutListItemName);
                }
            }
            else
            {
                for (int i=0; i < itemNames.Length; i++)
                {
                    string f = itemNames[i];
                    if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(f, cutListItemName, Microsoft.VisualBasic.CompareMethod.Text))
                    {
                        itemNamesToProcess.Add(f);
                    }
                }
            }
            foreach (string n in itemNamesToProcess)
            {
                // propsToProcess holds the actual property names to set on item n.
                System.Collections.Specialized.StringCollection propsToProcess = new System.Collections.Specialized.StringCollection();
                // if we are processing all the properties matching the name, iterate through them
                // otherwise, just set the single property
                if (!allProperties)
                {
                    // Without allProperties only propertyName itself is used; it isn't checked
                    // against the item's keys here, so the outcome rests on SetCustomProperty.
                    propsToProcess.Add(propertyName);
                }
                else
                {
                    string[] piKeys = null;
                    string[] piValues = null;
                    // FindCutListItem supplies the item's property names through piKeys, and the
                    // && short-circuit means piKeys is only read when the item was found. Each key
                    // is kept if it matches propertyName as a case-insensitive Like pattern, for
                    // example "Mat*" keeping "Material" and "MATERIAL2".
                    if (FindCutListItem(swDoc, configName, n,
                        out piKeys, out piValues) != null && piKeys.GetLength(0) > 0)
                    {
                        foreach (string k in piKeys)
                        {
                            if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(k, propertyName, Microsoft.VisualBasic.CompareMethod.Text))
                            {
                                propsToProcess.Add(k);
                            }
                        }
                    }
                }
                // Each item starts out successful and any property set that fails below clears it
                // again. An item with no matching properties leaves success true.
                success = true;
                foreach (string key in propsToProcess)
                {

                    bool success2 = true;
                    // if specific props true, then report and log
                    // this object should ignore properties specified
                    List<int> keyIndices = new List<int>();
                    // When specificProperties is set and FindKeyIndices returns a positive count
                    // for key, ContainsValueAtIndices checks the item name n against the entries
                    // at keyIndices; a hit marks this property as skipped.
                    if (specificProperties &&
                        FindKeyIndices(iniSection, key, allProperties, ref keyIndices) > 0)
                    {
                        if (ContainsValueAtIndices(iniSection, n, allCutListItems, ref keyIndices))
                        {
                            string msg = "Specified in file but specific configuration property processing is not enabled, Configuration:(" + n + "), Property:(" + key + ")";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(msg);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, msg, true, true);
                            }
                            // A skipped property is not attempted and leaves success untouched.
                            success2 = false;
                        }
                        else
                        {
                            success2 = true;
                        }
                    }
                    if (success2)
                    {
                        // Uses the same configuration and item lookup as the add path, but writes
                        // to key on the first item whose lower-cased name equals n.
                        bool success3 = false;
                        SwDMConfigurationMgr swCfgMgr = swDoc.ConfigurationManager;
                        string currentConfigName;
                        if (String.IsNullOrEmpty(configName))
                        {
                            currentConfigName = swCfgMgr.GetActiveConfigurationName();
                        } else
                        {
                            currentConfigName = configName;
                        }
                        SwDMConfigurationError cfgError = SwDMConfigurationError.SwDMConfigurationError_None;
                        SwDMConfiguration16 aConfig = (SwDMConfiguration16)((SwDMConfigurationMgr2)swCfgMgr).GetConfigurationByName2(currentConfigName, out cfgError);
                        if (cfgError == SwDMConfigurationError.SwDMConfigurationError_None)
                        {
                            object[] itemList = (object[])aConfig.GetCutListItems();
                            if (itemList != null)
                            {
                                for (int i = 0; i < itemList.GetLength(0); i++)
                                {
                                    if (((SwDMCutListItem)itemList[i]).Name.ToLower().Equals(n.ToLower()))
                                    {
                                        // The value goes through SetCustomProperty, whose boolean
                                        // return decides success3; no property type is passed on
                                        // this path.
                                        success3 = ((SwDMCutListItem2)itemList[i]).SetCustomProperty(key, propertyValue);
                                        break;
                                    }
                                }
                            }
                        }
                        if (success3)
                        {
                            string msg = "Configuration:(" + n + "), Property:(" + key + ") in current configuration";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(msg);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, msg, true, true);
                            }
                            // Only a successful set raises propertyProcessed; success is left as
                            // it stands.
                            propertyProcessed = true;
                        } else
                        {
                            string msg = "Configuration:(" + n + "), Property:(" + key + ") failed in current configuration";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(msg);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, msg, true, true);
                            }
                            // A single failed set makes the current item's run report false.
                            success = false;
                        }
                    }
                }
            }
            // Returns false if no item was selected; otherwise it returns the state left after the
            // last item was handled.
            return success;
        }

        /// <summary>
        /// Used to process custom properties and or configuration and cutlist specific properties
        /// that are defined within the properties tab of a part or assembly file.  These are the
        /// "CUSTOM" properties.
        /// </summary>
        /// <param name="swDoc">SolidWorks Document object</param>
        /// <param name="configName">Name of configuration</param>
        /// <param name="cutListItemName">Cutlist item name being processed explicitly</param>
        /// <param name="specificConfiguration">Configuration name being processed explicitly</param>
        /// <param name="specificCutListItem">Cutlist item being processed explicitly</param>
        /// <param name="allConfigurations">Process all configurations specified</param>
        /// <param name="allCutListItems">Process all cutlist items specified</param>
        /// <param name="propertyProcessed">Whether the process was completed</param>
        /// <returns>True if document is processed otherwise false.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool ProcessDocumentProperties(SwDMDocument22 swDoc, string configName, string cutListItemName,
            bool specificConfiguration, bool specificCutListItem, bool allConfigurations,
            bool allCutListItems, out bool propertyProcessed)
        {
            // All work is handed to ApplyIniSection with thirdSection. A literal true and the
            // fields secondOptionEnabled and copyDocumentProperties fill its remaining options,
            // and propertyProcessed is assigned by that call.
            return ApplyIniSection(swDoc, thirdSection,
                configName, cutListItemName, true, specificConfiguration, specificCutListItem,
                secondOptionEnabled,
                copyDocumentProperties,
                out propertyProcessed);
        }

        /// <summary>
        /// Renames the properties listed in the settings file in the document, a configuration
        /// or the cutlist items.
        /// </summary>
        /// <param name="swDoc">SolidWorks Document object</param>
        /// <param name="configName">Name of configuration</param>
        /// <param name="specificConfiguration">Whether configuration is specified in the properties list in the file</param>
        /// <param name="allConfigurations">Whether all configurations matching the name should be processed</param>
        /// <param name="propertyProcessed">Whether the process was completed</param>
        /// <returns>True if the properties were renamed, otherwise false.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool ApplyIniValues(SwDMDocument22 swDoc,
            string configName,
            bool specificConfiguration, bool allConfigurations, out bool propertyProcessed)
        {
            // Reads rename rows from fourthSection: each row's key is the current property name,
            // and the new name comes from its value or config value. Returns false when swDoc or
            // fourthSection is null, when a selected row has an empty new name, or when a rename
            // call fails. propertyProcessed is cleared first and raised by the rename calls.
            bool success = false;
            propertyProcessed = false;
            if (swDoc == null ||
                fourthSection == null)
            {
                return success;
            }
            success = true;

            // Outside cut-list mode, with specificConfiguration set and configName matched in
            // fourthSection, nothing is renamed: the skip is reported and the call still returns
            // true.
            if (propertyType != PropertyType_e.CutList &&
                specificConfiguration &&
                HasMatchingEntry(fourthSection, configName, allConfigurations, false))
            {
                string msg = "Specified in file but specific property processing is not enabled:(" + configName + ")";
                if (statusListBox != null)
                {
                    statusListBox.Items.Add(msg);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, msg, true, true);
                }
                return success;
            }

            // The four arrays are read by the same index i, so each must have at least as many
            // entries as keys.
            string[] keys = fourthSection.GetKeys();
            string[] values = fourthSection.GetValues();
            string[] cfgNames = fourthSection.GetConfigNames();
            string[] cfgValues = fourthSection.GetConfigValues();

            // In cut-list mode a row needs a key, a config name and a config value. The config
            // name is used as the cut-list item name and the config value as the new property
            // name. For example, row ("Len", cfg "Bar*", cfgValue "Length") renames Len to Length
            // on every item matching Bar* when allConfigurations is set. Rows missing any part are
            // ignored without affecting success.
            if (propertyType == PropertyType_e.CutList)
            {
                for (int i=0; i < keys.GetLength(0); i++) {
                    if (!String.IsNullOrEmpty(keys[i]) &&
                        !String.IsNullOrEmpty(cfgNames[i]) &&
                        !String.IsNullOrEmpty(cfgValues[i]))                    {
                        bool temp = RenameCustomProperty(swDoc, configName,
                            keys[i], cfgValues[i], cfgNames[i],
                            specificConfiguration, allConfigurations, ref propertyProcessed);
                        // success is combined with &&, so one failed row makes the result false
                        // while later rows still run.
                        success = success && temp;
                    }
                }
            }
            else
            {
                // Otherwise each row picks its new name in this order. The plain value is used
                // when configName is empty or propertyType is AllConfigs. The config value is used
                // when the row's config name equals configName ignoring case, or, with
                // allConfigurations, when configName matches the row's config name as a Like
                // pattern. For configName "Default" and row config name "Def*", only that last
                // case applies.
                string value = "";
                for (int i=0; i < keys.GetLength(0); i++) {
                    bool foundOne = false;
                    if (configName == "" ||
                        propertyType == PropertyControl.PropertyType_e.AllConfigs)
                    {
                        foundOne = true;
                        value = values[i];
                    }
                    else if (!allConfigurations &&
                        configName.ToLower() == cfgNames[i].ToLower())
                    {
                        foundOne = true;
                        value = cfgValues[i];
                    }
                    else if (allConfigurations &&
                        Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(configName, cfgNames[i], Microsoft.VisualBasic.CompareMethod.Text))
                    { 
                        foundOne = true;
                        value = cfgValues[i];
                    }
                    // A selected row with an empty new name isn't renamed and makes the overall
                    // result false; rows that aren't selected change nothing.
                    if (foundOne) {
                        string keyValue = value;
                        if (!String.IsNullOrEmpty(keyValue)) {
                            // configName is passed through unchanged, so an empty name renames a
                            // document-level property and any other name renames within that
                            // configuration.
                            bool temp = RenameDocumentProperty(swDoc, configName, keys[i], keyValue, ref propertyProcessed);
                            success = success && temp;
                        }
                        else
                        {
                            success = false;
                        }
                    }
                }
            }
            return success;
        }

        /// <summary>
        /// Renames a property on the cutlist items of a configuration
        /// </summary>
        /// <param name="swDoc">SolidWorks Document object</param>
        /// <param name="configName">Name of configuration</param>
        /// <param name="propertyName">Name of property to rename</param>
        /// <param name="newPropertyName">The new name of the property</param>
        /// <param name="cutListItemName">Name of the cutlist item</param>
        /// <param name="specificCutListItem">Whether Cutlist Item is specified in the properties list in the file</param>
        /// <param name="allCutListItems">Whether all cutlist items matching the name should be processed</param>
        /// <param name="propertyProcessed">Whether the process was completed</param>
        /// <returns>True if the property has been renamed, otherwise false.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool RenameCustomProperty(SwDMDocument22 swDoc,
            string configName, string propertyName, string newPropertyName, string cutListItemName,
            bool specificCutListItem, bool allCutListItems, ref bool propertyProcessed)
        {
            // Returns false when inputs are null or GetCutListItemNames fails. After that it
            // starts as true, so an empty selection also returns true, and only a failed copy to
            // the new name makes it false.
            bool success = false;

            if (swDoc == null ||
                fourthSection == null)
            {
                return success;
            }

            string[] cutListNames = null;
            if (!GetCutListItemNames(swDoc, configName, cutListItemName, out cutListNames))
            {
                return success;
            }
            System.Collections.Specialized.StringCollection cutListNamesToProcess = new System.Collections.Specialized.StringCollection();
            // if all cutlist items specified, process every cutlist item matching the name
            // otherwise only process the single cutlist item named
            if (!allCutListItems)
            {
                if (ContainsIgnoreCase(cutListNames, cutListItemName))
                {
                    cutListNamesToProcess.Add(cutListItemName);
                }
            }
            else
            {
                for (int i = 0; i < cutListNames.Length; i++)
                {
                    string name = cutListNames[i];
                    if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, cutListItemName, Microsoft.VisualBasic.CompareMethod.Text))
                    {
                        cutListNamesToProcess.Add(name);
                    }
                }
            }
            success = true;
            foreach (string itemName in cutListNamesToProcess)
            {
                // When specificCutListItem is set, items matched in fourthSection are left alone
                // and only logged.
                if (specificCutListItem && HasMatchingEntry(fourthSection, itemName, allCutListItems, false))
                {
                    string msg = "Specified in file but specific property processing is not enabled:(" + itemName + ")";
                    if (statusListBox != null)
                    {
                        statusListBox.Items.Add(msg);
                    }
                    if (UseLogFile)
                    {
                        LogWriter.LogWrite(LogFile, msg, true, true);
                    }
                }
                else
                {
                    string[] itemKeys = null;
                    string[] itemValues = null;
                    // FindCutListItem returns the item object plus its property names; a null item
                    // is passed over without a message.
                    SwDMCutListItem cutListItem = FindCutListItem(swDoc, configName, itemName, out itemKeys, out itemValues);
                    if (cutListItem != null)
                    {
                        // An item with no properties counts as done, since there is nothing to
                        // rename.
                        if (itemKeys.GetLength(0) == 0)
                        {
                            success = true;
                            string msg = "CutList Item:(" + itemName + "), Property:(" + propertyName + ") no properties found in current configuration";
                            if (statusListBox != null)
                            {
                                statusListBox.Items.Add(msg);
                            }
                            if (UseLogFile)
                            {
                                LogWriter.LogWrite(LogFile, msg, true, true);
                            }
                        }
                        else
                        {
                            // The old name must be present. An existing property under the new
                            // name blocks the rename, so no value is overwritten.
                            bool oldNameFound = ContainsIgnoreCase(itemKeys, propertyName);
                            bool newNameFound = ContainsIgnoreCase(itemKeys, newPropertyName);
                            if (!oldNameFound)
                            {
                                string msg = "CutList Item:(" + itemName + "), Property:(" + propertyName + ") not found in current configuration";
                                if (statusListBox != null)
                                {
                                    statusListBox.Items.Add(msg);
                                }
                                if (UseLogFile)
                                {
                                    LogWriter.LogWrite(LogFile, msg, true, true);
                                }
                            }
                            else if (newNameFound)
                            {
                                string msg = "CutList Item:(" + itemName + "), Property:(" + propertyName + ") not renamed, #(" + newPropertyName + ") already exists in current configuration";
                                if (statusListBox != null)
                                {
                                    statusListBox.Items.Add(msg);
                                }
                                if (UseLogFile)
                                {
                                    LogWriter.LogWrite(LogFile, msg, true, true);
                                }
                            }
                            else
                            {
                                // copy the property to the new name, then delete the old one
                                SwDmCustomInfoType propType = SwDmCustomInfoType.swDmCustomInfoUnknown;
                                string resolvedValue = "";
                                // GetCustomPropertyValue2 gives the stored value and its type. The
                                // resolved text is discarded, so the new property keeps the raw
                                // value and the original type.
                                string propValue = ((SwDMCutListItem2)cutListItem).GetCustomPropertyValue2(propertyName, out propType, out resolvedValue);
                                bool added = ((SwDMCutListItem2)cutListItem).AddCustomProperty(newPropertyName, propType, propValue);
                                if (added)
                                {
                                    ((SwDMCutListItem2)cutListItem).DeleteCustomProperty(propertyName);
                                    string msg = "CutList Item:(" + itemName + "), Property:(" + propertyName + ") renamed to (" + newPropertyName + ")";
                                    if (statusListBox != null)
                                    {
                                        statusListBox.Items.Add(msg);
                                    }
                                    if (UseLogFile)
                                    {
                                        LogWriter.LogWrite(LogFile, msg, true, true);
                                    }
                                    propertyProcessed = true;
                                }
                                else
                                {
                                    // A failed add leaves the original property in place and makes
                                    // the method return false.
                                    string msg = "CutList Item:(" + itemName + "), Property:(" + newPropertyName + ") couldn't be renamed";
                                    if (statusListBox != null)
                                    {
                                        statusListBox.Items.Add(msg);
                                    }
                                    if (UseLogFile)
                                    {
                                        LogWriter.LogWrite(LogFile, msg, true, true);
                                    }
                                    success = false;
                                }
                            }
                        }
                    }
                }
            }
            return success;
        }

        /// <summary>
        /// Renames a document property, or a property of the named configuration.
        /// </summary>
        /// <param name="_swDoc">SolidWorks Document object</param>
        /// <param name="_configName">Name of configuration, empty for the document properties</param>
        /// <param name="_propertyName">Name of property to rename</param>
        /// <param name="_propertyValue">The new name of the property</param>
        /// <param name="_propertyProcessed">Whether the process was completed</param>
        /// <returns>True if the property has been renamed, otherwise false.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool RenameDocumentProperty(SwDMDocument22 _swDoc, string _configName,
            string _propertyName, string _propertyValue,
            ref bool _propertyProcessed)
        {
            // Renames one property by copying its value and type to _propertyValue and deleting
            // the old name: at document level when _configName is empty, otherwise inside that
            // configuration. Returns true when there are no properties at all. Returns false when
            // fourthSection or the document is null, the names can't be read, the old name is
            // missing, the new name already exists, the configuration isn't found, or the add
            // fails.
            bool success = false;
            if (_swDoc == null ||
                fourthSection == null)
            {
                return success;
            }
            // The existence checks use names gathered with the same _configName that selects the
            // rename target.
            string[] propNames = null;
            string[] propValues = null;
            // retrieve a list of acceptable values 
            if (!GetAllPropertyNamesAndValues(_swDoc, _configName, out propNames, out propValues))
            {
                return success;
            }
            // An empty list is treated as nothing to do and returns true.
            if (propNames.GetLength(0) == 0)
            {
                success = true;
                string msg = "#(" + _propertyName + ") not found, no properties in current configuration";
                if (statusListBox != null)
                {
                    statusListBox.Items.Add(msg);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, msg, true, true);
                }
                return success;
            }
            bool oldNameFound, newNameFound;
            // The old name must exist and the new one must not; either failure returns false right
            // away, before any change and without the messages at the end.
            oldNameFound = ContainsIgnoreCase(propNames, _propertyName);
            newNameFound = ContainsIgnoreCase(propNames, _propertyValue);
            if (!oldNameFound)
            {
                string msg = "#(" + _propertyName + ") not found in current configuration";
                if (statusListBox != null)
                {
                    statusListBox.Items.Add(msg);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, msg, true, true);
                }
                return success;
            } else if (newNameFound)
            {
                string msg = "#(" + _propertyName + ") not renamed, #(" + _propertyValue + ") already exists in current configuration";
                if (statusListBox != null)
                {
                    statusListBox.Items.Add(msg);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, msg, true, true);
                }
                return success;
            }
            // Document-level rename: GetCustomProperty gives value and type, the add re-creates
            // them under the new name, and the old name is deleted only if the add succeeded.
            if (String.IsNullOrEmpty(_configName))
            {
                // we have a name difference
                // item exists, we'll do a set operation, which copies the property, then delete the old
                // one
                string propValue = "";
                SwDmCustomInfoType propType = SwDmCustomInfoType.swDmCustomInfoUnknown;
                propValue = _swDoc.GetCustomProperty(_propertyName,
                    out propType);
                // The add reuses propType from GetCustomProperty, so the renamed property keeps
                // its type.
                if (_swDoc.AddCustomProperty(_propertyValue, propType, propValue))
                {
                    success = true;
                    _swDoc.DeleteCustomProperty(_propertyName);
                    _propertyProcessed = true;
                }
            }
            else
            {
                // A named configuration must appear in GetConfigurationNames before
                // GetConfigurationByName is called; otherwise success stays false and the failure
                // message below is logged.
                SwDMConfigurationMgr cfgMgr = _swDoc.ConfigurationManager;
                if (cfgMgr.GetConfigurationCount() > 0)
                {
                    object configNames = cfgMgr.GetConfigurationNames();
                    if (ContainsIgnoreCase((string[])configNames, _configName))
                    {
                        SwDMConfiguration14 config = (SwDMConfiguration14)cfgMgr.GetConfigurationByName(_configName);
                        if (config != null) {
                            string propValue = "";
                            SwDmCustomInfoType propType = SwDmCustomInfoType.swDmCustomInfoUnknown;
                            propValue = config.GetCustomProperty(_propertyName,
                                out propType);
                            // As at document level, the old property is deleted only when the add
                            // under the new name returned true.
                            if (config.AddCustomProperty(_propertyValue, propType, propValue))
                            {
                                success = true;
                                config.DeleteCustomProperty(_propertyName);
                                _propertyProcessed = true;
                            }
                        }
                    }
                }
            }
            // Every path that reaches here logs once: a rename message on success, or a failure
            // message naming _propertyValue.
            if (success)
            {
                string msg = "#(" + _propertyName + ") rename to (" + _propertyValue + ")";
                if (statusListBox != null)
                {
                    statusListBox.Items.Add(msg);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, msg, true, true);
                }
            } else
            {
                string msg = "#(" + _propertyValue + ") couldn't find property";
                if (statusListBox != null)
                {
                    statusListBox.Items.Add(msg);
                }
                if (UseLogFile)
                {
                    LogWriter.LogWrite(LogFile, msg, true, true);
                }
            }
            return success;
        }

        /// <summary>
        /// Updates the document, configuration or cutlist item properties listed in the settings file.
        /// </summary>
        /// <param name="swDoc">SolidWorks Document object</param>
        /// <param name="configName">Name of configuration</param>
        /// <param name="allConfigurations">Whether all configurations matching the name should be processed</param>
        /// <param name="propertyProcessed">Whether the process was completed</param>
        /// <returns>True if the properties were updated, otherwise false.</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        bool ApplyDocumentProperties(SwDMDocument22 swDoc,
            string configName,
            bool allConfigurations, out bool propertyProcessed)
        {
            // Walks the rows the same way as ApplyIniValues, but over fifthSection, and each
            // selected row updates instead of renaming. In cut-list mode it calls
            // UpdateCutListProperties with the key, config value and config name in that order;
            // otherwise it calls UpdateDocumentProperty with the chosen value. No settings-file
            // entry causes the whole call to be skipped here.
            bool success = false;
            propertyProcessed = false;
            if (swDoc == null ||
                fifthSection == null)
            {
                return success;
            }
            success = true;
            // keys, values, cfgNames and cfgValues are read with one index, so the last three need
            // at least as many entries as keys.
            string[] keys = fifthSection.GetKeys();
            string[] values = fifthSection.GetValues();
            string[] cfgNames = fifthSection.GetConfigNames();
            string[] cfgValues = fifthSection.GetConfigValues();

            if (propertyType == PropertyType_e.CutList)
            {
                // Rows lacking a key, config name or config value are skipped and leave success
                // alone.
                for (int i=0; i < keys.GetLength(0); i++) {
                    if (!String.IsNullOrEmpty(keys[i]) &&
                        !String.IsNullOrEmpty(cfgNames[i]) &&
                        !String.IsNullOrEmpty(cfgValues[i]))                    { 
                        bool temp = UpdateCutListProperties(swDoc, configName,
                            keys[i], cfgValues[i], cfgNames[i],
                            allConfigurations, ref propertyProcessed);
                        // Combined with &&, so one failed update makes the result false while
                        // later rows are still processed.
                        success = success && temp;
                    }
                }
            }
            else
            {
                // value is reset for every row. Rows are selected by the same three cases as
                // ApplyIniValues: configName "Default" with row config name "default" is picked by
                // the case-insensitive equality when allConfigurations is false.
                for (int i=0; i < keys.GetLength(0); i++) {
                    string value = "";
                    bool foundOne = false;
                    if (configName == "" ||
                        propertyType == PropertyType_e.AllConfigs)
                    {
                        foundOne = true;
                        value = values[i];
                    }
                    else if (!allConfigurations &&
                        configName.ToLower() == cfgNames[i].ToLower())
                    {
                        foundOne = true;
                        value = cfgValues[i];
                    }
                    else if (allConfigurations &&
                        Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(configName, cfgNames[i], Microsoft.VisualBasic.CompareMethod.Text))
                    {
                        foundOne = true;
                        value = cfgValues[i];
                    }
                    if (foundOne) {
                        string keyValue = value;
                        // An empty chosen value counts as a failure and nothing is written for
                        // that row.
                        if (!String.IsNullOrEmpty(keyValue))
                        {
                            bool temp = UpdateDocumentProperty(swDoc, configName, keys[i], keyValue, ref propertyProcessed);
                            success = success && temp;
                        }
                        else
                        {
                            success = false;
                        }
                    }
                }
            }
            // True only when no selected row had an empty value and every update call returned
            // true; propertyProcessed holds whatever the update routines set.
            return success;
        }
    }
}
