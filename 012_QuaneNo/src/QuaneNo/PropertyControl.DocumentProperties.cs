/*
 * Sets one target custom property on a SOLIDWORKS document, on one of its configurations, or on
 * matching cut-list items, working through the Document Manager API. There are two modes. One
 * concatenates several source properties using the literal separators of a merge expression. The
 * other copies the first non-empty source property. UpdateCutListProperties gets item names from
 * GetCutListItemNames, matches them against a pattern and loads each item with FindCutListItem.
 * UpdateDocumentProperty checks the existing names with GetAllPropertyNamesAndValues before
 * reading and writing. Both parse the expression with AddMergeEntry.ExtractPropertyNames, write by
 * deleting and re-adding the target, report each outcome to statusListBox and to the log file when
 * UseLogFile is set, and set the caller's bAppliedOne flag after a successful write.
 * ResolvePropertyTokens, helped by IsPrecededBy, replaces delimited tokens in a string with text
 * from BuildPropertyString.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using DraveTraLibrary;
using SolidWorks.Interop.swdocumentmgr;
using System;
using System.Collections.Specialized;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace QuaneNo
{
	public partial class PropertyControl : UserControl
	{
		/// <summary>
		/// Returns false only when the document or fifthSection is null or no cut-list item names
		/// could be read. Once names are read it returns true, even if no item matches. bAppliedOne
		/// is only ever set to true, never cleared, so one flag can be passed through several calls
		/// to learn whether any write happened.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool UpdateCutListProperties(SwDMDocument22 swDocMgrDoc, string configurationName, string propertyToAdd, string mergeExpression, string itemPattern, bool bIsRegEx, ref bool bAppliedOne)
		{
			bool reported = false;
			if (swDocMgrDoc == null || fifthSection == null)
			{
				return reported;
			}
			string[] itemNames;
			// Returns false when the configuration cannot be opened or has no cut-list items.
			if (!GetCutListItemNames(swDocMgrDoc, configurationName, itemPattern, out itemNames))
			{
				return reported;
			}
			StringCollection matchedItems = new StringCollection();
			// Without the pattern flag, itemPattern is an exact name. It is added once, in its own
			// spelling, if ContainsIgnoreCase finds it among the item names. FindCutListItem then
			// matches that spelling against the items ignoring case.
			if (!bIsRegEx)
			{
				if (ContainsIgnoreCase(itemNames, itemPattern))
				{
					matchedItems.Add(itemPattern);
				}
			}
			else
			{
				int i = 0;
				while (i < itemNames.Length)
				{
					string name = itemNames[i];
					// LikeString applies Visual Basic Like wildcards (*, ?, #, [list]), and
					// CompareMethod.Text makes the comparison case-insensitive. For example,
					// "Plate*" matches "PLATE 10". Each matching name is added, so a name
					// occurring twice in itemNames is processed twice.
					if (LikeOperator.LikeString(name, itemPattern, CompareMethod.Text))
					{
						matchedItems.Add(name);
					}
					i++;
				}
			}
			reported = true;
			StringEnumerator enumerator = matchedItems.GetEnumerator();
			while (enumerator.MoveNext())
			{
				string itemName = enumerator.Current;
				string[] names;
				string[] values;
				// Returns null when no item has this name, and names and values are then null, so
				// this check must come before names.GetLength.
				SwDMCutListItem catsCutListItem = FindCutListItem(swDocMgrDoc, configurationName, itemName, out names, out values);
				if (catsCutListItem == null)
				{
					continue;
				}
				// An item with no custom properties gets a status message, and nothing is written
				// to it.
				if (names.GetLength(0) == 0)
				{
					reported = true;
					string text2 = StringResources.StringTable.LookupString(49184) + itemName + StringResources.StringTable.LookupString(50206);
					if (statusListBox != null)
					{
						statusListBox.Items.Add(text2);
					}
					if (UseLogFile)
					{
						LogWriter.LogWrite(LogFile, text2, true, true);
					}
				}
				else
				{
					string[] mergeNames = null;
					string[] expressionParts = null;
					bool bIsMergeExpression = false;
					string pastedValue = "";
					// A return of 0 means the expression yielded no property names. That is
					// reported, and the item is left unchanged.
					if (AddMergeEntry.ExtractPropertyNames(mergeExpression, ref mergeNames, ref bIsMergeExpression, ref expressionParts, ref pastedValue) == 0)
					{
						reported = true;
						string text4 = string.Concat(new string[]
						{
							StringResources.StringTable.LookupString(50380),
							itemName,
							StringResources.StringTable.LookupString(48068),
							propertyToAdd,
							StringResources.StringTable.LookupString(50434)
						});
						if (statusListBox != null)
						{
							statusListBox.Items.Add(text4);
						}
						if (UseLogFile)
						{
							LogWriter.LogWrite(LogFile, text4, true, true);
						}
					}
					else if (bIsMergeExpression)
					{
						// Only source names the item actually has contribute, each followed by its
						// separator unless it is the last name. Example: names [A, B, C],
						// separators [" - ", "/"], A = "1", B absent, C = "3" gives "1 - 3",
						// because B's separator is skipped along with B.
						string mergedValue = "";
						int j = 0;
						while (j < mergeNames.Length)
						{
							if (ContainsIgnoreCase(names, mergeNames[j]))
							{
								SwDmCustomInfoType swDmCustomInfoType = SwDmCustomInfoType.swDmCustomInfoUnknown;
								string value = "";
								// The returned string is the value used here; the extra out value
								// is not read.
								string propertyValue = ((SwDMCutListItem2)catsCutListItem).GetCustomPropertyValue2(mergeNames[j], out swDmCustomInfoType, out value);
								mergedValue += propertyValue;
								if (j < mergeNames.Length - 1)
								{
									mergedValue += expressionParts[j];
								}
							}
							j++;
						}
						((SwDMCutListItem2)catsCutListItem).DeleteCustomProperty(propertyToAdd);
						// The merged result is always written as a text property, whatever the
						// source types are.
						if (((SwDMCutListItem2)catsCutListItem).AddCustomProperty(propertyToAdd, SwDmCustomInfoType.swDmCustomInfoText, mergedValue))
						{
							string text7 = string.Concat(new string[]
							{
								StringResources.StringTable.LookupString(50380),
								itemName,
								StringResources.StringTable.LookupString(48068),
								propertyToAdd,
								StringResources.StringTable.LookupString(50542)
							});
							if (statusListBox != null)
							{
								statusListBox.Items.Add(text7);
							}
							if (UseLogFile)
							{
								LogWriter.LogWrite(LogFile, text7, true, true);
							}
							reported = true;
							bAppliedOne = true;
						}
						else
						{
							string text8 = string.Concat(new string[]
							{
								StringResources.StringTable.LookupString(50380),
								itemName,
								StringResources.StringTable.LookupString(48068),
								propertyToAdd,
								StringResources.StringTable.LookupString(50680)
							});
							if (statusListBox != null)
							{
								statusListBox.Items.Add(text8);
							}
							if (UseLogFile)
							{
								LogWriter.LogWrite(LogFile, text8, true, true);
							}
						}
					}
					else
					{
						// Copy mode tries the source names in order. The first one present,
						// non-empty and successfully written wins, and the break stops the search.
						// A failed write is reported, and the next name is tried even though the
						// target has already been deleted.
						int k = 0;
						while (k < mergeNames.Length)
						{
							if (ContainsIgnoreCase(names, mergeNames[k]))
							{
								SwDmCustomInfoType type = SwDmCustomInfoType.swDmCustomInfoUnknown;
								string value2 = "";
								string customPropertyValue = ((SwDMCutListItem2)catsCutListItem).GetCustomPropertyValue2(mergeNames[k], out type, out value2);
								if (!string.IsNullOrEmpty(customPropertyValue))
								{
									((SwDMCutListItem2)catsCutListItem).DeleteCustomProperty(propertyToAdd);
									// The source property's own type is passed on, so the copy
									// keeps it.
									if (((SwDMCutListItem2)catsCutListItem).AddCustomProperty(propertyToAdd, type, customPropertyValue))
									{
										string text9 = string.Concat(new string[]
										{
											StringResources.StringTable.LookupString(50380),
											itemName,
											StringResources.StringTable.LookupString(48068),
											propertyToAdd,
											StringResources.StringTable.LookupString(48068),
											mergeNames[k],
											StringResources.StringTable.LookupString(50776)
										});
										if (statusListBox != null)
										{
											statusListBox.Items.Add(text9);
										}
										if (UseLogFile)
										{
											LogWriter.LogWrite(LogFile, text9, true, true);
										}
										reported = true;
										bAppliedOne = true;
										break;
									}
									string text10 = string.Concat(new string[]
									{
										StringResources.StringTable.LookupString(50380),
										itemName,
										StringResources.StringTable.LookupString(48068),
										propertyToAdd,
										StringResources.StringTable.LookupString(48068),
										mergeNames[k],
										StringResources.StringTable.LookupString(50918)
									});
									if (statusListBox != null)
									{
										statusListBox.Items.Add(text10);
									}
									if (UseLogFile)
									{
										LogWriter.LogWrite(LogFile, text10, true, true);
									}
								}
							}
							k++;
						}
					}
				}
			}
			return reported;
		}

		/// <summary>
		/// An empty configurationName targets document-level properties; otherwise the named
		/// configuration is used. Returns true after reporting an empty property list or an
		/// unparsable expression, or after a successful write. A failed write is reported but
		/// leaves the result false.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool UpdateDocumentProperty(SwDMDocument22 swDocMgrDoc, string configurationName, string propertyToAdd, string mergeExpression, ref bool bAppliedOne)
		{
			bool reported = false;
			if (swDocMgrDoc == null || fifthSection == null)
			{
				return reported;
			}
			string[] propertyNames;
			string[] propertyValues;
			// Only the names are used here; each value is read again below with its type.
			if (!GetAllPropertyNamesAndValues(swDocMgrDoc, configurationName, out propertyNames, out propertyValues))
			{
				return reported;
			}
			string[] mergeNames = null;
			string[] expressionParts = null;
			bool bIsMergeExpression = false;
			string pastedValue = "";
			// Count() is the LINQ extension on the array.
			if (propertyNames.Count() == 0)
			{
				reported = true;
				string text0 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(51096);
				if (statusListBox != null)
				{
					statusListBox.Items.Add(text0);
				}
				if (UseLogFile)
				{
					LogWriter.LogWrite(LogFile, text0, true, true);
				}
				return reported;
			}
			if (AddMergeEntry.ExtractPropertyNames(mergeExpression, ref mergeNames, ref bIsMergeExpression, ref expressionParts, ref pastedValue) == 0)
			{
				reported = true;
				string text = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(50434);
				if (statusListBox != null)
				{
					statusListBox.Items.Add(text);
				}
				if (UseLogFile)
				{
					LogWriter.LogWrite(LogFile, text, true, true);
				}
				return reported;
			}

			// bIsMergeExpression selects concatenation; otherwise the first non-empty named
			// property is copied.
			if (bIsMergeExpression)
			{
				string mergedValue = "";
				int i = 0;
				while (i < mergeNames.Length)
				{
					// A merge name missing from the list is skipped together with its following
					// separator, as in the cut-list merge.
					if (ContainsIgnoreCase(propertyNames, mergeNames[i]))
					{
						if (string.IsNullOrEmpty(configurationName))
						{
							SwDmCustomInfoType type = SwDmCustomInfoType.swDmCustomInfoUnknown;
							string propertyValue = swDocMgrDoc.GetCustomProperty(mergeNames[i], out type);
							mergedValue += propertyValue;
							if (i < mergeNames.Length - 1)
							{
								mergedValue += expressionParts[i];
							}
						}
						else
						{
							// In the configuration case, each name fetches the manager again and
							// checks that the configuration exists. If it does not, the name
							// contributes nothing.
							SwDMConfigurationMgr configurationManager = swDocMgrDoc.ConfigurationManager;
							object configurationNames = configurationManager.GetConfigurationNames();

							if (ContainsIgnoreCase((string[])configurationNames, configurationName))
							{
								SwDMConfiguration14 swDMConfiguration = (SwDMConfiguration14)configurationManager.GetConfigurationByName(configurationName);
								if (swDMConfiguration != null)
								{
									SwDmCustomInfoType type2 = SwDmCustomInfoType.swDmCustomInfoUnknown;
									string propertyValue = swDMConfiguration.GetCustomProperty(mergeNames[i], out type2);
									mergedValue += propertyValue;

									if (i < mergeNames.Length - 1)
									{
										mergedValue += expressionParts[i];
									}
								}
							}
						}
					}
					i++;
				}
				// The result is written at the same level it was read from: the document when no
				// configuration is given, otherwise that configuration.
				if (string.IsNullOrEmpty(configurationName))
				{
					swDocMgrDoc.DeleteCustomProperty(propertyToAdd);
					if (swDocMgrDoc.AddCustomProperty(propertyToAdd, SwDmCustomInfoType.swDmCustomInfoText, mergedValue))
					{
						string text3 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(50542);
						if (statusListBox != null)
						{
							statusListBox.Items.Add(text3);
						}
						if (UseLogFile)
						{
							LogWriter.LogWrite(LogFile, text3, true, true);
						}
						reported = true;
						bAppliedOne = true;
					}
					else
					{
						string text4 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(50680);
						if (statusListBox != null)
						{
							statusListBox.Items.Add(text4);
						}
						if (UseLogFile)
						{
							LogWriter.LogWrite(LogFile, text4, true, true);
						}
					}
				}
				else
				{
					SwDMConfigurationMgr configurationManager1 = swDocMgrDoc.ConfigurationManager;
					// If the document has no configurations or the name is not among them, nothing
					// is written, no message is shown and the method returns false.
					if (configurationManager1.GetConfigurationCount() > 0)
					{
						object configurationNames1 = configurationManager1.GetConfigurationNames();
						if (ContainsIgnoreCase((string[])configurationNames1, configurationName))
						{
							SwDMConfiguration14 swDMConfiguration2 = (SwDMConfiguration14)configurationManager1.GetConfigurationByName(configurationName);
							if (swDMConfiguration2 != null)
							{
								swDMConfiguration2.DeleteCustomProperty(propertyToAdd);
								if (swDMConfiguration2.AddCustomProperty(propertyToAdd, SwDmCustomInfoType.swDmCustomInfoText, mergedValue))
								{
									string text5 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(50542);
									if (statusListBox != null)
									{
										statusListBox.Items.Add(text5);
									}
									if (UseLogFile)
									{
										LogWriter.LogWrite(LogFile, text5, true, true);
									}
									reported = true;
									bAppliedOne = true;
								}
								else
								{
									string text6 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(50680);
									if (statusListBox != null)
									{
										statusListBox.Items.Add(text6);
									}
									if (UseLogFile)
									{
										LogWriter.LogWrite(LogFile, text6, true, true);
									}
								}
							}
						}
					}
				}
				return reported;
			}
			// Copy mode: same first-success-wins rule as the cut-list copy, at document or
			// configuration level.
			int nameIndex = 0;
			while (nameIndex < mergeNames.Length)
			{
				if (ContainsIgnoreCase(propertyNames, mergeNames[nameIndex]))
				{
					if (string.IsNullOrEmpty(configurationName))
					{
						SwDmCustomInfoType type3 = SwDmCustomInfoType.swDmCustomInfoUnknown;
						string copiedValue = swDocMgrDoc.GetCustomProperty(mergeNames[nameIndex], out type3);
						if (!string.IsNullOrEmpty(copiedValue))
						{
							swDocMgrDoc.DeleteCustomProperty(propertyToAdd);
							// type3 carries the source property's type into the copy.
							if (swDocMgrDoc.AddCustomProperty(propertyToAdd, type3, copiedValue))
							{
								string text8 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(48068) + mergeNames[nameIndex] + StringResources.StringTable.LookupString(50776);
								if (statusListBox != null)
								{
									statusListBox.Items.Add(text8);
								}
								if (UseLogFile)
								{
									LogWriter.LogWrite(LogFile, text8, true, true);
								}
								reported = true;
								bAppliedOne = true;
								break;
							}
							// A failed add is reported and the loop continues with the next source
							// name.
							string text9 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(48068) + mergeNames[nameIndex] + StringResources.StringTable.LookupString(50918);
							if (statusListBox != null)
							{
								statusListBox.Items.Add(text9);
							}
							if (UseLogFile)
							{
								LogWriter.LogWrite(LogFile, text9, true, true);
							}
						}
					}
					else
					{
						// The configuration is looked up again for every source name, and values
						// are only copied when it exists.
						SwDMConfigurationMgr configurationManager2 = swDocMgrDoc.ConfigurationManager;
						if (configurationManager2.GetConfigurationCount() > 0)
						{
							object configurationNames2 = configurationManager2.GetConfigurationNames();
							if (ContainsIgnoreCase((string[])configurationNames2, configurationName))
							{
								SwDMConfiguration14 swDMConfiguration3 = (SwDMConfiguration14)configurationManager2.GetConfigurationByName(configurationName);
								if (swDMConfiguration3 != null)
								{
									SwDmCustomInfoType type3 = SwDmCustomInfoType.swDmCustomInfoUnknown;
									string copiedValue = swDMConfiguration3.GetCustomProperty(mergeNames[nameIndex], out type3);
									if (!string.IsNullOrEmpty(copiedValue))
									{
										swDMConfiguration3.DeleteCustomProperty(propertyToAdd);
										if (swDMConfiguration3.AddCustomProperty(propertyToAdd, type3, copiedValue))
										{
											string text10 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(48068) + mergeNames[nameIndex] + StringResources.StringTable.LookupString(50776);
											if (statusListBox != null)
											{
												statusListBox.Items.Add(text10);
											}
											if (UseLogFile)
											{
												LogWriter.LogWrite(LogFile, text10, true, true);
											}
											reported = true;
											bAppliedOne = true;
											break;
										}
										string text11 = StringResources.StringTable.LookupString(51064) + propertyToAdd + StringResources.StringTable.LookupString(48068) + mergeNames[nameIndex] + StringResources.StringTable.LookupString(50918);
										if (statusListBox != null)
										{
											statusListBox.Items.Add(text11);
										}
										if (UseLogFile)
										{
											LogWriter.LogWrite(LogFile, text11, true, true);
										}
									}
								}
							}
						}
					}
				}
				nameIndex++;
			}
			return reported;
		}

		/// <summary>
		/// Returns true only when the document, or the named configuration, has at least one custom
		/// property. Otherwise it returns false with both out arrays null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool GetAllPropertyNamesAndValues(SwDMDocument22 swDocMgrDoc, string configurationName, out string[] propertyNames, out string[] propertyValues)
		{
			bool result = false;
			propertyNames = null;
			propertyValues = null;
			if (swDocMgrDoc != null)
			{
				if (string.IsNullOrEmpty(configurationName))
				{
					if (swDocMgrDoc.GetCustomPropertyCount() > 0)
					{
						object names = null;
						object types = null;
						object linkedTo = null;
						object values = null;
						// The call fills four parallel arrays as objects, which are cast to string
						// arrays here.
						swDocMgrDoc.GetAllCustomPropertyNamesAndValues(out names, out types, out linkedTo, out values);
						propertyNames = (string[])names;
						propertyValues = (string[])values;
						result = true;
					}
				}
				else
				{
					SwDMConfigurationMgr2 swDMConfigurationMgr = (SwDMConfigurationMgr2)swDocMgrDoc.ConfigurationManager;
					SwDMConfigurationError swDMConfigurationError = SwDMConfigurationError.SwDMConfigurationError_None;
					// The configuration path goes on only if the count is positive and no
					// configuration error is reported.
					if (swDMConfigurationMgr.GetConfigurationCount2(out swDMConfigurationError) > 0 && swDMConfigurationError == SwDMConfigurationError.SwDMConfigurationError_None)
					{
						object configurationNames = swDMConfigurationMgr.GetConfigurationNames();
						// The name is checked against the configuration list before
						// GetConfigurationByName is called.
						if (ContainsIgnoreCase((string[])configurationNames, configurationName))
						{
							SwDMConfiguration swDMConfiguration = swDMConfigurationMgr.GetConfigurationByName(configurationName);
							if (swDMConfiguration != null && swDMConfiguration.GetCustomPropertyCount() > 0)
							{
								object names = null;
								object types = null;
								object linkedTo = null;
								object values = null;
								((SwDMConfiguration4)swDMConfiguration).GetAllCustomPropertyNamesAndValues(out names, out types, out linkedTo, out values);
								propertyNames = (string[])names;
								// At configuration level the values come from the third out array, linkedTo.
								// The two calls return their arrays in different positions.
								propertyValues = (string[])linkedTo;
								result = true;
							}
						}
					}
				}
			}

			return result;
		}

		/// <summary>
		/// An empty configurationName means the active configuration. Returns the first cut-list
		/// item whose name equals itemName ignoring case, with its property names in names and the
		/// matching values in values. It returns null, with both outs null, on a configuration
		/// error or when no item matches.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private SwDMCutListItem FindCutListItem(SwDMDocument22 swDocMgrDoc, string configurationName, string itemName, out string[] names, out string[] values)
		{
			names = null;
			values = null;
			if (swDocMgrDoc == null)
			{
				return null;
			}
			string configName;
			SwDMConfigurationMgr configurationManager = swDocMgrDoc.ConfigurationManager;
			SwDMConfigurationMgr2 config_mgr = (SwDMConfigurationMgr2)configurationManager;
			if (string.IsNullOrEmpty(configurationName))
			{
				configName = configurationManager.GetActiveConfigurationName();
			}
			else
			{
				configName = configurationName;
			}
			SwDMConfigurationError swDMConfigurationError = SwDMConfigurationError.SwDMConfigurationError_None;
			// The error comes back through the out parameter, and only SwDMConfigurationError_None
			// continues.
			SwDMConfiguration16 swDMConfiguration = (SwDMConfiguration16)config_mgr.GetConfigurationByName2(configName, out swDMConfigurationError);
			if (swDMConfigurationError == SwDMConfigurationError.SwDMConfigurationError_None)
			{
				object[] cutListItems = swDMConfiguration.GetCutListItems();
				if (cutListItems != null)
				{
					int i = 0;
					while (i < cutListItems.GetLength(0))
					{
						// Both sides are lower-cased before comparing, so the match ignores case
						// using the current culture's rules.
						if (((SwDMCutListItem)cutListItems[i]).Name.ToLower().Equals(itemName.ToLower()))
						{
							names = (string[])((SwDMCutListItem)cutListItems[i]).GetCustomPropertyNames();
							// values[j] holds the value of names[j], so the two arrays stay
							// parallel.
							values = new string[names.GetLength(0)];
							int j = 0;
							while (j < names.GetLength(0))
							{
								SwDmCustomInfoType type = SwDmCustomInfoType.swDmCustomInfoText;
								string value = string.Empty;
								values[j] = ((SwDMCutListItem2)cutListItems[i]).GetCustomPropertyValue2(names[j], out type, out value);
								j++;
							}
							return (SwDMCutListItem)cutListItems[i];
						}
						i++;
					}
				}
			}
			return null;
		}

		/// <summary>
		/// Fills itemNames with the name of every cut-list item in the resolved configuration, the
		/// active one when configurationName is empty. result is set inside the loop, so a
		/// configuration with zero items returns false even though itemNames is then an empty array
		/// rather than null.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool GetCutListItemNames(SwDMDocument22 swDocMgrDoc, string configurationName, string itemName, out string[] itemNames)
		{
			bool result = false;
			itemNames = null;
			if (swDocMgrDoc == null)
			{
				return result;
			}
			string configName;
			SwDMConfigurationMgr configurationManager = swDocMgrDoc.ConfigurationManager;
			SwDMConfigurationMgr2 config_mgr = (SwDMConfigurationMgr2)configurationManager;
			if (string.IsNullOrEmpty(configurationName))
			{
				configName = configurationManager.GetActiveConfigurationName();
			}
			else
			{
				configName = configurationName;
			}
			SwDMConfigurationError swDMConfigurationError = SwDMConfigurationError.SwDMConfigurationError_None;
			SwDMConfiguration16 swDMConfiguration = (SwDMConfiguration16)config_mgr.GetConfigurationByName2(configName, out swDMConfigurationError);
			if (swDMConfigurationError == SwDMConfigurationError.SwDMConfigurationError_None)
			{
				object[] cutListItems = swDMConfiguration.GetCutListItems();
				if (cutListItems != null)
				{
					itemNames = new string[cutListItems.GetLength(0)];
					int i = 0;
					while (i < cutListItems.GetLength(0))
					{
						itemNames[i] = ((SwDMCutListItem)cutListItems[i]).Name;
						result = true;
						i++;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Any nonzero whatData enables substitution; 0 returns the value untouched. Tokens are
		/// collected first, their replacements are built in a first pass, and they are substituted
		/// in order in a second pass.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string ResolvePropertyTokens(string item, string config, string value, int whatData, string formula = "")
		{
			string result = value;
			if (whatData == 0)
			{
				return result;
			}
			StringCollection tokens = new StringCollection();
			StringCollection replacements = new StringCollection();
			// The same string-table entry is used as both the opening and closing delimiter. With
			// no matches, the value is returned unchanged.
			if (ExtractDelimitedMatches(StringResources.StringTable.LookupString(9888), StringResources.StringTable.LookupString(9888), value, 0, ref tokens) == 0)
			{
				return result;
			}
			int searchStart = 0;
			StringEnumerator enumerator = tokens.GetEnumerator();
			while (enumerator.MoveNext())
			{
				string token = enumerator.Current;
				// searchStart carries the end of the previous match, so repeated identical tokens
				// are checked at successive occurrences rather than always at the first one.
				bool excluded = IsPrecededBy(value, token, StringResources.StringTable.LookupString(51274), ref searchStart);
				// IndexOf returning 0 means the token starts with the prefix. Only these tokens
				// use the configuration, and only these are affected by the preceding-marker
				// check.
				if (token.IndexOf(StringResources.StringTable.LookupString(9894), 0) == 0)
				{
					if (!excluded)
					{
						string built = "";
						BuildPropertyString(token, item, config, out built, formula);
						replacements.Add(built);
					}
					else
					{
						// An empty replacement makes the second pass skip the token, leaving its
						// text in place.
						replacements.Add("");
					}
				}
				else
				{
					// Other tokens are always built, with an empty configuration, whether or not a
					// marker precedes them.
					string built = "";
					BuildPropertyString(token, item, "", out built, formula);
					replacements.Add(built);
				}
			}
			// The second pass searches the string as it is being rewritten, so its position
			// restarts at 0.
			searchStart = 0;
			int i = 0;
			while (i < tokens.Count)
			{
				string token = tokens[i];
				string replacement = replacements[i];
				// tokens and replacements were filled in the same order, so index i pairs each
				// token with its own replacement.
				int index = value.IndexOf(token, searchStart);
				if (index > -1)
				{
					if (string.IsNullOrEmpty(replacement))
					{
						searchStart = index + token.Length;
					}
					else
					{
						// Example: in "ab" + T + "cd" + T with T five characters long, the first T
						// is found at 2. Replacing it with "xyz" sets searchStart to 5, and the
						// next search finds the second T at 7, its position after the shift.
						value = value.Substring(0, index) + replacement + value.Substring(index + token.Length);
						// Moving past the inserted text keeps a replacement that happens to
						// contain a token from being substituted again.
						searchStart = index + replacement.Length;
					}
				}
				i++;
			}
			result = value;
			return result;
		}

		/// <summary>
		/// Looks for findValue from lastEnd and reports whether beforeString sits directly before
		/// it. If any input is empty or findValue is not found, it returns false and lastEnd is
		/// unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool IsPrecededBy(string value, string findValue, string beforeString, ref int lastEnd)
		{
			bool result = false;
			if (string.IsNullOrEmpty(beforeString))
			{
				return result;
			}
			if (string.IsNullOrEmpty(findValue))
			{
				return result;
			}
			if (string.IsNullOrEmpty(value))
			{
				return result;
			}
			int length = beforeString.Length;
			int index = value.IndexOf(findValue, lastEnd);
			if (index > -1)
			{
				// The first test keeps Substring from starting below 0. Example: value "#!T",
				// findValue "T", beforeString "#!" gives index 2, length 2, and Substring(0, 2)
				// equals "#!", so the result is true.
				if (index - length > -1 && value.Substring(index - length, length) == beforeString)
				{
					result = true;
				}
				// lastEnd moves past the match even when no marker precedes it, so the next call
				// with the same token checks the next occurrence.
				lastEnd = index + findValue.Length;
			}
			return result;
		}
	}
}
