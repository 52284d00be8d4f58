using System.Collections;

namespace DraveTraLibrary.Interface
{
    /// <summary>What an add-in or program asks of the shared library: licence, host version,
    /// language, data folder and INI settings.</summary>
    public partial interface IDraveTraLibrary
    {
        void ChangeCurrentLanguage();
        bool CheckForLicense(ref string msg);
        bool CheckForLicenseSilent(ref string msg);
        bool GetDataPath(string key, ref string path);
        string GetINIFileEntryValue(string section, string key);
        int GetSWXVersion();
        bool IsBetaVersion(ref bool isBeta);
        bool IsValidSWXVersion(ref object[] errors, string product, bool silent, int minimumMajor);
        bool LoadINIFile(string path);
        void PWAddinManagerMarkReload();
        void ReturnFloatingLicense();
        bool ShowLicenseForm(ref string msg);
    }
}
