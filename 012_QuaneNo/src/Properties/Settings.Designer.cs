namespace QuaneNo.Properties
{
    /// <summary>The user's settings kept between runs (splitter positions, the copy/paste warning).</summary>
    internal sealed class Settings : System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("False")]
        public bool bSuppressCopyPasteWarning
        {
            get { return (bool)this["bSuppressCopyPasteWarning"]; }
            set { this["bSuppressCopyPasteWarning"] = value; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("0")]
        public double dSplitterPos1
        {
            get { return (double)this["dSplitterPos1"]; }
            set { this["dSplitterPos1"] = value; }
        }

        [System.Configuration.UserScopedSetting]
        [System.Configuration.DefaultSettingValue("0")]
        public double dSplitterPos2
        {
            get { return (double)this["dSplitterPos2"]; }
            set { this["dSplitterPos2"] = value; }
        }
    }
}
