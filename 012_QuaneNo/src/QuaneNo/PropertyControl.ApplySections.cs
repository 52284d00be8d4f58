/*
 * Writes custom properties into SolidWorks documents opened through the Document Manager, driven
 * by INI sections. ApplyIniSection walks a section's parallel key, value and configuration arrays
 * and hands each row to ApplyCutListProperties in cut-list mode or to ApplyProperty otherwise.
 * ApplyProperty either adds a new property at document or configuration level, or updates existing
 * ones and reads each back to confirm the write. ApplyToDocument copies configuration properties
 * onto one named cut-list item, deleting an existing copy first when overwrite is set. Every
 * outcome is reported to statusListBox when it exists and to LogFile when UseLogFile is on, and
 * the ref or out flag modified is raised after each confirmed write.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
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
		/// Copies configuration properties onto the cut-list item named cutListItemName and returns
		/// true only if each selected property was added. It returns false early when document or
		/// cutListSection is null, when configName fails configPattern, when property names cannot
		/// be read, or when the item is not found. Properties skipped because cutListSection
		/// already lists them leave the result unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool ApplyToDocument(bool overwrite, SwDMDocument22 document, string propertyName, string configPattern, string configName, string cutListItemName, bool checkCutList, bool propertyWildcards, bool configWildcards, ref bool modified)
		{
			bool success = false;
			bool result;
			if (document == null || this.cutListSection == null)
			{
				result = success;
			}
			else
			{
				// configName is the tested string and configPattern the pattern. For example,
				// "Default" matches "def*" under Like with Text comparison, and with wildcards off
				// the exact test also ignores case.
				bool? configMatches = new bool?(false);
				if (!configWildcards)
				{
					configMatches = new bool?(configName.ToLower() == configPattern.ToLower());
				}
				else
				{
					configMatches = new bool?(LikeOperator.LikeString(configName, configPattern, CompareMethod.Text));
				}
				if (!configMatches.Value)
				{
					result = success;
				}
				else
				{
					StringCollection propertyNames = new StringCollection();
					// With wildcards on, propertyName acts as a Like pattern over the
					// configuration's property names. For example, "Mat*" selects both "Material"
					// and "MatCode".
					if (!propertyWildcards)
					{
						propertyNames.Add(propertyName);
					}
					else
					{
						string[] names = null;
						string[] values = null;
						if (!this.GetAllPropertyNamesAndValues(document, configName, out names, out values))
						{
							result = success;
							return result;
						}
						string[] candidates = names;
						int i = 0;
						while (i < candidates.Length)
						{
							string candidate = candidates[i];
							if (LikeOperator.LikeString(candidate, propertyName, CompareMethod.Text))
							{
								propertyNames.Add(candidate);
							}
							i++;
						}
					}
					string[] cutListItemNames = null;
					// The item must come back from GetCutListItemNames and also appear in that
					// list ignoring case. Either failure returns false before anything is written.
					if (!this.GetCutListItemNames(document, configName, cutListItemName, out cutListItemNames))
					{
						result = success;
					}
					else if (!this.ContainsIgnoreCase(cutListItemNames, cutListItemName))
					{
						result = success;
					}
					else
					{
						// success starts true and is only cleared by a failed add, so every
						// remaining name is still attempted after a failure.
						success = true;
						StringEnumerator enumerator = propertyNames.GetEnumerator();
						while (enumerator.MoveNext())
						{
							string currentName = enumerator.Current;
							List<int> indices = new List<int>();
							// Short-circuit order matters here: FindKeyIndices fills indices with
							// the cutListSection positions whose key matches, and only a non-zero
							// count lets ContainsValueAtIndices test configName at those
							// positions. A match skips the name without changing success.
							if (checkCutList && this.FindKeyIndices(this.cutListSection, currentName, propertyWildcards, ref indices) > 0 && this.ContainsValueAtIndices(this.cutListSection, configName, configWildcards, ref indices))
							{
								string existsMessage = "Exists in Cutlist Item: " + cutListItemName + " - Custom Property: '" + currentName + "'";
								if (this.statusListBox != null)
								{
									this.statusListBox.Items.Add(existsMessage);
								}
								if (this.UseLogFile)
								{
									LogWriter.LogWrite(this.LogFile, existsMessage, true, true);
									continue;
								}
								continue;
							}
							else
							{
								bool added = false;
								bool deleted = false;
								bool skipped = false;
								SwDMConfigurationMgr2 configurationManager = (SwDMConfigurationMgr2)document.ConfigurationManager;
								SwDMConfigurationError configurationError = SwDMConfigurationError.SwDMConfigurationError_None;
								// Any configuration error other than None skips the copy entirely,
								// so added stays false and the name is reported as not added.
								SwDMConfiguration16 configuration = (SwDMConfiguration16)configurationManager.GetConfigurationByName2(configName, out configurationError);
								if (configurationError == SwDMConfigurationError.SwDMConfigurationError_None)
								{
									string[] configPropertyNames = (string[])configuration.GetCustomPropertyNames();
									// Only names that exist on the configuration can be copied,
									// because their value and type are read from it.
									if (this.ContainsIgnoreCase(configPropertyNames, currentName))
									{
										string[] itemPropertyNames = null;
										string[] itemPropertyValues = null;
										SwDMCutListItem cutListItem = this.FindCutListItem(document, configName, cutListItemName, out itemPropertyNames, out itemPropertyValues);
										if (cutListItem != null)
										{
											bool addProperty = true;
											// When the item already has the property, overwrite
											// deletes it and then re-adds it; without overwrite
											// the name is marked skipped and nothing is written.
											// The delete result in added is replaced by the add
											// result below.
											if (this.ContainsIgnoreCase(itemPropertyNames, currentName))
											{
												if (overwrite)
												{
													added = ((SwDMCutListItem2)cutListItem).DeleteCustomProperty(currentName);
													deleted = true;
													addProperty = true;
												}
												else
												{
													skipped = true;
													addProperty = false;
												}
											}
											if (addProperty)
											{
												SwDmCustomInfoType infoType = SwDmCustomInfoType.swDmCustomInfoText;
												// The type returned through infoType replaces the
												// Text default, so the copy keeps the
												// configuration's property type.
												string propertyValue = configuration.GetCustomProperty2(currentName, out infoType);
												added = ((SwDMCutListItem2)cutListItem).AddCustomProperty(currentName, infoType, propertyValue);
											}
										}
									}
								}
								if (added)
								{
									string deletedNote = "";
									if (deleted)
									{
										deletedNote = " (Deleted)";
									}
									string addedMessage = "Cutlist Item: " + cutListItemName + " - Custom Property: '" + currentName + "'" + deletedNote + " added to Cutlist";
									if (this.statusListBox != null)
									{
										this.statusListBox.Items.Add(addedMessage);
									}
									if (this.UseLogFile)
									{
										LogWriter.LogWrite(this.LogFile, addedMessage, true, true);
									}
									modified = true;
								}
								else
								{
									string skippedNote = "";
									if (skipped)
									{
										// The note is only added when an existing property was
										// kept because overwrite was off.
										skippedNote = " (Already NOT in Cutlist)";
									}
									string notAddedMessage = "Cutlist Item: " + cutListItemName + " - Custom Property: '" + currentName + "'" + skippedNote + " NOT added to Cutlist";
									if (this.statusListBox != null)
									{
										this.statusListBox.Items.Add(notAddedMessage);
									}
									if (this.UseLogFile)
									{
										LogWriter.LogWrite(this.LogFile, notAddedMessage, true, true);
									}
									success = false;
								}
							}
						}
						return success;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Applies every row of one INI section to one configuration and returns false for a null
		/// document or section, or when any applied row fails. modified is reset to false first, so
		/// after the call it only reflects writes made by this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool ApplyIniSection(SwDMDocument22 document, cINISection section, string filePath, string configName, bool updateExisting, bool checkCutList, bool propertyWildcards, bool configWildcards, bool resolveTokens, out bool modified)
		{
            bool result = false;
            modified = false;
			if (document == null || section == null)
			{
				return result;
			}
			result = true;
			// In add-only mode for non-cut-list types, a matching section entry for configName
			// stops the whole section with a result of true and no writes.
			if (!updateExisting && this.propertyType != PropertyControl.PropertyType_e.CutList && checkCutList && this.HasMatchingEntry(section, configName, configWildcards, false))
			{
				string message = "Found in cutlist - will only add to cutlist if 'Add property to cutlist' is checked: '" + configName + "'";
				if (this.statusListBox != null)
				{
					this.statusListBox.Items.Add(message);
				}
				if (this.UseLogFile)
				{
					LogWriter.LogWrite(this.LogFile, message, true, true);
				}
				return result;
			}
			// The four arrays are read at the same index as keys, so they must be at least as long
			// as keys.
			string[] keys = section.GetKeys();
			string[] values = section.GetValues();
			string[] configNames = section.GetConfigNames();
			string[] configValues = section.GetConfigValues();
			// Cut-list mode only uses rows whose key, configuration name and configuration value
			// are all non-empty, and ignores values.
			if (this.propertyType == PropertyControl.PropertyType_e.CutList)
			{
				for (int i = 0; i < keys.GetLength(0); i++)
				{
					if (!string.IsNullOrEmpty(keys[i]) && !string.IsNullOrEmpty(configNames[i]) && !string.IsNullOrEmpty(configValues[i]))
					{
						bool applied = this.ApplyCutListProperties(document, section, filePath, configName, keys[i], configValues[i], configNames[i], updateExisting, checkCutList, propertyWildcards, configWildcards, resolveTokens, ref modified);
						result &= applied;
					}
				}
				return result;
			}
			string propertyKey = "";
			string propertyValue = "";
			for (int j = 0; j < keys.GetLength(0); j++)
			{
				propertyKey = keys[j];
				bool? configMatches = new bool?(false);
				// An empty configName or the AllConfigs type takes the plain value for every row.
				// Otherwise only rows whose configuration name matches supply their configuration
				// value.
				if (configName == "" || this.propertyType == PropertyControl.PropertyType_e.AllConfigs)
				{
					configMatches = new bool?(true);
					propertyValue = values[j];
				}
				else if (!configWildcards)
				{
					configMatches = new bool?(configName.ToLower() == configNames[j].ToLower());
					if (configMatches.Value)
					{
						propertyValue = configValues[j];
					}
				}
				else
				{
					// Here the row's configuration name is the pattern. For example, a row named
					// "Def*" matches configName "Default".
					configMatches = new bool?(LikeOperator.LikeString(configName, configNames[j], CompareMethod.Text));
					if (configMatches.Value)
					{
						propertyValue = configValues[j];
					}
				}
				if (configMatches.Value)
				{
					bool applied = this.ApplyProperty(document, section, filePath, configName, propertyKey, propertyValue, updateExisting, checkCutList, propertyWildcards, configWildcards, resolveTokens, ref modified);
					result &= applied;
				}
			}
			return result;
		}

		/// <summary>
		/// Adds or updates one property, or with wildcards a set of them, and returns true only
		/// when every attempted write succeeded. Tokens in the value are resolved before any write.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool ApplyProperty(SwDMDocument22 document, cINISection section, string filePath, string configName, string propertyName, string propertyValue, bool updateExisting, bool checkCutList, bool propertyWildcards, bool configWildcards, bool resolveTokens, ref bool modified)
		{
			bool result = false;
			if (document == null || section == null)
			{
				return result;
			}
			if (resolveTokens)
			{
				propertyValue = this.ResolvePropertyTokens(filePath, configName, propertyValue, -1, "");
			}
			// Add mode ignores wildcard expansion and writes propertyName as given. If the section
			// lists that name it returns false without writing.
			if (!updateExisting)
			{
				List<int> indices = new List<int>();
				if (checkCutList && this.FindKeyIndices(section, propertyName, propertyWildcards, ref indices) > 0)
				{
					string foundMessage = "Found in cutlist - will only add to cutlist if 'Add property to cutlist' is checked: '" + propertyName + "'";
					if (this.statusListBox != null)
					{
						this.statusListBox.Items.Add(foundMessage);
					}
					if (this.UseLogFile)
					{
						LogWriter.LogWrite(this.LogFile, foundMessage, true, true);
					}
					return result;
				}
				bool added = false;
				// An empty configName writes at document level. Otherwise the configuration must
				// exist under a case-insensitive name, and the count check keeps
				// GetConfigurationNames from being called on a document with no configurations.
				if (string.IsNullOrEmpty(configName))
				{
					added = document.AddCustomProperty(propertyName, SwDmCustomInfoType.swDmCustomInfoText, propertyValue);
				}
				else
				{
					SwDMConfigurationMgr configurationManager = document.ConfigurationManager;
					if (configurationManager.GetConfigurationCount() > 0)
					{
						object configurationNames = configurationManager.GetConfigurationNames();
						if (this.ContainsIgnoreCase((string[])configurationNames, configName))
						{
							SwDMConfiguration14 configuration = (SwDMConfiguration14)configurationManager.GetConfigurationByName(configName);
							if (configuration != null)
							{
								added = configuration.AddCustomProperty(propertyName, SwDmCustomInfoType.swDmCustomInfoText, propertyValue);
							}
						}
					}
				}
				if (added)
				{
					string addedMessage = "Custom Property " + propertyName + " saved to document";
					if (this.statusListBox != null)
					{
						this.statusListBox.Items.Add(addedMessage);
					}
					if (this.UseLogFile)
					{
						LogWriter.LogWrite(this.LogFile, addedMessage, true, true);
					}
					result = true;
					modified = true;
				}
				else
				{
					string notAddedMessage = "Custom Property " + propertyName + " NOT Added to document";
					if (this.statusListBox != null)
					{
						this.statusListBox.Items.Add(notAddedMessage);
					}
					if (this.UseLogFile)
					{
						LogWriter.LogWrite(this.LogFile, notAddedMessage, true, true);
						return result;
					}
				}
			}
			else
			{
				// In update mode a failed read, or one that returns no names, leaves the
				// collection empty. The loop then does nothing and the method returns true.
				StringCollection propertyNames = new StringCollection();
				if (!propertyWildcards)
				{
					propertyNames.Add(propertyName);
				}
				else
				{
					string[] names = null;
					string[] values = null;
					if (this.GetAllPropertyNamesAndValues(document, configName, out names, out values) && names.GetLength(0) > 0)
					{
						string[] candidates = names;
						int i = 0;
						while (i < candidates.Length)
						{
							string candidate = candidates[i];
							if (LikeOperator.LikeString(candidate, propertyName, CompareMethod.Text))
							{
								propertyNames.Add(candidate);
							}
							i++;
						}
					}
				}
				// result starts true and each name that is not found or not confirmed clears it.
				// Names skipped because of the section leave it unchanged.
				result = true;
				StringEnumerator enumerator = propertyNames.GetEnumerator();
				while (enumerator.MoveNext())
				{
					string currentName = enumerator.Current;
					bool apply = true;
					List<int> cutListIndices = new List<int>();
					if (checkCutList && this.FindKeyIndices(section, currentName, propertyWildcards, ref cutListIndices) > 0)
					{
						// When a specific configuration is targeted, a listed key only blocks the
						// write if the section also pairs it with configName. Without a target,
						// any listed key blocks it.
						if (configName != "" && this.propertyType != PropertyControl.PropertyType_e.AllConfigs)
						{
							if (this.ContainsValueAtIndices(section, configName, configWildcards, ref cutListIndices))
							{
								string configFoundMessage = "Found in cutlist - will only add to cutlist if 'Add property to cutlist' is checked: '" + currentName + "'";
								if (this.statusListBox != null)
								{
									this.statusListBox.Items.Add(configFoundMessage);
								}
								if (this.UseLogFile)
								{
									LogWriter.LogWrite(this.LogFile, configFoundMessage, true, true);
								}
								apply = false;
							}
						}
						else
						{
							string foundMessage = "Found in cutlist - will only add to cutlist if 'Add property to cutlist' is checked: '" + currentName + "'";
							if (this.statusListBox != null)
							{
								this.statusListBox.Items.Add(foundMessage);
							}
							if (this.UseLogFile)
							{
								LogWriter.LogWrite(this.LogFile, foundMessage, true, true);
							}
							apply = false;
						}
					}
					if (apply)
					{
						bool updated = false;
						string[] documentNames = null;
						string[] documentValues = null;
						// Names are re-read for every property. A failed read returns at once, so
						// the names that remain are never processed.
						if (!this.GetAllPropertyNamesAndValues(document, configName, out documentNames, out documentValues))
						{
							return result;
						}
						// Only properties that already exist are updated. A missing name is
						// reported and counts as a failure.
						if (this.ContainsIgnoreCase(documentNames, currentName))
						{
							if (string.IsNullOrEmpty(configName))
							{
								// The value is written and then read back. It counts as saved only
								// if the stored string equals propertyValue exactly and
								// case-sensitively, for example "Steel" read back as "Steel".
								document.SetCustomProperty(currentName, propertyValue);
								SwDmCustomInfoType infoType = SwDmCustomInfoType.swDmCustomInfoText;
								string storedValue = document.GetCustomProperty(currentName, out infoType);
								updated = (propertyValue == storedValue);
							}
							else
							{
								SwDMConfigurationMgr configurationManager = document.ConfigurationManager;
								if (configurationManager.GetConfigurationCount() > 0)
								{
									object configurationNames = configurationManager.GetConfigurationNames();
									if (this.ContainsIgnoreCase((string[])configurationNames, configName))
									{
										SwDMConfiguration14 configuration = (SwDMConfiguration14)configurationManager.GetConfigurationByName(configName);
										if (configuration != null)
										{
											configuration.SetCustomProperty(currentName, propertyValue);
											SwDmCustomInfoType configInfoType = SwDmCustomInfoType.swDmCustomInfoText;
											string storedConfigValue = configuration.GetCustomProperty(currentName, out configInfoType);
											updated = (propertyValue == storedConfigValue);
										}
									}
								}
							}
							if (updated)
							{
								string setMessage = "Custom Property: " + currentName + " saved to document";
								if (this.statusListBox != null)
								{
									this.statusListBox.Items.Add(setMessage);
								}
								if (this.UseLogFile)
								{
									LogWriter.LogWrite(this.LogFile, setMessage, true, true);
								}
								modified = true;
								continue;
							}
							string notSetMessage = "Custom Property: " + currentName + " NOT Set on document";
							if (this.statusListBox != null)
							{
								this.statusListBox.Items.Add(notSetMessage);
							}
							if (this.UseLogFile)
							{
								LogWriter.LogWrite(this.LogFile, notSetMessage, true, true);
							}
							result = false;
							continue;
						}
						else
						{
							string notFoundMessage = "Custom Property: " + currentName + " NOT Found in Document";
							if (this.statusListBox != null)
							{
								this.statusListBox.Items.Add(notFoundMessage);
							}
							if (this.UseLogFile)
							{
								LogWriter.LogWrite(this.LogFile, notFoundMessage, true, true);
							}
							result = false;
							continue;
						}
					}
				}
			}
			return result;
		}
	}
}
