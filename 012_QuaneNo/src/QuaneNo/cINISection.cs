/*
 * Holds one INI section as parallel string lists and converts between those lists and the parent
 * file object. ReadIniSection asks the parent cIniFile for the section's raw lines and sorts each
 * one into a list: plain key/value lists, exclude lists for lines wrapped in parentheses, and
 * config name/value lists split at a comma. It picks the handling for each line by comparing the
 * section name with entries of StringTable. WriteIniSection walks those lists back into one text
 * block and hands it to the parent. Between the two, callers can read or replace each list through
 * the Get/Set pairs.
 */
using System;
using System.Collections.Specialized;
using System.Runtime.CompilerServices;
using StringTable = StringResources.StringTable;

namespace QuaneNo
{
    public class cINISection
    {
        /// <summary>
        /// Parent file that supplies raw lines on read and receives the built text on write. It is
        /// set only when the constructor gets a non-null argument.
        /// </summary>
        private cIniFile objParentIniFile;
        private string sSectionName;

        /// <summary>
        /// Flag kept for callers through ActionActivated; no other member here reads or writes it.
        /// </summary>
        private bool mActionActivated;

        /// <summary>
        /// Keys and values are index-paired: every read step that adds a key also adds exactly one
        /// value, which is empty for key-only sections.
        /// </summary>
        private StringCollection sSectionKeys;
        private StringCollection sSectionValues;
        /// <summary>
        /// Exclude lists hold the contents of parenthesized lines, again with one value per key.
        /// The value is empty when the section stores the key only.
        /// </summary>
        private StringCollection sSectionKeysExclude;
        private StringCollection sSectionValuesExclude;
        /// <summary>
        /// Config lists hold a value split at its first comma, so value "x,y" gives config name "x"
        /// and config value "y".
        /// </summary>
        private StringCollection sSectionConfigNames;
        private StringCollection sSectionConfigValues;

        public string SectionName
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return sSectionName;
            }
        }

        public bool ActionActivated
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return mActionActivated;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                mActionActivated = value;
            }
        }

        /// <summary>
        /// Copies into a new array, so changing the result leaves the section's list untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] GetKeys()
        {
            string[] arrStr = new string[sSectionKeys.Count];
            sSectionKeys.CopyTo(arrStr, 0);
            return arrStr;
        }

        /// <summary>
        /// Replaces the whole list, and calling with no argument or null empties it. The paired
        /// values list is not changed here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetKeys(string[] arr = null)
        {
            sSectionKeys.Clear();
            if (arr != null)
            {
                sSectionKeys.AddRange(arr);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] GetValues()
        {
            string[] arrStr = new string[sSectionValues.Count];
            sSectionValues.CopyTo(arrStr, 0);
            return arrStr;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetValues(string[] arr = null)
        {
            sSectionValues.Clear();
            if (arr != null)
            {
                sSectionValues.AddRange(arr);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] GetKeysExclude()
        {
            string[] arrStr = new string[sSectionKeysExclude.Count];
            sSectionKeysExclude.CopyTo(arrStr, 0);
            return arrStr;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetKeysExclude(string[] arr = null)
        {
            sSectionKeysExclude.Clear();
            if (arr != null)
            {
                sSectionKeysExclude.AddRange(arr);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] GetValuesExclude()
        {
            string[] arrStr = new string[sSectionValuesExclude.Count];
            sSectionValuesExclude.CopyTo(arrStr, 0);
            return arrStr;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetValuesExclude(string[] arr = null)
        {
            sSectionValuesExclude.Clear();
            if (arr != null)
            {
                sSectionValuesExclude.AddRange(arr);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] GetConfigNames()
        {
            string[] arrStr = new string[sSectionConfigNames.Count];
            sSectionConfigNames.CopyTo(arrStr, 0);
            return arrStr;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetConfigNames(string[] arr = null)
        {
            sSectionConfigNames.Clear();
            if (arr != null)
            {
                sSectionConfigNames.AddRange(arr);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] GetConfigValues()
        {
            string[] arrStr = new string[sSectionConfigValues.Count];
            sSectionConfigValues.CopyTo(arrStr, 0);
            return arrStr;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetConfigValues(string[] arr = null)
        {
            sSectionConfigValues.Clear();
            if (arr != null)
            {
                sSectionConfigValues.AddRange(arr);
            }
        }

        /// <summary>
        /// All six lists are created before the null check, so the Get/Set methods work even
        /// without a parent. The parent and the empty section name are set only for a non-null
        /// argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public cINISection(cIniFile IniFile)
        {
            sSectionKeys = new StringCollection();
            sSectionValues = new StringCollection();
            sSectionKeysExclude = new StringCollection();
            sSectionValuesExclude = new StringCollection();
            sSectionConfigNames = new StringCollection();
            sSectionConfigValues = new StringCollection();

            if (IniFile == null)
            {
                return;
            }

            objParentIniFile = IniFile;
            sSectionName = "";
        }

        /// <summary>
        /// Loads the named section and returns false with errmsg filled at the first malformed
        /// line, or true otherwise. Entries are appended to whatever the lists already hold, and on
        /// failure the entries from earlier lines stay.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool ReadIniSection(string Section, out string errmsg)
        {
            errmsg = "";

            string[] sKeyValues = null;

            sSectionName = Section;
            objParentIniFile.ReadSection(Section, out sKeyValues);

            // A null result from the parent counts as success with nothing added; sSectionName has
            // already been set to Section.
            if (sKeyValues == null)
            {
                return true;
            }

            for (int i = 0; i < sKeyValues.GetLength(0); i++)
            {

                bool ExtraIsFunction = false;
                string sLine = sKeyValues[i];

                // Sections equal to any of these four table strings never treat a line as
                // parenthesized, so such lines fall through to the key/value handling below.
                bool NoFunctionLines = sSectionName.Equals(StringTable.LookupString(8578)) ||
                    sSectionName.Equals(StringTable.LookupString(8606)) ||
                    sSectionName.Equals(StringTable.LookupString(8642)) ||
                    sSectionName.Equals(StringTable.LookupString(8670));

                if (NoFunctionLines == false)
                {
                    ExtraIsFunction = ExtraIsFunctionLine(sLine);
                }
                if (ExtraIsFunction == true)
                {
                    // ExtraIsFunctionLine guarantees at least two characters after trimming, so
                    // dropping the first and last is in range. "(a=b)" gives "a=b", while "()"
                    // gives "" and is skipped.
                    string sInner = sLine.Trim();
                    sInner = sInner.Substring(1, sInner.Length - 2);
                    if (sInner == "")
                    {
                        continue;
                    }

                    // Sections in this list keep the whole inner text as an exclude key with an
                    // empty value.
                    if (sSectionName.Equals(StringTable.LookupString(8700)) ||
                        sSectionName.Equals(StringTable.LookupString(9428)) ||
                        sSectionName.Equals(StringTable.LookupString(8730)) ||
                        sSectionName.Equals(StringTable.LookupString(9458)) ||
                        sSectionName.Equals(StringTable.LookupString(8802)) ||
                        sSectionName.Equals(StringTable.LookupString(8856)) ||
                        sSectionName.Equals(StringTable.LookupString(9496)) ||
                        sSectionName.Equals(StringTable.LookupString(8768)) ||
                        sSectionName.Equals(StringTable.LookupString(9522)) ||
                        sSectionName.Equals(StringTable.LookupString(9550)) ||
                        sSectionName.Equals(StringTable.LookupString(8886)) ||
                        sSectionName.Equals(StringTable.LookupString(8944)) ||
                        sSectionName.Equals(StringTable.LookupString(8670))
                        )
                    {
                        sSectionKeysExclude.Add(RemoveQuotesFromString(sInner));
                        sSectionValuesExclude.Add("");
                    }
                    else if (sSectionName.Equals(StringTable.LookupString(9586)) ||
                        sSectionName.Equals(StringTable.LookupString(8826)) ||
                        sSectionName.Equals(StringTable.LookupString(9616)) ||
                        sSectionName.Equals(StringTable.LookupString(9642)) ||
                        sSectionName.Equals(StringTable.LookupString(8912)) ||
                        sSectionName.Equals(StringTable.LookupString(9674)) ||
                        sSectionName.Equals(StringTable.LookupString(8976)) ||
                        sSectionName.Equals(StringTable.LookupString(9006))
                        )
                    {
                        // Sections in this second list need key=value inside the parentheses,
                        // split at the first '=': "(a=b)" gives key "a" and value "b". An inner
                        // text with no '=' fails the read.
                        int eqExclude = sInner.IndexOf('=');
                        if (eqExclude <= -1)
                        {
                            errmsg = StringTable.LookupString(9034) + Section + StringTable.LookupString(9060) + sLine + StringTable.LookupString(9702);
                            return false;
                        }
                        sSectionKeysExclude.Add(RemoveQuotesFromString(sInner.Substring(0, eqExclude)));
                        sSectionValuesExclude.Add(RemoveQuotesFromString(sInner.Substring(eqExclude + 1)));
                    }
                    // Parenthesized lines in sections that match neither list are dropped here
                    // without being stored.
                    continue;
                }

                // Key-only sections: each non-blank line becomes a key, unsplit, with an empty
                // value.
                if (sSectionName.Equals(StringTable.LookupString(8700)) ||
                    sSectionName.Equals(StringTable.LookupString(8730)) ||
                    sSectionName.Equals(StringTable.LookupString(8768)))
                {
                    if (sLine.Trim() == "")
                    {
                        continue;
                    }
                    sSectionKeys.Add(RemoveQuotesFromString(sLine));
                    sSectionValues.Add("");
                    continue;
                }

                // Other lines split at their first '=', so "a=b=c" gives key "a" and value "b=c".
                // Lines without '=' are skipped silently.
                int eq = sLine.IndexOf('=');
                if (eq <= -1)
                {
                    continue;
                }
                sSectionKeys.Add(RemoveQuotesFromString(sLine.Substring(0, eq)));
                string sValue = RemoveQuotesFromString(sLine.Substring(eq + 1));
                sSectionValues.Add(sValue);

                // For these sections the value must also contain a comma. Each key added here then
                // gets a config pair or the read stops, which keeps the config lists index-aligned
                // with the keys read. On failure the key and value are already stored.
                if (
                    sSectionName.Equals(StringTable.LookupString(8802)) ||
                    sSectionName.Equals(StringTable.LookupString(8826)) ||
                    sSectionName.Equals(StringTable.LookupString(8856)) ||
                    sSectionName.Equals(StringTable.LookupString(8642)) ||
                    sSectionName.Equals(StringTable.LookupString(8886)) ||
                    sSectionName.Equals(StringTable.LookupString(8912)) ||
                    sSectionName.Equals(StringTable.LookupString(8944)) ||
                    sSectionName.Equals(StringTable.LookupString(8670)) ||
                    sSectionName.Equals(StringTable.LookupString(8976)) ||
                    sSectionName.Equals(StringTable.LookupString(9006))
                    )
                {
                    eq = sValue.IndexOf(',');
                    if (eq <= -1)
                    {
                        errmsg = StringTable.LookupString(9034) + Section + StringTable.LookupString(9060) + sLine + StringTable.LookupString(9112);
                        return false;
                    }
                    sSectionConfigNames.Add(sValue.Substring(0, eq));
                    sSectionConfigValues.Add(sValue.Substring(eq + 1));
                }

            }

            return true;
        }

        /// <summary>
        /// Strips one leading and one trailing copy of table string 9888 when both are present and
        /// the text does not start with table string 9894. A matching 5-character input returns its
        /// middle 3 characters, and null or empty input yields empty.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string RemoveQuotesFromString(string c)
        {
            if (string.IsNullOrEmpty(c))
            {
                return string.Empty;
            }

            if (c.StartsWith(StringTable.LookupString(9888)) && c.EndsWith(StringTable.LookupString(9888)) && !c.StartsWith(StringTable.LookupString(9894)))
            {
                return c.Substring(1, c.Length - 2);
            }

            return c;
        }

        /// <summary>
        /// Wraps the text in table string 9888 when it contains table string 9906 or 9888 itself.
        /// Null or empty input yields empty, so empty values are written as nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string AddStringQuotes(string c)
        {
            if (string.IsNullOrEmpty(c))
            {
                return string.Empty;
            }

            if (c.IndexOf(StringTable.LookupString(9906)) > -1 || c.IndexOf(StringTable.LookupString(9888)) > -1)
            {
                return StringTable.LookupString(9888) + c + StringTable.LookupString(9888);
            }

            return c;
        }

        /// <summary>
        /// Builds the section text from the lists and hands it to the parent. It returns true with
        /// an empty errmsg on every path.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool WriteIniSection(out string errmsg)
        {
            errmsg = "";

            // This call comes before the body is built, so it is made even when there are no keys.
            objParentIniFile.IniWriteValue(sSectionName, null, null);

            // With no keys nothing more is written, and that includes the exclude entries.
            if (sSectionKeys.Count == 0)
            {
                return true;
            }

            string iniSection = "";
            for (int i = 0; i < sSectionKeys.Count; i++)
            {
                // An empty key is left out together with its value.
                if (string.IsNullOrEmpty(sSectionKeys[i]))
                {
                    continue;
                }

                iniSection = iniSection + AddStringQuotes(sSectionKeys[i]);

                // Sections in this list write the key, table string 10036, then the plain value.
                // Sections in none of the three lists write the key alone.
                if (sSectionName.Equals(StringTable.LookupString(9586)) ||
                    sSectionName.Equals(StringTable.LookupString(9912)) ||
                    sSectionName.Equals(StringTable.LookupString(9936)) ||
                    sSectionName.Equals(StringTable.LookupString(9428)) ||
                    sSectionName.Equals(StringTable.LookupString(9458)) ||
                    sSectionName.Equals(StringTable.LookupString(9968)) ||
                    sSectionName.Equals(StringTable.LookupString(9998)) ||
                    sSectionName.Equals(StringTable.LookupString(8578)) ||
                    sSectionName.Equals(StringTable.LookupString(8606)) ||
                    sSectionName.Equals(StringTable.LookupString(9496)) ||
                    sSectionName.Equals(StringTable.LookupString(9616)) ||
                    sSectionName.Equals(StringTable.LookupString(9522)) ||
                    sSectionName.Equals(StringTable.LookupString(9550)) ||
                    sSectionName.Equals(StringTable.LookupString(9642)) ||
                    sSectionName.Equals(StringTable.LookupString(8886)) ||
                    sSectionName.Equals(StringTable.LookupString(8912)) ||
                    sSectionName.Equals(StringTable.LookupString(8944)) ||
                    sSectionName.Equals(StringTable.LookupString(8670)) ||
                    sSectionName.Equals(StringTable.LookupString(9674))
                    )
                {
                    iniSection = iniSection + StringTable.LookupString(10036) + AddStringQuotes(sSectionValues[i]);
                }
                else if (sSectionName.Equals(StringTable.LookupString(8802)) ||
                    sSectionName.Equals(StringTable.LookupString(8826)) ||
                    sSectionName.Equals(StringTable.LookupString(8856)) ||
                    sSectionName.Equals(StringTable.LookupString(8642)))
                {
                    // Joins config name and config value with table string 1112 and quotes the
                    // joined text as one unit. The config lists are read at the same index i as
                    // the key.
                    iniSection = iniSection + StringTable.LookupString(10036) + AddStringQuotes(sSectionConfigNames[i] + StringTable.LookupString(1112) + sSectionConfigValues[i]);
                }
                else if (sSectionName.Equals(StringTable.LookupString(9006)) ||
                    sSectionName.Equals(StringTable.LookupString(8976)))
                {
                    // Here the order is reversed: the plain value comes first, then the config
                    // name.
                    iniSection = iniSection + StringTable.LookupString(10036) + AddStringQuotes(sSectionValues[i] + StringTable.LookupString(1112) + sSectionConfigNames[i]);
                }

                // Each key entry ends with table string 10042.
                iniSection = iniSection + StringTable.LookupString(10042);

            }

            // Exclude entries come after all keys, each wrapped in table strings 10048 and 10054.
            // Empty exclude keys are skipped.
            for (int i = 0; i < sSectionKeysExclude.Count; i++)
            {
                if (!string.IsNullOrEmpty(sSectionKeysExclude[i]))
                {
                    iniSection = iniSection + StringTable.LookupString(10048) + AddStringQuotes(sSectionKeysExclude[i]);
                    // Only these sections append a value to the exclude entry; they are the same
                    // sections that read key=value inside parentheses.
                    if (sSectionName.Equals(StringTable.LookupString(9586)) ||
                        sSectionName.Equals(StringTable.LookupString(8826)) ||
                        sSectionName.Equals(StringTable.LookupString(9616)) ||
                        sSectionName.Equals(StringTable.LookupString(9642)) ||
                        sSectionName.Equals(StringTable.LookupString(8912)) ||
                        sSectionName.Equals(StringTable.LookupString(9674)) ||
                        sSectionName.Equals(StringTable.LookupString(8976)) ||
                        sSectionName.Equals(StringTable.LookupString(9006))
                        )
                    {
                        iniSection = iniSection + StringTable.LookupString(10036) + AddStringQuotes(sSectionValuesExclude[i]);
                    }
                    iniSection = iniSection + StringTable.LookupString(10054);
                }
            }

            // One more table string 10042 closes the whole block before it is passed to the
            // parent.
            iniSection = iniSection + StringTable.LookupString(10042);

            objParentIniFile.IniWriteSection(sSectionName, iniSection);

            return true;
        }

        /// <summary>
        /// Returns true only when the trimmed line starts with '(' and ends with ')'. "(x)" and
        /// "()" pass, while "(" fails because LastIndexOf gives -1 against Length-1 of 0, and blank
        /// lines return false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool ExtraIsFunctionLine(string ini_section_line)
        {
            string line = ini_section_line.Trim();

            if (string.IsNullOrEmpty(line))
            {
                return false;
            }

            if (line.IndexOf('(') == 0)
            {
                return line.LastIndexOf(')') == line.Length - 1;
            }
            return false;
        }
    }
}
