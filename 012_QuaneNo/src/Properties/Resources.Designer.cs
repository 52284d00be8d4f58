namespace QuaneNo.Properties
{
    /// <summary>The program's images and texts (Resources.resx).</summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new System.Resources.ResourceManager("QuaneNo.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static System.Globalization.CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap Arrow
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("Arrow", resourceCulture); }
        }

        internal static string caption_Message
        {
            get { return ResourceManager.GetString("caption_Message", resourceCulture); }
        }

        internal static string chDGlobal
        {
            get { return ResourceManager.GetString("chDGlobal", resourceCulture); }
        }

        internal static string chGBack
        {
            get { return ResourceManager.GetString("chGBack", resourceCulture); }
        }

        internal static System.Drawing.Bitmap filter
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("filter", resourceCulture); }
        }

        internal static System.Drawing.Bitmap filter_reset
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("filter_reset", resourceCulture); }
        }

        internal static System.Drawing.Bitmap hide
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("hide", resourceCulture); }
        }

        internal static string info_NoFiles
        {
            get { return ResourceManager.GetString("info_NoFiles", resourceCulture); }
        }

        internal static string lblDemoVersion
        {
            get { return ResourceManager.GetString("lblDemoVersion", resourceCulture); }
        }

        internal static string logFile0
        {
            get { return ResourceManager.GetString("logFile0", resourceCulture); }
        }

        internal static string logFile1
        {
            get { return ResourceManager.GetString("logFile1", resourceCulture); }
        }

        internal static string logFile2
        {
            get { return ResourceManager.GetString("logFile2", resourceCulture); }
        }

        internal static string logFile3
        {
            get { return ResourceManager.GetString("logFile3", resourceCulture); }
        }

        internal static string logFile4
        {
            get { return ResourceManager.GetString("logFile4", resourceCulture); }
        }

        internal static string msgReadyToStart_PG
        {
            get { return ResourceManager.GetString("msgReadyToStart_PG", resourceCulture); }
        }

        internal static string msgStart_TestMode
        {
            get { return ResourceManager.GetString("msgStart_TestMode", resourceCulture); }
        }

        internal static System.Drawing.Bitmap settings_24x24_n
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("settings_24x24_n", resourceCulture); }
        }

        internal static System.Drawing.Bitmap show
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("show", resourceCulture); }
        }

        internal static System.Drawing.Bitmap sort
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("sort", resourceCulture); }
        }

        internal static System.Drawing.Bitmap StepArrow_16x
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("StepArrow_16x", resourceCulture); }
        }

        internal static System.Drawing.Bitmap toggle_off
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("toggle_off", resourceCulture); }
        }

        internal static System.Drawing.Bitmap toggle_on
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("toggle_on", resourceCulture); }
        }

        internal static System.Drawing.Bitmap VSO_Add_16x
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("VSO_Add_16x", resourceCulture); }
        }
    }
}
