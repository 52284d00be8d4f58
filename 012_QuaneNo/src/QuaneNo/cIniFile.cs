using System;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.Win32;


namespace QuaneNo
{
    // In order to get a feel for the .ini file format pls refer to http://en.wikipedia.org/wiki/INI_file


    /// <summary>
    /// an INI file encapsulation class
    /// </summary>
    public partial class cIniFile
    {

        // The profile API's that are needed (WritePrivateProfileString, GetPrivateProfileString,
        // GetPrivateProfileSection, WritePrivateProfileSection) are in cIniFile.Profile.cs.

        private string filename;

        /// <summary>
        /// This is the inifile property
        /// </summary>
        public String INIFilename
        {
            set
            {
                this.filename = value;
            }
            get
            {
                return this.filename;
            }
        }

        /// <summary>
        /// INIFile Constructor.
        /// </summary>
        /// <param name="filename">The filename - a string which contains the full pathname of the ini file to read from/write to.</param> 
        public cIniFile(String filename)

        {
            this.INIFilename = filename;
        }

        /// <summary>
        /// writes a value into the ini.file
        /// </summary>
        /// <param name="Section">The Section - a string which holds the section you want to write to, e.g. "[COLORS]"</param>
        /// <param name="Key">The Key - a string which holds the key you want to write to, e.g. BACKGROUND</param>
        /// <param name="Value">The Value - a string which holds the value XXXX.</param>
        public void IniWriteValue(String Section, String Key, String Value)
        {
            // With a null Key the API removes the whole section; with a null Value it removes only
            // that key.
            WritePrivateProfileString(Section, Key, Value, this.INIFilename);
        }

        public void IniWriteSection(String Section, String lpString)
        {
            // Replaces the whole section with lpString, whose entries are null-separated key=value
            // pairs.
            WritePrivateProfileSection(Section, lpString, this.INIFilename);
        }

        /// <summary>
        /// reads a value, given a section and key
        /// </summary>
        /// <param name="Section">The Section - a string which holds the section you want to read from, e.g. "[COLORS]"</param>
        /// <param name="Key">The Key - a string which holds the key you want to read from, e.g. BACKGROUND</param>
        /// <returns></returns>
        public String IniReadValue(String Section, String Key)
        {

            // The API fills at most 255 chars including the terminator, so values longer than 254
            // chars come back cut short.
            StringBuilder temp = new StringBuilder(255);

            // A missing key gives the empty default, so an absent key reads the same as an empty
            // value.
            int i = GetPrivateProfileString(Section, Key, "", temp,
                                            255, this.INIFilename);
            return temp.ToString();
        }

        /// <summary>
        /// Returns true with one "key=value" string per entry, or false with section null.
        /// </summary>
        public bool ReadSection(string SectionName, out string[] section)
        {
            section = null;
            int maxsize = Int16.MaxValue;
            // The buffer is 32767 times two bytes, 65534 in all, and is freed on both return
            // paths.
            IntPtr pReturnedString = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(maxsize * 2);
            int bytesReturned = GetPrivateProfileSection(SectionName, pReturnedString, maxsize, INIFilename);
            // A result of nSize minus 2 means the buffer was too small for the section, and zero
            // means the section is missing or empty. Both return false and leave section null.
            if (bytesReturned == (maxsize - 2) || bytesReturned == 0)
            {
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pReturnedString);
                return false;
            }

            // The buffer holds key=value entries, each ending in a null. Dropping the last counted
            // char removes the final entry's terminator, so Split yields one element per entry
            // with no trailing empty string.
            string returnedString = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(pReturnedString, (int)bytesReturned - 1);
            section = returnedString.Split('\0');
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pReturnedString);
            return true;
        }
    }
}
