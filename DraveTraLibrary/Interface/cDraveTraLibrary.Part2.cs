using System.Collections;
using IniParser.Model;

namespace DraveTraLibrary.Interface
{
    /// <summary>The INI listing, registry dump, data-path setting and version texts of the
    /// library object (the rest of the class is in cDraveTraLibrary.cs).</summary>
    public partial class cDraveTraLibrary : IDraveTraLibrary
    {
        /// <summary>The loaded INI file's section names, null when no file is loaded.</summary>
        public ArrayList GetINISections()
        {
            if (iniData == null)
                return null;
            ArrayList sections = new ArrayList();
            foreach (SectionData section in iniData.Sections)
                sections.Add(section.SectionName);
            return sections;
        }

        /// <summary>Fills keys and values with the entries of section in the loaded INI file (in
        /// file order, same index for key and value) and returns their count.</summary>
        public int GetSectionKeysAndValues(string section, ref ArrayList keys, ref ArrayList values)
        {
            keys = new ArrayList();
            values = new ArrayList();
            if (iniData == null || !iniData.Sections.ContainsSection(section))
                return 0;
            foreach (KeyData entry in iniData.Sections.GetSectionData(section).Keys)
            {
                keys.Add(entry.KeyName);
                values.Add(entry.Value ?? "");
            }
            return keys.Count;
        }

        /// <summary>Dumps regPath (under HKEY_CURRENT_USER) with its subkeys into iniFile, in
        /// sections that LoadINIFile and GetINIFileEntryValue read back.</summary>
        public bool CreateINIFileFromRegistryPath(string regPath, string iniFile)
        {
            return RegistryIniDump.Write(regPath, iniFile);
        }

        /// <summary>The data folder of a kind: the folder named like the kind without its
        /// leading "e" (eTemplate: "Template"), as GetDataPath hands it out for that key.</summary>
        public bool GetDataPath(eDataPath kind, ref string path)
        {
            return GetDataPath(kind.ToString().Substring(1), ref path);
        }

        /// <summary>Moves the data folder of key to path; GetDataPath hands it out from then on.</summary>
        public bool SetDataPath(string key, string path)
        {
            return DataPathSetting.Write(key, path);
        }

        public string GetVersionYear(int version)
        {
            return SolidWorksHelper.GetVersionYear(version);
        }

        public string GetServicePack2(int major, string sp)
        {
            return SolidWorksHelper.GetServicePack2(major, sp);
        }

        /// <summary>The product's name and version text as the add-in handed it over.</summary>
        public string ProductVersionString()
        {
            return productName;
        }
    }
}
