using System.Collections;

namespace DraveTraLibrary.Interface
{
    /// <summary>The INI listing, registry dump, data-path setting and version texts (the rest
    /// of the interface is in IDraveTraLibrary.cs).</summary>
    public partial interface IDraveTraLibrary
    {
        bool CreateINIFileFromRegistryPath(string regPath, string iniFile);
        bool GetDataPath(eDataPath kind, ref string path);
        ArrayList GetINISections();
        int GetSectionKeysAndValues(string section, ref ArrayList keys, ref ArrayList values);
        string GetServicePack2(int major, string sp);
        string GetVersionYear(int version);
        string ProductVersionString();
        bool SetDataPath(string key, string path);
    }
}
