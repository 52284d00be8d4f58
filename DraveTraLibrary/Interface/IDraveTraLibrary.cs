/*
 * Declares the services an add-in takes from the shared library, and cDraveTraLibrary implements
 * it. Several members report success as a bool and pass their actual result back through a ref
 * parameter. The INI readers work on whatever file the last successful LoadINIFile call loaded.
 */
using System.Collections;

namespace DraveTraLibrary.Interface
{
    /// <summary>What an add-in or program asks of the shared library: licence, host version,
    /// language, data folder and INI settings.</summary>
    public interface IDraveTraLibrary
    {
        void ChangeCurrentLanguage();
        bool CheckForLicense(ref string msg);
        bool CheckForLicenseSilent(ref string msg);
        bool CreateINIFileFromRegistryPath(string regPath, string iniFile);
        bool GetDataPath(eDataPath kind, ref string path);
        bool GetDataPath(string key, ref string path);
        string GetINIFileEntryValue(string section, string key);
        ArrayList GetINISections();
        int GetSectionKeysAndValues(string section, ref ArrayList keys, ref ArrayList values);
        string GetServicePack2(int major, string sp);
        object GetSWXBackgroundColor();
        int GetSWXVersion();
        string GetVersionYear(int version);
        bool IsBetaVersion(ref bool isBeta);
        bool IsSWXVersion(int year);
        bool IsValidSWXVersion(ref object[] errors, string product, bool silent, int flags);
        /// <summary>
        /// In cDraveTraLibrary a failed load returns false and keeps the previously loaded data.
        /// Before any load, GetINISections gives null and the other INI readers give "" or 0.
        /// </summary>
        bool LoadINIFile(string path);
        string ProductVersionString();
        void PWAddinManagerMarkReload();
        void ReturnFloatingLicense();
        bool SetDataPath(string key, string path);
        bool ShowLicenseForm(ref string msg);
    }
}
