/*
 * Copies custom properties between a SolidWorks Document Manager document, its configurations and
 * its cut-list items, driven by rows held in the control's cutListSection and sixthSection
 * objects. ApplyToSections reads the parallel key, value and configuration rows of cutListSection
 * and hands each usable row to ApplyToDocument or ApplyCutListProperty, ANDing their results. The
 * copy methods expand wildcard names with Visual Basic Like patterns and skip names listed in a
 * section when section checking is on. They then write each remaining property, deleting an
 * existing target first only when overwrite is set. Every outcome goes to statusListBox when it
 * exists and to the log file when UseLogFile is set, and the ref flag updated is raised whenever
 * any property is written.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.swconst;
using System.Runtime.CompilerServices;
using SolidWorks.Interop.swdocumentmgr;
using DraveTraLibrary;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Copies one property name, or every name matching a Like pattern, between the
        /// configuration configName and the document. For Custom the configuration's value is
        /// written at document level; for any other type the document-level value is written into
        /// the configuration. Returns false when document or sixthSection is null, or when any
        /// chosen property is not written. updated is only ever set to true here, so the caller has
        /// to reset it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool ApplyCustomProperty(PropertyType_e type, bool overwrite, SolidWorks.Interop.swdocumentmgr.SwDMDocument22 document, string configName, string propertyName, bool checkSection, bool propertyWildcard, bool configWildcard, ref bool updated)
        {
            bool success = false;
            if (document == null || sixthSection == null)
            {
                return success;
            }
            // Without a wildcard the name is used as given even if the source lacks it; such a
            // name is later reported as not updated and clears the result.
            StringCollection properties = new StringCollection();
            if (!propertyWildcard)
            {
                properties.Add(propertyName);
            }
            else
            {
                string[] availableValues;
                string[] resolvedValues;
                bool gotProps = false;
                // The name list is requested with configName for Custom and with an empty
                // configuration name for every other type.
                if (type == PropertyType_e.Custom)
                {
                    gotProps = GetAllPropertyNamesAndValues(document, configName, out availableValues, out resolvedValues);
                }
                else
                {
                    gotProps = GetAllPropertyNamesAndValues(document, string.Empty, out availableValues, out resolvedValues);
                }
                if (gotProps)
                {
                    foreach (string name in availableValues)
                    {
                        // LikeString with CompareMethod.Text matches without regard to case, so
                        // the pattern "Desc*" keeps both "Description" and "DESCRIPTION_2". If the
                        // lookup fails the list stays empty, and the method returns true without
                        // changing anything.
                        if (LikeOperator.LikeString(name, propertyName, CompareMethod.Text))
                        {
                            properties.Add(name);
                        }
                    }
                }
            }
            // From here the result starts as true and is cleared by any property that ends up not
            // written.
            success = true;
            foreach (string prop in properties)
            {
                bool doUpdate = true;
                List<int> indexHolder = new List<int>();
                // With checkSection on and the name found among sixthSection's keys, Config and
                // CutList skip the property only when ContainsValueAtIndices finds configName at
                // the matched indices (honouring configWildcard). Every other type skips it
                // outright.
                if (checkSection && this.FindKeyIndices(this.sixthSection, prop, propertyWildcard, ref indexHolder) > 0)
                {
                    if (type == PropertyType_e.Config || type == PropertyType_e.CutList)
                    {
                        if (this.ContainsValueAtIndices(this.sixthSection, configName, configWildcard, ref indexHolder))
                        {
                            string output2 = "Custom Property '" + prop + "' setting is 'None'. Hence skipping ...";
                            if (this.statusListBox != null)
                            {
                                this.statusListBox.Items.Add(output2);
                            }
                            if (this.UseLogFile)
                            {
                                LogWriter.LogWrite(this.LogFile, output2, true, true);
                            }
                            doUpdate = false;
                        }
                        else
                        {
                            doUpdate = true;
                        }
                    }
                    else
                    {
                        string output3 = "Custom Property '" + prop + "' is available in the Variable Table and hence skipping ...";
                        if (this.statusListBox != null)
                        {
                            this.statusListBox.Items.Add(output3);
                        }
                        if (this.UseLogFile)
                        {
                            LogWriter.LogWrite(this.LogFile, output3, true, true);
                        }
                        doUpdate = false;
                    }
                }
                // Skipped properties neither raise updated nor clear success.
                if (!doUpdate)
                {
                    continue;
                }
                // deleted ends up holding the result of the last delete or add call, and it alone
                // decides which message is written below. deleteSuccess records that an overwrite
                // deletion was made, and notSelected that an existing target was kept.
                bool deleteSuccess = false;
                bool deleted = false;
                bool notSelected = false;
                SwDMConfigurationMgr configMgr = document.ConfigurationManager;
                // Nothing is copied unless the document has configurations and configName is one
                // of them, compared without regard to case. Otherwise deleted stays false and the
                // property is reported as not updated.
                if (configMgr.GetConfigurationCount() > 0)
                {
                    object configNames = configMgr.GetConfigurationNames();
                    if (this.ContainsIgnoreCase((string[])configNames, configName))
                    {
                        SwDMConfiguration14 swDMConfig = (SwDMConfiguration14)configMgr.GetConfigurationByName(configName);
                        if (swDMConfig != null)
                        {
                            // Custom copies from the configuration to the document level, and the
                            // property must exist on the configuration.
                            if (type == PropertyType_e.Custom)
                            {
                                string[] availConfCPCollection = (string[])swDMConfig.GetCustomPropertyNames();
                                if (this.ContainsIgnoreCase(availConfCPCollection, prop))
                                {
                                    bool doAddProp = true;
                                    string[] availDocCPCollection = (string[])document.GetCustomPropertyNames();
                                    if (this.ContainsIgnoreCase(availDocCPCollection, prop))
                                    {
                                        // An existing document-level property is replaced only
                                        // with overwrite: it is deleted here and re-added below,
                                        // since every write goes through AddCustomProperty.
                                        // Without overwrite it is kept and reported as skipped by
                                        // the user's choice.
                                        if (overwrite)
                                        {
                                            deleted = document.DeleteCustomProperty(prop);
                                            deleteSuccess = true;
                                            doAddProp = true;
                                        }
                                        else
                                        {
                                            notSelected = true;
                                            doAddProp = false;
                                        }
                                    }
                                    if (doAddProp)
                                    {
                                        // The out parameter supplies the source's property type,
                                        // so the document-level copy keeps the configuration's
                                        // type as well as its value.
                                        SwDmCustomInfoType propType = SwDmCustomInfoType.swDmCustomInfoText;
                                        string propValue = swDMConfig.GetCustomProperty2(prop, out propType);
                                        deleted = document.AddCustomProperty(prop, propType, propValue);
                                    }
                                }
                            }
                            else
                            {
                                // Every other type copies the other way, from the document level
                                // into the configuration, and needs the property to exist at
                                // document level.
                                string[] availDocCPCollection2 = (string[])document.GetCustomPropertyNames();
                                if (this.ContainsIgnoreCase(availDocCPCollection2, prop))
                                {
                                    bool doAddProp2 = true;
                                    string[] availConfCPCollection2 = (string[])swDMConfig.GetCustomPropertyNames();
                                    if (this.ContainsIgnoreCase(availConfCPCollection2, prop))
                                    {
                                        // Same overwrite rule as above, applied to the property
                                        // already held by the configuration.
                                        if (overwrite)
                                        {
                                            deleted = swDMConfig.DeleteCustomProperty(prop);
                                            deleteSuccess = true;
                                            doAddProp2 = true;
                                        }
                                        else
                                        {
                                            notSelected = true;
                                            doAddProp2 = false;
                                        }
                                    }
                                    if (doAddProp2)
                                    {
                                        SwDmCustomInfoType propType2 = SwDmCustomInfoType.swDmCustomInfoText;
                                        string propValue2 = document.GetCustomProperty2(prop, out propType2);
                                        deleted = swDMConfig.AddCustomProperty(prop, propType2, propValue2);
                                    }
                                }
                            }
                        }
                    }
                }
                // Example: Custom with overwrite on and "Weight" present on both sides. The delete
                // runs, deleteSuccess is set, and AddCustomProperty returns true, so the message
                // says the existing property was deleted and updated and names configName as the
                // source.
                if (deleted)
                {
                    string output4 = "";
                    if (deleteSuccess)
                    {
                        output4 = " : Deleted Existing Property and ";
                    }
                    string output5 = type == PropertyType_e.Custom ? string.Concat(new string[]
                    {
                        "Custom Property '",
                        prop,
                        "' with value from '",
                        configName,
                        "' is ",
                        output4,
                        " updated to the document"
                    }) : string.Concat(new string[]
                    {
                        "Custom Property '",
                        prop,
                        "' is ",
                        output4,
                        " updated to the document"
                    });
                    if (this.statusListBox != null)
                    {
                        this.statusListBox.Items.Add(output5);
                    }
                    if (this.UseLogFile)
                    {
                        LogWriter.LogWrite(this.LogFile, output5, true, true);
                    }
                    updated = true;
                }
                else
                {
                    // Any property left unwritten makes the whole call return false. This includes
                    // one missing from the source or one kept because overwrite is off.
                    string output6 = "";
                    if (notSelected)
                    {
                        output6 = "Skipped user not selected to overwrite";
                    }
                    string output7 = type == PropertyType_e.Custom ? string.Concat(new string[]
                    {
                        "Custom Property '",
                        prop,
                        "' with value from '",
                        configName,
                        "' is not updated to '",
                        output6,
                        "' document"
                    }) : string.Concat(new string[]
                    {
                        "Custom Property '",
                        prop,
                        "' is not updated to '",
                        output6,
                        "' document"
                    });
                    if (this.statusListBox != null)
                    {
                        this.statusListBox.Items.Add(output7);
                    }
                    if (this.UseLogFile)
                    {
                        LogWriter.LogWrite(this.LogFile, output7, true, true);
                    }
                    success = false;
                }
            }
            return success;
        }
        /// <summary>
        /// Walks the parallel key, value and configuration arrays of cutListSection and applies
        /// each usable row. keys sets the row count, so values and configs must be at least as
        /// long. updated is reset to false here and raised only by the called methods. Returns
        /// false when document or cutListSection is null; otherwise returns true only if every
        /// applied row succeeds, and filtered-out rows do not affect the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool ApplyToSections(PropertyType_e type, bool overwrite, SolidWorks.Interop.swdocumentmgr.SwDMDocument22 document, string configName, bool checkSection, bool propertyWildcard, bool configWildcard, out bool updated)
        {
            bool success = false;
            updated = false;
            if (document == null || cutListSection == null)
            {
                return success;
            }
            string[] keys = cutListSection.GetKeys();
            string[] values = cutListSection.GetValues();
            string[] configs = cutListSection.GetConfigNames();
            success = true;
            // The branch is chosen by the control's propertyType field rather than by the type
            // parameter. type is used only in the row filter and passed on to the called method.
            if (propertyType == PropertyType_e.CutList)
            {
                for (int z = 0; z < keys.GetLength(0); z++)
                {
                    // CutList rows need key, value and configuration all non-empty. Each such row
                    // goes to ApplyToDocument with the row's configuration alongside configName.
                    if (!string.IsNullOrEmpty(keys[z]) && !string.IsNullOrEmpty(values[z]) && !string.IsNullOrEmpty(configs[z]))
                    {
                        // &= on bool evaluates its right side every time, so later rows still run
                        // after a failed one.
                        success &= this.ApplyToDocument(overwrite, document, keys[z], values[z], configName, configs[z], checkSection, propertyWildcard, configWildcard, ref updated);
                    }
                }
            }
            else
            {
                for (int i = 0; i < keys.GetLength(0); i++)
                {
                    if (!string.IsNullOrEmpty(keys[i]))
                    {
                        // When type is Config, a row with no configuration is skipped; other types
                        // accept an empty configuration here.
                        if (type != PropertyType_e.Config || !string.IsNullOrEmpty(configs[i]))
                        {
                            // The row's configuration must match configName only when propertyType
                            // is Config; every other mode accepts the row.
                            bool m = propertyType != PropertyType_e.Config;
                            if (!m)
                            {
                                if (!configWildcard)
                                {
                                    // The exact match ignores case by lowering both sides.
                                    m = (configName.ToLower() == configs[i].ToLower());
                                }
                                else
                                {
                                    // With configWildcard the row's configuration is the pattern
                                    // and configName the text, so a row holding "Def*" matches
                                    // configName "Default".
                                    m = LikeOperator.LikeString(configName, configs[i], CompareMethod.Text);
                                }
                            }
                            if (m)
                            {
                                // The row key is passed as the property name and the row value as
                                // the cut-list item name.
                                success &= this.ApplyCutListProperty(type, overwrite, document, configName, keys[i], values[i], checkSection, propertyWildcard, configWildcard, ref updated);
                            }
                        }
                    }
                }
            }
            return success;
        }
        /// <summary>
        /// Copies a property, or every property matching a Like pattern, from one cut-list item or
        /// every item matching itemName. Custom writes it at document level, Config into
        /// activeConfig, and AllConfigs into every configuration. Returns false at once for a null
        /// document or cutListSection, for the CutList type, or when the wildcard item lookup
        /// fails; otherwise returns true unless some write fails.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool ApplyCutListProperty(PropertyType_e type, bool overwrite, SolidWorks.Interop.swdocumentmgr.SwDMDocument22 document, string activeConfig, string propertyName, string itemName, bool checkSection, bool propertyWildcard, bool itemWildcard, ref bool updated)
        {
            bool success = false;
            if (document == null || this.cutListSection == null)
            {
                return success;
            }
            if (type == PropertyControl.PropertyType_e.CutList)
            {
                return success;
            }
            StringCollection items = new StringCollection();
            if (!itemWildcard)
            {
                items.Add(itemName);
            }
            else
            {
                string[] availableValues;
                // If the lookup succeeds but no item name matches the pattern, items stays empty
                // and the method returns true with nothing done.
                if (!this.GetCutListItemNames(document, activeConfig, itemName, out availableValues))
                {
                    return success;
                }
                foreach (string name in availableValues)
                {
                    if (LikeOperator.LikeString(name, itemName, CompareMethod.Text))
                    {
                        items.Add(name);
                    }
                }
            }
            success = true;
            foreach (string cutListItemName in items)
            {
                StringCollection properties = new StringCollection();
                if (!propertyWildcard)
                {
                    properties.Add(propertyName);
                }
                else
                {
                    string[] availableValues2;
                    string[] resolvedValues;
                    // The item is looked up here only to list its property names; an item that
                    // cannot be found contributes no properties.
                    if (this.FindCutListItem(document, activeConfig, cutListItemName, out availableValues2, out resolvedValues) != null)
                    {
                        foreach (string name in availableValues2)
                        {
                            if (LikeOperator.LikeString(name, propertyName, CompareMethod.Text))
                            {
                                properties.Add(name);
                            }
                        }
                    }
                }
                foreach (string prop in properties)
                {
                    List<int> indexHolder = new List<int>();
                    // With checkSection on and the property among cutListSection's keys, Config
                    // skips it only when ContainsValueAtIndices finds the item name at those
                    // indices. Custom and AllConfigs skip it outright, and skips leave success and
                    // updated unchanged.
                    if (checkSection && this.FindKeyIndices(this.cutListSection, prop, propertyWildcard, ref indexHolder) > 0)
                    {
                        if (type == PropertyControl.PropertyType_e.Config)
                        {
                            if (this.ContainsValueAtIndices(this.cutListSection, cutListItemName, itemWildcard, ref indexHolder))
                            {
                                string output2 = string.Concat(new string[]
                                {
                                    "Custom Property '",
                                    cutListItemName,
                                    "' in Config '",
                                    prop,
                                    "' setting is 'None'. Hence skipping ..."
                                });
                                if (this.statusListBox != null)
                                {
                                    this.statusListBox.Items.Add(output2);
                                }
                                if (this.UseLogFile)
                                {
                                    LogWriter.LogWrite(this.LogFile, output2, true, true);
                                }
                                continue;
                            }
                        }
                        else
                        {
                            string output3 = "Custom Property '" + prop + "' is in Variable Table and hence skipping ...";
                            if (this.statusListBox != null)
                            {
                                this.statusListBox.Items.Add(output3);
                            }
                            if (this.UseLogFile)
                            {
                                LogWriter.LogWrite(this.LogFile, output3, true, true);
                            }
                            continue;
                        }
                    }
                    // These flags are set once per property and carried across every target
                    // configuration in the loop below, so each target's message reads whatever
                    // values they hold at that point.
                    bool deleteSuccess = false;
                    bool deleted = false;
                    bool notSelected = false;
                    string[] availableValues3;
                    string[] resolvedValues2;
                    // The item is found again for the write. If it is missing or lacks the
                    // property, the target loop never runs, so no message is logged and success is
                    // left as it was.
                    SwDMCutListItem cutListItem = this.FindCutListItem(document, activeConfig, cutListItemName, out availableValues3, out resolvedValues2);
                    if (cutListItem != null && this.ContainsIgnoreCase(availableValues3, prop))
                    {
                        SwDMConfigurationMgr configMgr = document.ConfigurationManager;
                        // An empty string in this list means the document level. Config targets
                        // activeConfig alone, and AllConfigs targets every configuration name, or
                        // none when the document has no configurations.
                        StringCollection activeConfigs = new StringCollection();
                        if (type == PropertyType_e.Custom)
                        {
                            activeConfigs.Add(""); // Empty String Specifies Properties need to be Configured at the level of Document
                        }
                        else if (type == PropertyType_e.Config)
                        {
                            activeConfigs.Add(activeConfig);
                        }
                        else if (type == PropertyType_e.AllConfigs && configMgr.GetConfigurationCount() > 0)
                        {
                            string[] configurationNames = configMgr.GetConfigurationNames();
                            activeConfigs.AddRange(configurationNames);
                        }
                        foreach (string longConfigName in activeConfigs)
                        {
                            bool doAddProp = true;
                            if (string.IsNullOrEmpty(longConfigName))
                            {
                                string[] availDocCPCollection = (string[])document.GetCustomPropertyNames();
                                // Overwrite rule as in ApplyCustomProperty: delete then re-add
                                // with overwrite, otherwise keep the existing document-level
                                // property and mark it as not selected.
                                if (this.ContainsIgnoreCase(availDocCPCollection, prop))
                                {
                                    if (overwrite)
                                    {
                                        deleted = document.DeleteCustomProperty(prop);
                                        deleteSuccess = true;
                                        doAddProp = true;
                                    }
                                    else
                                    {
                                        notSelected = true;
                                        doAddProp = false;
                                    }
                                }
                                if (doAddProp)
                                {
                                    SwDmCustomInfoType propType = SwDmCustomInfoType.swDmCustomInfoText;
                                    string propValue = string.Empty;
                                    // The string returned by GetCustomPropertyValue2 is what gets
                                    // written, not propValue from its out parameter; propType
                                    // takes the item's property type.
                                    string propResolvedValue = ((SwDMCutListItem2)cutListItem).GetCustomPropertyValue2(prop, out propType, out propValue);
                                    deleted = document.AddCustomProperty(prop, propType, propResolvedValue);
                                }
                            }
                            else
                            {
                                // A name that GetConfigurationByName cannot resolve gets no write,
                                // and the message below then reflects the flags left by earlier
                                // targets.
                                SwDMConfiguration14 swDMConfig = (SwDMConfiguration14)configMgr.GetConfigurationByName(longConfigName);
                                if (swDMConfig != null)
                                {
                                    string[] availConfCPCollection = (string[])swDMConfig.GetCustomPropertyNames();
                                    if (this.ContainsIgnoreCase(availConfCPCollection, prop))
                                    {
                                        if (overwrite)
                                        {
                                            deleted = swDMConfig.DeleteCustomProperty(prop);
                                            deleteSuccess = true;
                                            doAddProp = true;
                                        }
                                        else
                                        {
                                            notSelected = true;
                                            doAddProp = false;
                                        }
                                    }
                                    if (doAddProp)
                                    {
                                        SwDmCustomInfoType propType2 = SwDmCustomInfoType.swDmCustomInfoText;
                                        string propValue2 = string.Empty;
                                        string propResolvedValue2 = ((SwDMCutListItem2)cutListItem).GetCustomPropertyValue2(prop, out propType2, out propValue2);
                                        deleted = swDMConfig.AddCustomProperty(prop, propType2, propResolvedValue2);
                                    }
                                }
                            }
                            // A message is written for each target configuration, so with
                            // AllConfigs one property can be reported once per configuration.
                            if (deleted)
                            {
                                string output4 = "";
                                if (deleteSuccess)
                                {
                                    output4 = " : Deleted Existing Property and ";
                                }
                                string output5 = string.Concat(new string[]
                                {
                                    "Custom Property '",
                                    cutListItemName,
                                    "' in Cut List '",
                                    prop,
                                    "' is ",
                                    output4,
                                    " updated to the document"
                                });
                                if (this.statusListBox != null)
                                {
                                    this.statusListBox.Items.Add(output5);
                                }
                                if (this.UseLogFile)
                                {
                                    LogWriter.LogWrite(this.LogFile, output5, true, true);
                                }
                                updated = true;
                            }
                            else
                            {
                                string output6 = "";
                                if (notSelected)
                                {
                                    output6 = "Skipped user not selected to overwrite";
                                }
                                string output7 = string.Concat(new string[]
                                {
                                    "Custom Property '",
                                    cutListItemName,
                                    "' in Cut List '",
                                    prop,
                                    "' is not updated to '",
                                    output6,
                                    "' document"
                                });
                                if (this.statusListBox != null)
                                {
                                    this.statusListBox.Items.Add(output7);
                                }
                                if (this.UseLogFile)
                                {
                                    LogWriter.LogWrite(this.LogFile, output7, true, true);
                                }
                                // One unwritten target makes the whole call return false, though
                                // the remaining targets, properties and items still run.
                                success = false;
                            }
                        }
                    }
                }
            }
            return success;
        }
    }
}
