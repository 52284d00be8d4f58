using System;
using System.IO;
using Microsoft.Win32;

namespace DraveTraLibrary
{
    /// <summary>Data folders that the user has moved away from the default place: one value per
    /// data-path key under HKEY_CURRENT_USER\Software\DraveTra\DataPath.</summary>
    public static class DataPathSetting
    {
        public const string REGISTRY_PATH = @"Software\DraveTra\DataPath";

        /// <summary>The folder set for key, or "" when none is set.</summary>
        public static string Read(string key)
        {
            using (RegistryKey regKey = Registry.CurrentUser.OpenSubKey(REGISTRY_PATH))
                return regKey == null ? "" : Convert.ToString(regKey.GetValue(key, ""));
        }

        /// <summary>Sets the folder for key (creating it); false when it can't be created or stored.</summary>
        public static bool Write(string key, string path)
        {
            if (string.IsNullOrEmpty(key) || string.IsNullOrEmpty(path))
                return false;
            try
            {
                Directory.CreateDirectory(path);
                using (RegistryKey regKey = Registry.CurrentUser.CreateSubKey(REGISTRY_PATH))
                    regKey.SetValue(key, path);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
