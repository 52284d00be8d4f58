// TEMPORARY, branch issue4 only: stands for what issue3's cDraveTraLibrary.cs declares (its
// fields, constructor, GetDataPath, LoadINIFile and GetINIFileEntryValue, in issue3's form, with
// GetDataPath taking a folder set by SetDataPath first and LoadINIFile reading case-insensitively), so that
// cDraveTraLibrary.Part2.cs and its tests compile here. The lead drops this file at the merge.
using System;
using System.IO;
using IniParser;
using IniParser.Model;

namespace DraveTraLibrary.Interface
{
    public partial class cDraveTraLibrary
    {
        private IniData iniData;
        private readonly string productName;

        public cDraveTraLibrary(object swApp, bool languageFlag, string appKey, string version, string productName, string folder, string extra)
        {
            this.productName = productName;
        }

        public bool GetDataPath(string key, ref string path)
        {
            string setPath = DataPathSetting.Read(key);
            string dataPath = setPath != "" ? setPath : Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraveTra", key);
            Directory.CreateDirectory(dataPath);
            path = dataPath;
            return true;
        }

        public bool LoadINIFile(string path)
        {
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return false;
            try
            {
                // Sections and keys match in any letter case, as Windows reads INI files (and Mono
                // keeps registry key names in lower case, so a dump's sections are lower case).
                FileIniDataParser parser = new FileIniDataParser();
                parser.Parser.Configuration.CaseInsensitive = true;
                iniData = parser.ReadFile(path);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public string GetINIFileEntryValue(string section, string key)
        {
            if (iniData == null || !iniData.Sections.ContainsSection(section))
                return "";
            return iniData[section][key] ?? "";
        }
    }
}
