/*
 * Flattens a registry key tree into INI text, depth first. Write opens the root key and names its
 * section after the last path segment. Collect recurses through the subkeys and gathers entries
 * into case-insensitive sections while recording the order in which they first appear. ValueText
 * turns each raw value into one line of text. The file is written only after the whole tree has
 * been read, and any exception during reading or writing makes Write return false.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Microsoft.Win32;

namespace DraveTraLibrary
{
    /// <summary>Writes a registry key under HKEY_CURRENT_USER with all its subkeys into an INI
    /// file: one section per key, named by the key's own name (the last part of its path), one
    /// "name=value" line per value. Keys of the same name share one section (the first value of a
    /// name wins). DWORDs are written as numbers, multi-strings joined with "|", binary as hex.</summary>
    public static class RegistryIniDump
    {
        public static bool Write(string regPath, string iniFile)
        {
            try
            {
                // The single-argument OpenSubKey opens the key read-only. A missing key returns
                // false without creating the file.
                using (RegistryKey root = Registry.CurrentUser.OpenSubKey(regPath))
                {
                    if (root == null)
                        return false;
                    List<string> order = new List<string>();
                    Dictionary<string, List<KeyValuePair<string, string>>> sections = new Dictionary<string, List<KeyValuePair<string, string>>>(StringComparer.OrdinalIgnoreCase);
                    // The root section name is the text after the last backslash, ignoring a
                    // trailing one. For example, @"Software\DraveTra\PWTools\FenriTix\" is trimmed
                    // to "...\FenriTix" and gives "FenriTix". A path with no backslash has
                    // LastIndexOf -1, so the start index is 0 and the whole path is used.
                    Collect(root, regPath.TrimEnd('\\').Substring(regPath.TrimEnd('\\').LastIndexOf('\\') + 1), order, sections);

                    StringBuilder text = new StringBuilder();
                    // Sections are written in the order the list recorded them, not in the
                    // dictionary's enumeration order.
                    foreach (string section in order)
                    {
                        text.Append('[').Append(section).Append("]\r\n");
                        foreach (KeyValuePair<string, string> entry in sections[section])
                            text.Append(entry.Key).Append('=').Append(entry.Value).Append("\r\n");
                        text.Append("\r\n");
                    }
                    // The file is written as UTF-8 without a byte order mark and replaces any
                    // existing file as a whole.
                    File.WriteAllText(iniFile, text.ToString(), new UTF8Encoding(false));
                    return true;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        private static void Collect(RegistryKey key, string name, List<string> order, Dictionary<string, List<KeyValuePair<string, string>>> sections)
        {
            List<KeyValuePair<string, string>> entries;
            // A subkey whose name matches an earlier section, ignoring case, appends to that
            // section instead of starting a new one.
            if (!sections.TryGetValue(name, out entries))
            {
                entries = new List<KeyValuePair<string, string>>();
                sections.Add(name, entries);
                order.Add(name);
            }
            foreach (string valueName in key.GetValueNames())
            {
                // The unnamed default value is skipped. A name already present in the shared
                // section, ignoring case, keeps its earlier value.
                if (valueName.Length == 0 || entries.Exists(e => string.Equals(e.Key, valueName, StringComparison.OrdinalIgnoreCase)))
                    continue;
                // DoNotExpandEnvironmentNames writes expandable strings with their %VAR%
                // references exactly as stored.
                entries.Add(new KeyValuePair<string, string>(valueName, ValueText(key.GetValue(valueName, "", RegistryValueOptions.DoNotExpandEnvironmentNames))));
            }
            foreach (string subKeyName in key.GetSubKeyNames())
            {
                using (RegistryKey subKey = key.OpenSubKey(subKeyName))
                {
                    if (subKey != null)
                        Collect(subKey, subKeyName, order, sections);
                }
            }
        }

        private static string ValueText(object value)
        {
            string[] lines = value as string[];
            if (lines != null)
                return string.Join("|", lines);
            byte[] bytes = value as byte[];
            // Binary values become hex digits without separators, for example bytes 0x0A, 0xFF
            // become "0AFF".
            if (bytes != null)
                return BitConverter.ToString(bytes).Replace("-", "");
            // Numbers and all other values go through invariant-culture conversion. Carriage
            // returns are removed and line feeds become spaces so each value stays on its one INI
            // line, for example "a\r\nb" becomes "a b".
            return Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture).Replace("\r", "").Replace("\n", " ");
        }
    }
}
