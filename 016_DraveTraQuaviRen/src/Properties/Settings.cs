/*
 * Typed wrapper over the add-in's user-scoped settings. Each property reads and writes the base
 * class's store under its own name and casts the stored object to bool or int. DefaultSettingValue
 * supplies the value used until a user value is saved, and callers reach everything through the
 * one shared Default instance.
 */
namespace DraveTra.QuaviRen.Properties
{
    /// <summary>
    /// The add-in's user settings (window sizes of the database editor, rows per page, whether
    /// notes carry translation attributes, the ids of the Excel processes it started).
    /// </summary>
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// Synchronized wraps the instance so that reads and writes made through Default from
        /// several threads are serialized.
        /// </summary>
        private static Settings defaultInstance = (Settings)global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("False")]
        public bool bUseAttributes
        {
            // The key string must equal the property name, because the indexer throws for a name
            // that is not a declared setting.
            get { return (bool)this["bUseAttributes"]; }
            set { this["bUseAttributes"] = value; }
        }

        /// <summary>
        /// The value is not range-checked here, so 0 or a negative row count is stored as given.
        /// </summary>
        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("100")]
        public int EditDB_iRowsPerPage
        {
            get { return (int)this["EditDB_iRowsPerPage"]; }
            set { this["EditDB_iRowsPerPage"] = value; }
        }

        /// <summary>
        /// Real process ids are not negative, so the default -1 stands for no id stored yet;
        /// iExcelProcessID uses the same default.
        /// </summary>
        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("-1")]
        public int iDummyExcelProcessID
        {
            get { return (int)this["iDummyExcelProcessID"]; }
            set { this["iDummyExcelProcessID"] = value; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("600")]
        public int iEditDB_Height
        {
            get { return (int)this["iEditDB_Height"]; }
            set { this["iEditDB_Height"] = value; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("900")]
        public int iEditDB_Width
        {
            get { return (int)this["iEditDB_Width"]; }
            set { this["iEditDB_Width"] = value; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("0")]
        public int iEditDB_WindowState
        {
            get { return (int)this["iEditDB_WindowState"]; }
            set { this["iEditDB_WindowState"] = value; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("-1")]
        public int iExcelProcessID
        {
            get { return (int)this["iExcelProcessID"]; }
            set { this["iExcelProcessID"] = value; }
        }
    }
}
