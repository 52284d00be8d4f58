using DraveTraLibrary.Interface;
using SolidWorks.Interop.sldworks;

namespace DraveTraLibrary
{
    /// <summary>Base class of an add-in: the shared library's licence, version and data-folder
    /// calls, with the host handed in per call. Init hands over the product's data; a call before
    /// it speaks for the add-in's assembly.</summary>
    public class DraveTra
    {
        public bool bEnglishErrors;
        public string sHelpFile;

        private string appKey;
        private string extra = "";
        private string folder = "";
        private bool languageFlag = true;
        private cDraveTraLibrary library;
        private string version = "";
        private string versionText = "";

        private cDraveTraLibrary Library
        {
            get
            {
                if (library == null)
                    library = For(null);
                return library;
            }
        }

        public bool CheckForLicense(ref string msg)
        {
            return Library.CheckForLicense(ref msg);
        }

        /// <summary>A library object for host (the product's licence state lives in Library).</summary>
        private cDraveTraLibrary For(SldWorks host)
        {
            return new cDraveTraLibrary(host, languageFlag, appKey ?? GetType().Assembly.GetName().Name, version, versionText, folder, extra);
        }

        public bool GetDataPath(eDataPath kind, ref string path)
        {
            return Library.GetDataPath(kind, ref path);
        }

        public bool GetDataPath(string key, ref string path)
        {
            return Library.GetDataPath(key, ref path);
        }

        public object GetSWXBackgroundColor(SldWorks swApp)
        {
            return For(swApp).GetSWXBackgroundColor();
        }

        public int GetSWXVersion(SldWorks swApp)
        {
            return For(swApp).GetSWXVersion();
        }

        public static string GetVersionYear(int version)
        {
            return SolidWorksHelper.GetVersionYear(version);
        }

        /// <summary>Hands over the product's data: language flag (set for every culture but
        /// German), licence key name, version, name and version text, add-in folder.</summary>
        public void Init(bool languageFlag, string appKey, string version, string versionText, string folder, string extra)
        {
            this.languageFlag = languageFlag;
            this.appKey = appKey;
            this.version = version ?? "";
            this.versionText = versionText ?? "";
            this.folder = folder ?? "";
            this.extra = extra ?? "";
            library = For(null);
        }

        public bool IsBetaVersion(ref bool isBeta)
        {
            return Library.IsBetaVersion(ref isBeta);
        }

        public bool IsValidSWXVersion(SldWorks swApp, ref object[] errors, string product, bool silent, int minimumMajor)
        {
            return For(swApp).IsValidSWXVersion(ref errors, product, silent, minimumMajor);
        }

        public void PWAddinManagerMarkReload(SldWorks swApp)
        {
            For(swApp).PWAddinManagerMarkReload();
        }

        public void ReturnFloatingLicense()
        {
            Library.ReturnFloatingLicense();
        }

        public bool ShowLicenseForm(ref string msg)
        {
            return Library.ShowLicenseForm(ref msg);
        }
    }
}
