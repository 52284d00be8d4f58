/*
 * Loads the add-in's settings from an INI file into private fields and exposes them through
 * read-only properties, while a set of static members keeps the INI file name, the help flag and
 * an ISO 21920 hint flag in the current user's registry. GetIniFilepath produces the path;
 * readsettings (or Reload) then parses the file and fills sort options, fonts, layer settings, one
 * Format per paper-size section and the main-symbol presets. The parser, parsed data and encoding
 * of the last successful read stay in public fields, and savesettings writes that same data back
 * with them. GetFormatProp later picks the Format matching a drawing sheet's paper size.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using IniParser;
using IniParser.Model;
using Microsoft.Win32;
using DraveTra.QuaneRa.Models;
using SFSymbol = DraveTra.QuaneRa.Models.SFSymbol;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace DraveTra.QuaneRa
{
    public class Option
    {
        #region Privat variables
        private string MsDataPath;
        private string MsIniFilename;
        /// <summary>
        /// Holds the text "yes" or "no"; ShowWstHelp turns it into a bool.
        /// </summary>
        private string MsShowWstHelp;
        /// <summary>
        /// Filled by the last successful readsettings and shared with savesettings, which writes it
        /// back unchanged unless callers edit it.
        /// </summary>
        public IniData iniData;
        public FileIniDataParser parser;
        /// <summary>
        /// The encoding that succeeded in readsettings, so savesettings writes the file in the same
        /// encoding it was read with.
        /// </summary>
        public Encoding encoding;
        private bool MB_UseDocFormat;
        private int MI_SortMethod;
        private int MI_SortDirection;
        private int MI_SortRa;
        private int MI_SortRz;
        private bool MB_RegenUpdate;
        private bool MB_SavePos;
        private string MS_TypeFaceName;
        private double MD_CharHeight;
        private string MS_BracketTypeFaceName;
        private double MD_BracketCharHeight;
        private string MS_SymbolCountPos;
        private bool MB_UseLayer;
        private string MS_SymbolLayer;
        private bool MB_ScanInFirstView;
        private bool MB_UseMainSymbolAsEmpty;
        /// <summary>
        /// One Format per "papersize…" section; cleared at the start of each format scan so a
        /// repeated read does not duplicate entries.
        /// </summary>
        private List<Format> MaFormats;
        /// <summary>
        /// When true, every MessageBox in this class is suppressed, so failures are reported only
        /// through return values.
        /// </summary>
        private bool MB_BatchMode;
        private string[] MS_MaximumRoughness;
        private string[] MS_MinimumRoughness;
        private string[] MS_MaterialRemovalAllowance;
        private string[] MS_ProductionMethod;
        private string[] MS_SamplingLength;
        private string[] MS_OtherRoughnessValue;
        private string[] MS_RoughnessSpacing;
        private string[] MS_Kantenangaben;
        #endregion
        private OptionMainSymbol MoOptionMainSymbol = new OptionMainSymbol();
        // Constructor
        public Option(bool batch_mode)
        {
            MsDataPath = "";
            MsIniFilename = "";
            MsShowWstHelp = "yes";
            MI_SortMethod = 1;
            MI_SortDirection = 1;
            MI_SortRa = 5;
            MI_SortRz = 3;
            MS_TypeFaceName = "arial";
            MD_CharHeight = 0.0035;
            MS_BracketTypeFaceName = "arial";
            MD_BracketCharHeight = 0.014;
            MS_SymbolCountPos = "DziRZ";
            MS_SymbolLayer = "";
            MaFormats = new List<Format>();
            MB_BatchMode = batch_mode;
            CultureInfo oCultureInfo;
            oCultureInfo = CultureInfo.CurrentCulture;
        }

        #region GetIniFunctions
        public OptionMainSymbol GetMainSymbolOption
        {
            get
            {
                return MoOptionMainSymbol;
            }
        }
        /// <summary>
        /// Only an empty value takes iDefaultValue; an absent key gives a null value, which
        /// Convert.ToInt16 turns into 0, so the result is false. Any nonzero number is true, e.g.
        /// "2" gives true; text that is not a 16-bit integer throws.
        /// </summary>
        public bool GetIniBool(string sSection, string sKey, int iDefaultValue = 0)
        {
            return (iniData.Sections[sSection].GetKeyData(sKey)?.Value == string.Empty ? iDefaultValue : Convert.ToInt16(iniData.Sections[sSection].GetKeyData(sKey)?.Value)) != 0;
        }

        /// <summary>
        /// A missing key and an empty value both return iDefaultValue. Values are parsed as 16-bit
        /// integers, so text outside -32768..32767 throws an OverflowException and non-numeric text
        /// a FormatException.
        /// </summary>
        public int GetIniInt(string sSection, string sKey, int iDefaultValue = 0)
        {
            if (!string.IsNullOrEmpty(iniData.Sections[sSection].GetKeyData(sKey)?.Value))
            {
                return Convert.ToInt16(iniData.Sections[sSection].GetKeyData(sKey)?.Value);
            }
            else
            {
                return iDefaultValue;
            }
        }
        /// <summary>
        /// Passes the text through SFSymbol.ConvertDecimalSeparator and parses it with the
        /// invariant culture, so the result does not depend on the machine's regional settings; a
        /// missing key or empty value returns dDefaultValue.
        /// </summary>
        public double GetIniDouble(string sSection, string sKey, double dDefaultValue = 0)
        {
            string sValue = iniData.Sections[sSection].GetKeyData(sKey)?.Value;
            if (!string.IsNullOrEmpty(sValue))
            {                
                return Convert.ToDouble(SFSymbol.ConvertDecimalSeparator(sValue), CultureInfo.InvariantCulture);
            }
            else
            {
                return dDefaultValue;
            }
        }
        /// <summary>
        /// Unlike the numeric readers, an empty value is returned as an empty string; the default
        /// applies only when the key is absent.
        /// </summary>
        public string GetIniString(string sSection, string sKey, string sDefaultValue)
        {
            return iniData.Sections[sSection].GetKeyData(sKey)?.Value ?? sDefaultValue;
        }
        #endregion

        /// <summary>
        /// Depends on parser, iniData and encoding set by a successful readsettings, and writes to
        /// DataPath/IniFilename as readsettings left them.
        /// </summary>
        public void savesettings()
        {
            parser.WriteFile(Path.Combine(DataPath, IniFilename), iniData, encoding);
        }

        /// <summary>
        /// Returns false when the file cannot be parsed in either encoding, when a Format fails to
        /// initialise or when the Symbol count position cannot be read; an early false leaves
        /// fields read so far already updated.
        /// </summary>
        public bool readsettings(IModelDoc2 oModelDoc, string INIFilepath)
        {            
            // Builds the Ini-FilePath if it is empty
            if (string.IsNullOrEmpty(INIFilepath))
            {
                INIFilepath = Path.Combine(DataPath, IniFilename);
                // The warning does not stop the method; the read attempt below still decides
                // whether it returns false.
                if (!File.Exists(INIFilepath) && !MB_BatchMode)
                {
                    MessageBox.Show("INI Datei " + INIFilepath + " wurde nicht gefunden. Bitte überprüfen Sie den Pfad und ob die INI Datei vorhanden ist.", "DraveTra Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                // Extract filepath and filename
                try
                {
                    // A given path replaces DataPath and IniFilename, e.g. "dir\\a.ini" gives
                    // DataPath "dir" and IniFilename "a.ini", so savesettings later writes back to
                    // that same file.
                    DataPath = Path.GetDirectoryName(INIFilepath);
                }
                catch (Exception)
                {
                    DataPath = "";
                }
                try
                {
                    IniFilename = Path.GetFileName(INIFilepath);
                }
                catch (Exception)
                {
                    IniFilename = "";
                }
            }
            parser = new FileIniDataParser();
            // With an empty spacer, written lines take the form key=value with no spaces around
            // the equals sign.
            parser.Parser.Configuration.AssigmentSpacer = "";
            parser.Parser.Configuration.CommentRegex = new Regex(@"^(;)(.*)");
            // Section and key lookups ignore case, so a file section "base" still answers
            // GetIniInt("Base", …).
            parser.Parser.Configuration.CaseInsensitive = true;
            try
            {
                // Reads windows-1252 first and falls back to UTF-16 (Encoding.Unicode) only if
                // that read throws. iniData is assigned only on a successful read; after two
                // failures the read returns false.
                encoding = Encoding.GetEncoding("windows-1252");
                iniData = parser.ReadFile(INIFilepath, encoding);
            }
            catch
            {
                try
                {
                    encoding = Encoding.Unicode;
                    iniData = parser.ReadFile(INIFilepath, encoding);
                }
                catch { return false; }
            }
            // Guards against a parser that returns null instead of throwing; everything below
            // dereferences iniData.
            if (iniData == null) { return false; }
            // Must be read before SetModelDependendOptions, which branches on this flag.
            MB_UseDocFormat = GetIniBool("Base", "UseDocFormat", 0);
            int iOption;
            iOption = GetIniInt("Base", "SortMethod", 1);
            // Only 1 and 2 are accepted; any other value, e.g. 5, falls back to 1. SortDirection
            // below follows the same rule.
            switch (iOption)
            {
                case 1:
                    MI_SortMethod = 1;
                    break;
                case 2:
                    MI_SortMethod = 2;
                    break;
                default:
                    MI_SortMethod = 1;
                    break;
            }
            iOption = GetIniInt("Base", "SortDirection", 1);
            switch (iOption)
            {
                case 1:
                    MI_SortDirection = 1;
                    break;
                case 2:
                    MI_SortDirection = 2;
                    break;
                default:
                    MI_SortDirection = 1;
                    break;
            }
            // A missing or empty key gives 1 here, replacing the constructor's 5 and 3 on every
            // read.
            MI_SortRa = GetIniInt("Base", "SortRa", 1);
            MI_SortRz = GetIniInt("Base", "SortRz", 1);
            MB_RegenUpdate = GetIniBool("Base", "RegenUpdate", 0);
            MB_SavePos = GetIniBool("Base", "SavePos", 0);
            MB_ScanInFirstView = GetIniBool("Base", "ScanInFirstView", 0);            
            MB_UseAllSheets = GetIniBool("Base", "UseAllSheets", 0);
            MB_UseMainSymbolAsEmpty = GetIniBool("Base", "UseMainSymbolAsEmpty", 0);
            // Runs after the Base options because it chooses between document and INI fonts using
            // MB_UseDocFormat.
            if (!SetModelDependendOptions(oModelDoc))
            {
                return false;
            }
            MS_BracketTypeFaceName = GetIniString("Chart", "TypeFaceName", MS_BracketTypeFaceName);
            MB_UseLayer = GetIniBool("Base", "UseLayer", 0);
            MS_SymbolLayer = GetIniString("Base", "SymbolLayer", MS_SymbolLayer);            
            MD_BracketCharHeight = GetIniDouble("Chart", "CharHeight", MD_BracketCharHeight);
            // Any exception while reading the Symbol count position is reported (outside batch
            // mode) and ends the read with false.
            try
            {
                MS_SymbolCountPos = GetIniString("Symbol", "SymbolCountPos", MS_SymbolCountPos);
            }
            catch
            {
                if(MB_BatchMode == false)
                {
                    MessageBox.Show("Die angegebene INI-Datei ist nicht lesbar. (" + INIFilepath + ")\nBitte wählen Sie eine andere INI-Datei oder prüfen Sie die angegebene INI-Datei. ", "DraveTra Warnung", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return false;
            }
            string[] str_sections = iniData.Sections.Select(x => x.SectionName).ToArray();
            // Cleared before scanning so that Reload rebuilds the list from the new file rather
            // than appending to the old one.
            MaFormats.Clear();
            foreach (var strSection in str_sections)
            {
                var config_section = strSection.ToLower();
                int iPaperSize = 0;
                double dPaperWidth = 0;
                double dPaperHeight = 0;
                double dWSTControlPosX = 0;
                double dWSTControlPosY = 0;
                int iWeldingSymbolSize = 1;
                bool bHideMainSymbol = false;
                int iWstMouseEditMode = 4;
                bool bUseExtendedLegChecker = false;
                // Sections qualify when their lower-cased name starts with "papersize", e.g.
                // "PaperSize_A4"; that prefix is already longer than seven characters.
                if (config_section.Length > 7)
                {
                    if (config_section.StartsWith("papersize"))
                    {
                        // A missing size defaults to 12; width and height are read only for the
                        // user-defined size and stay 0 otherwise, which GetFormatProp relies on
                        // when it compares sizes.
                        iPaperSize = GetIniInt(strSection, "sPaperSize", 12);
                        if (iPaperSize == (int)swDwgPaperSizes_e.swDwgPapersUserDefined)
                        {
                            dPaperWidth = GetIniDouble(strSection, "dPaperWidth");
                            dPaperHeight = GetIniDouble(strSection, "dPaperHeight");
                        }
                        dWSTControlPosX = GetIniDouble(strSection, "dWSTControlPosX");
                        dWSTControlPosY = GetIniDouble(strSection, "dWSTControlPosY");
                        iWeldingSymbolSize = GetIniInt(strSection, "iWeldingSymbolSize", 1);
                        bHideMainSymbol = GetIniBool(strSection, "bHideMainSymbol");
                        iWstMouseEditMode = GetIniInt(strSection, "iWstMouseEditMode", 4);
                        bUseExtendedLegChecker = GetIniBool(strSection, "bUseExtendedLegChecker");
                        Format oFormat = new Format();
                        // One failing section aborts the whole read with false, leaving the
                        // formats added before it in MaFormats.
                        if (!oFormat.Init(iPaperSize, dPaperWidth, dPaperHeight, dWSTControlPosX, dWSTControlPosY, iWeldingSymbolSize, bHideMainSymbol, iWstMouseEditMode, bUseExtendedLegChecker))
                        {
                            return false;
                        }
                        MaFormats.Add(oFormat);
                    }
                }
            }            
            // Each list is the values of every key in the named section, in file order; the key
            // names themselves are dropped.
            MS_MaximumRoughness = iniData.Sections["MainSymbol_MaximumRoughness"].Select(x => x.Value).ToArray();
            MS_MinimumRoughness = iniData.Sections["MainSymbol_MinimumRoughness"].Select(x => x.Value).ToArray();
            MS_MaterialRemovalAllowance = iniData.Sections["MainSymbol_MaterialRemovalAllowance"].Select(x => x.Value).ToArray();
            MS_ProductionMethod = iniData.Sections["MainSymbol_ProductionMethod"].Select(x => x.Value).ToArray();
            MS_SamplingLength = iniData.Sections["MainSymbol_SamplingLength"].Select(x => x.Value).ToArray();
            MS_OtherRoughnessValue = iniData.Sections["MainSymbol_OtherRoughnessValue"].Select(x => x.Value).ToArray();
            MS_RoughnessSpacing = iniData.Sections["MainSymbol_RoughnessSpacing"].Select(x => x.Value).ToArray();
            MS_Kantenangaben = iniData.Sections["Kantenangaben"].Select(x => x.Value).ToArray();

            // The loop body runs once, reading section "MainSymbol1" into index 0 of each preset
            // array.
            for (int i = 0; i < 1; i++)
            {
                string section = "MainSymbol" + (i + 1);
                MoOptionMainSymbol.MainSymbol_Type[i] = GetIniInt(section, "MainSymbol_Type", 0);
                MoOptionMainSymbol.MainSymbol_DirectionOfLay[i] = GetIniInt(section, "MainSymbol_DirectionOfLay", 0);
                MoOptionMainSymbol.MainSymbol_MaximumRoughness[i] = GetIniString(section, "MainSymbol_MaximumRoughness", "");
                MoOptionMainSymbol.MainSymbol_MinimumRoughness[i] = GetIniString(section, "MainSymbol_MinimumRoughness", "");
                MoOptionMainSymbol.MainSymbol_MaterialRemovalAllowance[i] = GetIniString(section, "MainSymbol_MaterialRemovalAllowance", "");
                MoOptionMainSymbol.MainSymbol_ProductionMethod[i] = GetIniString(section, "MainSymbol_ProductionMethod", "");
                MoOptionMainSymbol.MainSymbol_SamplingLength[i] = GetIniString(section, "MainSymbol_SamplingLength", "");
                MoOptionMainSymbol.MainSymbol_OtherRoughnessValue[i] = GetIniString(section, "MainSymbol_OtherRoughnessValue", "");
                MoOptionMainSymbol.MainSymbol_RoughnessSpacing[i] = GetIniString(section, "MainSymbol_RoughnessSpacing", "");
                MoOptionMainSymbol.MainSymbol_ProfileDirection[i] = GetIniInt(section, "MainSymbol_ProfileDirection", 0);
                MoOptionMainSymbol.MainSymbol_ProfileAngle[i] = GetIniDouble(section, "MainSymbol_ProfileAngle", 0);
            }

            return true;
        }

        // Static function to fill all values from the registry
        public static void GetIniFilepath(string IniPath, out string sIniFilePath, out string sShowWstHelp)
        {
            sIniFilePath = "";
            string MS_IniFilename;
            GetRegValues(out MS_IniFilename, out sShowWstHelp);
            sIniFilePath = Path.Combine(IniPath, MS_IniFilename);
        }

        /// <summary>
        /// Opens the key writable because callers write values back; if it is absent it is created,
        /// so callers never receive null from this path.
        /// </summary>
        private static RegistryKey GetRegKey()
        {
            RegistryKey regKey = null;
            regKey = Registry.CurrentUser.OpenSubKey("Software\\DraveTra", true);
            if (regKey == null)
            {
                // Create the key if it does not exist
                regKey = Registry.CurrentUser.CreateSubKey("Software\\DraveTra");
            }
            return regKey;
        }

        // Struct to store the registry values from GetRegValues
        public struct RegValues
        {
            public string iniFile;
            public string showWstHelp;
            public bool showIso21920Hint;
        }
        /// <summary>
        /// Shared across all instances; SaveRegValues writes its hint flag, so GetRegValues should
        /// have run first or the flag is stored as 0.
        /// </summary>
        public static RegValues RVal;

        /// <summary>
        /// Load the registry values and return them in RVal
        /// </summary>
        private static void GetRegValues(out string iniFile, out string showWstHelp)
        {
            iniFile = "";
            showWstHelp = "";
            var regKey = GetRegKey();
            // Get the registry values
            RVal = new RegValues();
            iniFile = (string)regKey.GetValue("iniFile", "QuaneRa.ini");
            showWstHelp = (string)regKey.GetValue("showWstHelp", "no");

            RVal.iniFile = iniFile;
            RVal.showWstHelp = showWstHelp;
            // A stored value of 1 means true; any other number means false. An absent value takes
            // the default 1, giving true.
            RVal.showIso21920Hint = Convert.ToInt16(regKey.GetValue("showIso21920Hint", 1)) == 1;

            var asValues = regKey.GetValueNames();

            // Set registry default-values if registry is empty
            if (string.IsNullOrEmpty(iniFile))
                iniFile = "QuaneRa.ini";
            regKey.SetValue("iniFile", iniFile);
            if (string.IsNullOrEmpty(showWstHelp))
                showWstHelp = "no";
            regKey.SetValue("showWstHelp", showWstHelp);
            RVal.iniFile = iniFile;
            RVal.showWstHelp = showWstHelp;
            // A missing value name forces the hint on, matching the default above, before it is
            // stored as 0 or 1.
            if (Array.IndexOf(asValues, "showIso21920Hint") == -1)
            {
                RVal.showIso21920Hint = true;
            }
            regKey.SetValue("showIso21920Hint", Convert.ToInt16(RVal.showIso21920Hint));
        }

        /// <summary>
        /// Save the registry values: IniFilename, ShowWstHelp and the ISO 21920 hint flag.
        /// </summary>
        /// <param name="iniFile">The .ini filename to use with this plugin.</param>
        /// <param name="showWstHelp">Whether the help is shown.</param>
        public static void SaveRegValues(string iniFile, string showWstHelp)
        {
            var regKey = GetRegKey();
            regKey.SetValue("iniFile", iniFile);
            regKey.SetValue("showWstHelp", showWstHelp);
            regKey.SetValue("showIso21920Hint", Convert.ToInt16(RVal.showIso21920Hint));
        }

        /// <summary>
        /// Setting MsIniFilename first is overwritten by readsettings, which derives the file name
        /// from INIFilename again; a null or empty name makes readsettings use DataPath with that
        /// empty name.
        /// </summary>
        public bool Reload(string INIFilename, IModelDoc2 oModelDoc)
        {
            MsIniFilename = INIFilename;
            return readsettings(oModelDoc, INIFilename);
        }

        /// <summary>
        /// With UseDocFormat, font and height come from the model's surface-finish text format; a
        /// null document or format keeps the values already held. Otherwise they come from the INI
        /// Symbol section. Returns true in every path shown.
        /// </summary>
        public bool SetModelDependendOptions(IModelDoc2 oModelDoc)
        {
            if (MB_UseDocFormat)
            {
                TextFormat oTextFormat = null;
                if (oModelDoc != null)
                {
                    oTextFormat = (TextFormat)oModelDoc.GetUserPreferenceTextFormat((int)swUserPreferenceTextFormat_e.swDetailingSurfaceFinishTextFormat);
                    if (oTextFormat != null)
                    {
                        MS_TypeFaceName = oTextFormat.TypeFaceName;
                        MD_CharHeight = oTextFormat.CharHeight;
                    }
                }
            }
            else
            {
                MS_TypeFaceName = GetIniString("Symbol", "TypeFaceName", "arial");
                MD_CharHeight = GetIniDouble("Symbol", "CharHeight", 0.0035);
            }
            return true;
        }

        /// <summary>
        /// Throws on the first entry that is not a number after separator conversion; returns true
        /// only when every entry parses.
        /// </summary>
        private bool IniTest(string[] input)
        {
            foreach (string line in input)
            {
                Convert.ToDouble(SFSymbol.ConvertDecimalSeparator(line), CultureInfo.InvariantCulture);
            }
            return true;
        }
        public bool UseDocFormat
        {
            get { return MB_UseDocFormat; }
        }
        public bool UseMainSymbolAsEmpty
        {
            get { return MB_UseMainSymbolAsEmpty; }
        }
        public int SortMethod
        {
            get { return MI_SortMethod; }
        }
        public int SortDirection
        {
            get { return MI_SortDirection; }
        }
        public int SortRa
        {
            get { return MI_SortRa; }
        }
        public int SortRz
        {
            get { return MI_SortRz; }
        }
        public bool RegenUpdate
        {
            get { return MB_RegenUpdate; }
        }
        public bool SavePos
        {
            get { return MB_SavePos; }
        }
        public bool ScanInFirstView
        {
            get { return MB_ScanInFirstView; }
        }
        public string IniFilename
        {
            get { return MsIniFilename; }
            set { MsIniFilename = value; }
        }
        public string DataPath
        {
            get { return MsDataPath; }
            set { MsDataPath = value; }
        }
        /// <summary>
        /// Only the exact text "no" hides the help, so "No" or an empty string still reads as true.
        /// </summary>
        public bool ShowWstHelp
        {
            get { return MsShowWstHelp != "no"; }
            set
            {
                if (value == true)
                {                    
                    MsShowWstHelp = "yes";
                }
                else
                {
                    MsShowWstHelp = "no";
                }
            }
        }
        bool MB_UseAllSheets;
        public bool UseAllSheets
        {
            get { return MB_UseAllSheets; }
            set { MB_UseAllSheets = value; }
        }
        public string TypeFaceName
        {
            get { return MS_TypeFaceName; }
        }
        public double CharHeight
        {
            get { return MD_CharHeight; }
        }
        public string BracketTypeFaceName
        {
            get { return MS_BracketTypeFaceName; }
        }
        public double BracketCharHeight
        {
            get { return MD_BracketCharHeight; }
        }
        public string[] MaximumRoughness
        {
            get
            {
                return MS_MaximumRoughness;
            }
        }
        public string[] MinimumRoughness
        {
            get
            {
                return MS_MinimumRoughness;
            }
        }
        public string[] MaterialRemovalAllowance
        {
            get
            {
                return MS_MaterialRemovalAllowance;
            }
        }
        public string[] ProductionMethod
        {
            get
            {
                return MS_ProductionMethod;
            }
        }
        public string[] SamplingLength
        {
            get
            {
                return MS_SamplingLength;
            }
        }
        public string[] OtherRoughnessValue
        {
            get
            {
                return MS_OtherRoughnessValue;
            }
        }
        public string[] RoughnessSpacing
        {
            get
            {
                return MS_RoughnessSpacing;
            }
        }

        public string[] Kantenangaben
        {
            get
            {
                return MS_Kantenangaben;
            }
        }
        public string SymbolCount
        {
            get { return MS_SymbolCountPos; }
            set { MS_SymbolCountPos = value; }
        }
        public bool UseLayer
        {
            get { return MB_UseLayer; }
        }
        public string SymbolLayer
        {
            get { return MS_SymbolLayer; }
        }

        /// <summary>
        /// Get the format option belonging to the sheet property
        /// </summary>
        /// <param name="sheetProperties">The properties of the sheet</param>
        /// <param name="poFormat">the found format</param>
        /// <returns>true on success</returns>
        public bool GetFormatProp(double[] sheetProperties, ref Format poFormat)
        {
            swDwgPaperSizes_e tmpSheetFormat = (swDwgPaperSizes_e)sheetProperties[0];
            foreach (Format oFormat in MaFormats)
            {
                if (oFormat.PaperSize == tmpSheetFormat)
                {
                    if (tmpSheetFormat == swDwgPaperSizes_e.swDwgPapersUserDefined && (Math.Round(oFormat.PaperWidth, 8) != Math.Round(sheetProperties[5], 8) || Math.Round(oFormat.PaperHeight, 8) != Math.Round(sheetProperties[6], 8)))
                    {
                        continue;
                    }
                    poFormat = oFormat;
                    return true;
                }
            }
            // Without a match, poFormat keeps the value the caller passed in and the method
            // returns false.
            if (!MB_BatchMode)
            {
                MessageBox.Show("Format nicht in " + IniFilename + " vorhanden. Format wird ignoriert.", "DraveTra Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            return false;
        }
    }
}
