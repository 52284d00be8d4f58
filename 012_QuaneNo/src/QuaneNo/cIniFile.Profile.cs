/*
 * Each of the four profile calls reads the whole file into a list of lines and finds the section
 * by its bracketed header. The section runs until the next line that starts with "[", or to the
 * end of the file. Reads work inside that range, and writes change the list and then save every
 * line back. No state is kept between calls, so each call sees the file as the last write left it.
 * Text is read and written in Encoding.Default.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace QuaneNo
{
    // The Windows profile API's that cIniFile uses, on the INI file's text, so that they work
    // where the system has none (Mono on Linux). They keep the API's rules: sections and keys
    // match case-insensitively, a missing file or section reads as empty, writing creates the
    // file and the section, a null key removes the section and a null value removes the key.
    public partial class cIniFile
    {
        /// <summary>
        /// Always returns 1. An error from reading or writing the file comes out as an exception,
        /// not as a zero result.
        /// </summary>
        static long WritePrivateProfileString(string section, string key, string val, string filePath)
        {
            List<string> lines = ReadProfileLines(filePath);
            int start = FindProfileSection(lines, section);
            // Removes the header and every line up to the next section. The file is written even
            // when the section was missing, so an absent file is created empty.
            if (key == null)
            {
                if (start >= 0)
                    lines.RemoveRange(start, ProfileSectionEnd(lines, start) - start);
                WriteProfileLines(filePath, lines);
                return 1;
            }
            if (start < 0)
            {
                // Removing a key from a missing section leaves the file as it was, without writing
                // it.
                if (val == null)
                    return 1;
                lines.Add("[" + section + "]");
                start = lines.Count - 1;
            }
            int end = ProfileSectionEnd(lines, start);
            int found = FindProfileKey(lines, start, end, key);
            if (val == null)
            {
                if (found >= 0)
                    lines.RemoveAt(found);
            }
            else if (found >= 0)
            {
                lines[found] = key + "=" + val;
            }
            else
            {
                // The new entry goes after the last non-blank line of the section, so blank lines
                // before the next header stay there. For example, with the header at 0, entries at
                // 1–2, a blank line at 3 and the next header at 4, it is inserted at 3.
                lines.Insert(LastProfileEntry(lines, start, end) + 1, key + "=" + val);
            }
            WriteProfileLines(filePath, lines);
            return 1;
        }

        static int GetPrivateProfileString(string section, string key, string def, StringBuilder retVal, int size, string filePath)
        {
            List<string> lines = ReadProfileLines(filePath);
            int start = FindProfileSection(lines, section);
            string value = def ?? "";
            if (start >= 0)
            {
                int found = FindProfileKey(lines, start, ProfileSectionEnd(lines, start), key);
                if (found >= 0)
                    value = ProfileValue(lines[found]);
            }
            // Keeps at most size - 1 characters, leaving room for the caller's terminator. For
            // example, size 5 and "abcdefg" give "abcd" and return 4, and a size of 0 or 1 gives
            // an empty result.
            if (value.Length > size - 1)
                value = value.Substring(0, Math.Max(0, size - 1));
            retVal.Clear();
            retVal.Append(value);
            return value.Length;
        }

        static int GetPrivateProfileSection(string lpAppName, IntPtr lpszReturnBuffer, int nSize, string lpFileName)
        {
            List<string> lines = ReadProfileLines(lpFileName);
            int start = FindProfileSection(lines, lpAppName);
            StringBuilder text = new StringBuilder();
            if (start >= 0)
            {
                // Blank lines and lines starting with ";" are skipped. Every other line is passed
                // on trimmed and whole, so a line without "=" is passed on too.
                for (int i = start + 1; i < ProfileSectionEnd(lines, start); i++)
                {
                    string line = lines[i].Trim();
                    if (line.Length > 0 && !line.StartsWith(";"))
                        text.Append(line).Append('\0');
                }
            }
            // Like the API: the entries each end in a null and one more null ends the list; when
            // they do not fit, the buffer holds what fits and the result is nSize - 2.
            int count = text.Length;
            // Example: entries "a=1" and "b=2" make 8 characters. With nSize 8, the test 9 > 8
            // holds, so the text is cut to "a=1\0b=", a null is added and the result is 6. The
            // final null then brings it to 8.
            if (count + 1 > nSize)
            {
                text.Length = nSize - 2;
                text.Append('\0');
                count = nSize - 2;
            }
            text.Append('\0');
            byte[] bytes = Encoding.Default.GetBytes(text.ToString());
            // Copies at most nSize bytes into the caller's buffer.
            Marshal.Copy(bytes, 0, lpszReturnBuffer, Math.Min(bytes.Length, nSize));
            return count;
        }

        static bool WritePrivateProfileSection(string lpAppName, string lpString, string lpFileName)
        {
            List<string> lines = ReadProfileLines(lpFileName);
            int start = FindProfileSection(lines, lpAppName);
            if (start < 0)
            {
                lines.Add("[" + lpAppName + "]");
                start = lines.Count - 1;
            }
            // Every line of the section, comments and blanks included, is replaced by the given
            // entries. Empty pieces between doubled nulls are dropped.
            lines.RemoveRange(start + 1, ProfileSectionEnd(lines, start) - start - 1);
            string[] entries = (lpString ?? "").Split(new[] { '\0' }, StringSplitOptions.RemoveEmptyEntries);
            lines.InsertRange(start + 1, entries);
            WriteProfileLines(lpFileName, lines);
            return true;
        }

        static List<string> ReadProfileLines(string filePath)
        {
            return File.Exists(filePath) ? File.ReadAllLines(filePath, Encoding.Default).ToList() : new List<string>();
        }

        static void WriteProfileLines(string filePath, List<string> lines)
        {
            File.WriteAllLines(filePath, lines, Encoding.Default);
        }

        static int FindProfileSection(List<string> lines, string section)
        {
            return lines.FindIndex(l => string.Equals(l.Trim(), "[" + section + "]", StringComparison.OrdinalIgnoreCase));
        }

        static int ProfileSectionEnd(List<string> lines, int start)
        {
            // Any line whose trimmed start is "[" ends the section, even if it is not a
            // well-formed header.
            int next = lines.FindIndex(start + 1, l => l.TrimStart().StartsWith("["));
            return next < 0 ? lines.Count : next;
        }

        static int FindProfileKey(List<string> lines, int start, int end, string key)
        {
            for (int i = start + 1; i < end; i++)
            {
                int equals = lines[i].IndexOf('=');
                // Requiring equals > 0 skips lines with no "=" and lines that start with "=".
                if (equals > 0 && string.Equals(lines[i].Substring(0, equals).Trim(), key, StringComparison.OrdinalIgnoreCase))
                    return i;
            }
            return -1;
        }

        static int LastProfileEntry(List<string> lines, int start, int end)
        {
            int last = start;
            for (int i = start + 1; i < end; i++)
                if (lines[i].Trim().Length > 0)
                    last = i;
            return last;
        }

        static string ProfileValue(string line)
        {
            string value = line.Substring(line.IndexOf('=') + 1).Trim();
            // A single matching pair of double or single quotes is stripped. For example, "a b" in
            // double quotes becomes a b, while mismatched quotes are kept.
            if (value.Length >= 2 && (value[0] == '"' && value[value.Length - 1] == '"' || value[0] == '\'' && value[value.Length - 1] == '\''))
                value = value.Substring(1, value.Length - 2);
            return value;
        }
    }
}
