using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using IniParser;
using IniParser.Model;
using Microsoft.Win32;

namespace DraveTraLibrary.Interface
{
    /// <summary>The shared library as one object per add-in: the licence of the product
    /// (registry layout and hashes of the suite, floating licence from the licence server), the
    /// host's version, the UI language, the data folder and INI settings.</summary>
    public class cDraveTraLibrary : IDraveTraLibrary
    {
        public const string REGISTRY_LICENSES = @"Software\PWNetzlizenz\";
        /// <summary>Oldest and newest host release the library supports (major numbers, 1992 + n).</summary>
        public const int SWX_MAJOR_MIN = 19;
        public const int SWX_MAJOR_MAX = 33;

        private readonly string appKey;
        private readonly string extra;
        private readonly string folder;
        private bool floatingLicense;
        private IniData iniData;
        private readonly bool languageFlag;
        private readonly string productName;
        private readonly object swApp;
        private readonly string version;

        public cDraveTraLibrary(object swApp, bool languageFlag, string appKey, string version, string productName, string folder, string extra)
        {
            this.swApp = swApp;
            this.languageFlag = languageFlag;
            this.appKey = appKey ?? "";
            this.version = version ?? "";
            this.productName = productName ?? "";
            this.folder = folder ?? "";
            this.extra = extra ?? "";
        }

        /// <summary>True where the messages are in English: the callers set the language flag
        /// for every culture but German.</summary>
        public bool EnglishErrors => languageFlag;

        /// <summary>The licence key name: "&lt;Product&gt;_&lt;Version&gt;".</summary>
        public string LicenseProduct => appKey.Replace(' ', '_');

        private static string Hash(string text)
        {
            using (var sha = new SHA512Managed())
                return Convert.ToBase64String(sha.ComputeHash(Encoding.ASCII.GetBytes(text)));
        }

        private string AskServer(string url)
        {
            try
            {
                var request = (HttpWebRequest)WebRequest.Create(url);
                request.Timeout = 10000;
                using (var response = request.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                    return reader.ReadToEnd();
            }
            catch (WebException ex)
            {
                return "error;false;" + ex.Message;
            }
        }

        public void ChangeCurrentLanguage()
        {
            var culture = new CultureInfo(languageFlag ? "en-US" : "de-DE");
            Thread.CurrentThread.CurrentUICulture = culture;
        }

        /// <summary>The local licence, else a floating licence from the licence server.</summary>
        public bool CheckForLicense(ref string msg)
        {
            if (CheckForLicenseSilent(ref msg))
                return true;
            string local = msg;
            if (RequestFloatingLicense(ref msg))
                return true;
            msg = local + " " + msg;
            return false;
        }

        /// <summary>The licence kept in the registry (user, then all users), checked as the suite's
        /// licence tools check it.</summary>
        public bool CheckForLicenseSilent(ref string msg)
        {
            if (CheckLocalLicense(Registry.CurrentUser, ref msg))
                return true;
            string user = msg;
            if (CheckLocalLicense(Registry.LocalMachine, ref msg))
                return true;
            msg = user;
            return false;
        }

        private bool CheckLocalLicense(RegistryKey hive, ref string msg)
        {
            string product = LicenseProduct;
            using (RegistryKey key = hive.OpenSubKey(REGISTRY_LICENSES + product))
            {
                if (key == null)
                {
                    msg = EnglishErrors ? "Error: No license found for '" + product + "'." : "Fehler: Keine Lizenz für '" + product + "' gefunden.";
                    return false;
                }
                string serial = Convert.ToString(key.GetValue("Serial", ""));
                string licenseKey = Convert.ToString(key.GetValue("Key", ""));
                string expires = Convert.ToString(key.GetValue("Expires", ""));
                string chk = Convert.ToString(key.GetValue("Chk", ""));
                string notGenuine = EnglishErrors ? "Error: Your license can not be verified for its genuineness." : "Fehler: Die Echtheit Ihrer Lizenz konnte nicht verifiziert werden.";
                if (licenseKey == "" || licenseKey != Hash(product + "_SchonGechecked_" + serial))
                {
                    msg = notGenuine;
                    return false;
                }
                if (Hash(expires + "_DateCheck_" + serial) != chk)
                {
                    msg = EnglishErrors ? "Error: The expiration date of your license is invalid." : "Fehler: Das Ablaufdatum Ihrer Lizenz ist Ungültig.";
                    return false;
                }
                if (expires.Contains("/"))
                {
                    string[] parts = expires.Split('/');
                    DateTime date;
                    try { date = new DateTime(int.Parse(parts[2]), int.Parse(parts[1]), int.Parse(parts[0])); }
                    catch (Exception) { msg = notGenuine; return false; }
                    if ((date - DateTime.Now).TotalHours < 1)
                    {
                        msg = EnglishErrors ? "Error: Your license has expired." : "Fehler: Ihre Lizenz ist abgelaufen.";
                        return false;
                    }
                }
                var productCodes = new StringBuilder();
                foreach (byte b in Encoding.ASCII.GetBytes(product))
                    productCodes.Append(b.ToString());
                using (RegistryKey procId = hive.OpenSubKey(@"Software\KPROCID\" + productCodes))
                {
                    if (procId == null)
                    {
                        msg = notGenuine;
                        return false;
                    }
                }
                msg = "";
                return true;
            }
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

        /// <summary>The folder set for key with SetDataPath, else the product's folder under
        /// CommonApplicationData; created on demand. It ends in the separator, as the callers
        /// append file names to it.</summary>
        public bool GetDataPath(string key, ref string path)
        {
            try
            {
                string dataPath = DataPathSetting.Read(key);
                if (dataPath == "")
                    dataPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DraveTra", key.Replace('\\', Path.DirectorySeparatorChar));
                Directory.CreateDirectory(dataPath);
                path = dataPath.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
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

        private static string GetServerIP()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(REGISTRY_LICENSES + "misc"))
                return key == null ? "" : Convert.ToString(key.GetValue("serverip", ""));
        }

        public string GetServicePack2(int major, string sp)
        {
            return SolidWorksHelper.GetServicePack2(major, sp);
        }

        /// <summary>The host's viewport background (user preference, a COLORREF) as a Color;
        /// null without a host.</summary>
        public object GetSWXBackgroundColor()
        {
            if (swApp == null)
                return null;
            int colorRef = Convert.ToInt32(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateCall(swApp, null, "GetUserPreferenceIntegerValue",
                new object[] { (int)SolidWorks.Interop.swconst.swUserPreferenceIntegerValue_e.swSystemColorsViewportBackground }, null, null, null, false));
            return System.Drawing.ColorTranslator.FromWin32(colorRef);
        }

        /// <summary>The host's release year (1992 + major of RevisionNumber), 0 without a host.</summary>
        public int GetSWXVersion()
        {
            int major = GetSWXMajor();
            return major < 0 ? 0 : 1992 + major;
        }

        private int GetSWXMajor()
        {
            if (swApp == null)
                return -1;
            string revision = Convert.ToString(Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateCall(swApp, null, "RevisionNumber", new object[0], null, null, null, false));
            int major;
            return int.TryParse(revision.Split('.')[0], out major) ? major : -1;
        }

        public string GetVersionYear(int version)
        {
            return SolidWorksHelper.GetVersionYear(version);
        }

        /// <summary>A version text with "beta" in it is a beta build.</summary>
        public bool IsBetaVersion(ref bool isBeta)
        {
            isBeta = (version + " " + productName).IndexOf("beta", StringComparison.OrdinalIgnoreCase) >= 0;
            return true;
        }

        /// <summary>True where the host is the release of that year.</summary>
        public bool IsSWXVersion(int year)
        {
            return GetSWXVersion() == year;
        }

        /// <summary>False where the host's release is outside the releases the library supports;
        /// errors then holds the reason (also shown unless silent). The callers pass 2 (or a
        /// licence module) as flags; the check does not depend on it.</summary>
        public bool IsValidSWXVersion(ref object[] errors, string product, bool silent, int flags)
        {
            int major = GetSWXMajor();
            if (major >= SWX_MAJOR_MIN && major <= SWX_MAJOR_MAX)
            {
                errors = new object[0];
                return true;
            }
            string reason = EnglishErrors
                ? product + ": SOLIDWORKS release " + (major < 0 ? "unknown" : (1992 + major).ToString()) + " is not supported."
                : product + ": SOLIDWORKS-Version " + (major < 0 ? "unbekannt" : (1992 + major).ToString()) + " wird nicht unterstützt.";
            errors = new object[] { reason };
            if (!silent && swApp != null)
                Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateCall(swApp, null, "SendMsgToUser2", new object[] { reason, 4, 2 }, null, null, null, true);
            return false;
        }

        public bool LoadINIFile(string path)
        {
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return false;
            try
            {
                // Case-insensitive: the registry dumps name their sections as Mono stores the
                // key names (lower case); a key that comes twice keeps its last value.
                var parser = new FileIniDataParser();
                parser.Parser.Configuration.CaseInsensitive = true;
                parser.Parser.Configuration.AllowDuplicateKeys = true;
                parser.Parser.Configuration.OverrideDuplicateKeys = true;
                parser.Parser.Configuration.AllowDuplicateSections = true;
                iniData = parser.ReadFile(path, Encoding.UTF8);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>The product's name and version text as the add-in handed it over.</summary>
        public string ProductVersionString()
        {
            return productName;
        }

        /// <summary>Marks the add-in in the add-in manager's registry key so that it is reloaded.</summary>
        public void PWAddinManagerMarkReload()
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\DraveTra\PWAddinManager\Reload"))
                key.SetValue(LicenseProduct, DateTime.Now.ToString("s"));
        }

        private bool RequestFloatingLicense(ref string msg)
        {
            string serverIP = GetServerIP();
            if (serverIP == "")
            {
                msg = EnglishErrors ? "Error: No license server set." : "Fehler: Kein Lizenzserver eingestellt.";
                return false;
            }
            string answer = AskServer(ServerUrl(serverIP, false));
            string[] parts = answer.Split(';');
            if (parts.Length >= 2 && parts[1] == "true")
            {
                floatingLicense = true;
                msg = "";
                return true;
            }
            msg = parts.Length >= 3 ? parts[2] : (EnglishErrors ? "Error: Response from server is invalid." : "Fehler: Antwort vom Server nicht gültig.");
            return false;
        }

        /// <summary>The licence server's address for taking (isReturn false) or giving back a
        /// floating licence, with the serial and hash as the suite's licence tools send them.</summary>
        private string ServerUrl(string serverIP, bool isReturn)
        {
            string serial = "";
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(REGISTRY_LICENSES + LicenseProduct))
                if (key != null)
                    serial = Convert.ToString(key.GetValue("Serial", ""));
            string hash = Regex.Replace(Hash(serial + "RETURN_HASH_SALT_PLACEHOLDER" + LicenseProduct), "[^A-Za-z0-9]", "");
            return "http://" + serverIP + "/PWNetzwerklizenz/Activate.aspx?HASH=" + hash + "&SERIAL=" + serial + "&Product=" + LicenseProduct
                + "&PRODUCTVERSION=" + Uri.EscapeDataString(version) + "&ISRETURN=" + (isReturn ? "1" : "0") + "&EnglishErrors=" + EnglishErrors;
        }

        /// <summary>Gives a floating licence taken from the server back.</summary>
        public void ReturnFloatingLicense()
        {
            if (!floatingLicense)
                return;
            AskServer(ServerUrl(GetServerIP(), true));
            floatingLicense = false;
        }

        /// <summary>Moves the data folder of key to path; GetDataPath hands it out from then on.</summary>
        public bool SetDataPath(string key, string path)
        {
            return DataPathSetting.Write(key, path);
        }

        /// <summary>The licence form: checks the licence (asking the licence server) and shows the
        /// product's licence state.</summary>
        public bool ShowLicenseForm(ref string msg)
        {
            bool licensed = CheckForLicense(ref msg);
            string state = licensed ? (EnglishErrors ? "Licensed." : "Lizenziert.") : msg;
            MessageBox.Show(productName + Environment.NewLine + LicenseProduct + Environment.NewLine + state, productName);
            return licensed;
        }
    }
}
