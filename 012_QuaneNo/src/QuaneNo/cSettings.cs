/*
 * Holds the program's options in memory and stores them as values under one key in the current
 * user's registry hive. The constructor sets in-memory defaults and builds the fallback Excel
 * template path from the given data folder. ReadSettings then replaces each option with its
 * registry value, writes a default back for most missing entries and falls back when a stored
 * value is out of range. WriteSettings stores the current values under the same names. Flags are
 * kept as DWORD 0 or 1, texts as strings and the file list as a multi-string.
 * file_list_alternative must be set before either call, since both use it to pick which value
 * holds the file list.
 */
using System;
using System.Linq;
using System.IO;
using Microsoft.Win32;

namespace QuaneNo
{
public class cSettings
{
#region Variables

    /// <summary>
    /// Limit on custom-property columns; read-only from outside, set by the constructor and by
    /// ReadSettings, which keeps it within 1 to 5000.
    /// </summary>
    private int _max_custom_properties_columns = 100;
    public int max_custom_properties_columns
    {
        get { return this._max_custom_properties_columns; }
    }

    /// <summary>
    /// Limit on configuration-property columns, kept within 1 to 5000 the same way.
    /// </summary>
    private int _max_config_properties_columns = 100;
    public int max_config_properties_columns
    {
        get { return this._max_config_properties_columns; }
    }

    /// <summary>
    /// Limit on cut-list-property columns; ReadSettings falls back to its current value, not to the
    /// constant.
    /// </summary>
    private int _max_cutlist_properties_columns = 100;
    public int max_cutlist_properties_columns
    {
        get { return _max_cutlist_properties_columns; }
    }

    /// <summary>
    /// Stored as DWORD mode_user; a missing or out-of-range value reads as true.
    /// </summary>
    private bool _mode_user = true;
    public bool mode_user
    {
        get { return this._mode_user; }
        set { this._mode_user = value; }
    }

    /// <summary>
    /// Bare template file name; the constructor joins it to the data path to form the fallback path
    /// ReadSettings uses.
    /// </summary>
    public const string EXCEL_TEMPLATE_FILENAME = "ExcelTemplate.xltx";
    /// <summary>
    /// Fallback column limits, used by the constructor and whenever a registry value is missing or
    /// outside 1 to 5000.
    /// </summary>
    public const int MAX_CUSTOM_PROPERTIES_COLUMNS = 100;
    public const int MAX_CONFIG_PROPERTIES_COLUMNS = 100;
    public const int MAX_CUTLIST_PROPERTIES_COLUMNS = 100;
    /// <summary>
    /// Left false by the constructor; ReadSettings turns a missing value into 0, so it stays false.
    /// </summary>
    public bool custom_properties_pause { get; set; }

    public bool config_properties_pause { get; set; }

    public bool cutlist_properties_pause { get; set; }

    public bool use_all_files { get; set; }

    public bool search_files_recursively { get; set; }

    public bool load_readonly { get; set; }

    public bool preview_mode { get; set; }

    /// <summary>
    /// Null until ReadSettings runs; then taken from the multi-string value file_list, or from the
    /// value named by file_list_alternative when one matches.
    /// </summary>
    public string[] file_list { get; set; }

    /// <summary>
    /// Names another registry value to hold the file list; the empty string, set by the
    /// constructor, means the default name file_list is used.
    /// </summary>
    public string file_list_alternative;

    public string INIFile { get; set; }

    public string LogFile { get; set; }

    public bool use_logfile { get; set; }

    /// <summary>
    /// The constructor puts only the bare file name here, while ReadSettings falls back to the full
    /// path under the data folder.
    /// </summary>
    public string Export_ExcelTemplateFile { get; set; }

    public bool Export_UseSeparatorTabstop { get; set; }

    public bool Export_UseSeparatorSemicolon { get; set; }

    public bool Export_UseSeparatorComma { get; set; }

    public bool Export_UseSeparatorSpace { get; set; }

    public bool Export_UseSeparatorOthers { get; set; }

    public bool ExportToOneExcelFile { get; set; }

    /// <summary>
    /// Custom separator; ReadSettings keeps it only when it is exactly one character long.
    /// </summary>
    public string Export_TextOthers { get; set; }

    public string Export_TextNonExistent { get; set; }

#endregion

/// <summary>
/// Creates a clone of the current object
/// </summary>
/// <returns>The clone</returns>
public cSettings Clone() { return (cSettings) this.MemberwiseClone(); }

/// <summary>
/// Sets defaults without touching the registry; sDataPath is kept only to build the fallback
/// template path that ReadSettings uses.
/// </summary>
public cSettings(string sDataPath)
{
    this.file_list_alternative = string.Empty;
    this._max_custom_properties_columns = QuaneNo.cSettings.MAX_CUSTOM_PROPERTIES_COLUMNS;
    this._max_config_properties_columns = QuaneNo.cSettings.MAX_CONFIG_PROPERTIES_COLUMNS;
    this._max_cutlist_properties_columns = QuaneNo.cSettings.MAX_CUTLIST_PROPERTIES_COLUMNS;
    this._mode_user = true;
    this.use_all_files = true;
    this.load_readonly = true;
    this.preview_mode = true;
    this.INIFile = "";
    this.LogFile = "";
    this.config_properties_pause = true;
    this.cutlist_properties_pause = true;
    this.Export_ExcelTemplateFile = QuaneNo.cSettings.EXCEL_TEMPLATE_FILENAME;
    this.Export_UseSeparatorTabstop = true;
    this.Export_TextOthers = "";
    this.Export_TextNonExistent = "n.a.";
    this.ExportToOneExcelFile = true;

    this._default_excel_template_file = "";
    this._data_path = "";
    // The data path must be set before the combination below; for sDataPath "Data" the fallback
    // becomes Data\ExcelTemplate.xltx. A null sDataPath makes Path.Combine throw.
    this._data_path = sDataPath;
    this._default_excel_template_file = Path.Combine(this._data_path, QuaneNo.cSettings.EXCEL_TEMPLATE_FILENAME);
}

#region Variables

private string _data_path;
private string _default_excel_template_file;

#endregion

/// <summary>
/// Read the settings from the registry
/// </summary>
public void ReadSettings()
{
    // Each option follows one pattern: read with a sentinel default (-1 for numbers, the empty
    // string for texts), save a default when the sentinel comes back, then replace out-of-range
    // values.
    RegistryKey regKey = null;
    int iValue = -1;
    string sValue = "";

    // Read from Registry
    try
    {
        // CreateSubKey opens the key or creates it, so a first run gets an empty key and every
        // option below takes its default; a null key leaves the current values as they are.
        regKey = Registry.CurrentUser.CreateSubKey(@"SOFTWARE\DraveTra\GPP\FileManager\Settings");
        if (regKey == null)
        {
            return;
        }

        // ToString turns any stored type into text; an empty or missing value becomes the template
        // path under the data folder, which is also saved.
        sValue = (string)regKey.GetValue("Export_ExcelTemplateFile", "").ToString();
        if (sValue == "")
        {
            try
            {
                sValue = this._default_excel_template_file;
                regKey.SetValue("Export_ExcelTemplateFile", sValue, RegistryValueKind.String);
            }
            catch
            {
            }
        }
        Export_ExcelTemplateFile = sValue;


        // A missing DWORD returns the boxed -1, which ToString and Convert.ToInt32 turn back into
        // -1, while a stored 1 gives 1. Non-numeric text makes Convert.ToInt32 throw; the outer
        // catch absorbs it, so this and every later option keep their previous values.
        sValue = (string)regKey.GetValue("Export_UseSeparatorTabstop", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                // Saving the default is best effort; if SetValue fails, the default still applies
                // in memory.
                regKey.SetValue("Export_UseSeparatorTabstop", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        // Anything other than 0 or 1 counts as the default: a stored 7 becomes 1, so the tab
        // separator is on.
        if (iValue < 0 || iValue > 1)
        {
            iValue = 1;
        }
        this.Export_UseSeparatorTabstop = iValue == 1;

        // The semicolon, comma, space and other separators default to 0, so after a first read
        // only the tab separator is on.
        sValue = (string)regKey.GetValue("Export_UseSeparatorSemicolon", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("Export_UseSeparatorSemicolon", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.Export_UseSeparatorSemicolon = iValue == 1;

        sValue = (string)regKey.GetValue("Export_UseSeparatorComma", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("Export_UseSeparatorComma", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.Export_UseSeparatorComma = iValue == 1;

        sValue = (string)regKey.GetValue("Export_UseSeparatorSpace", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("Export_UseSeparatorSpace", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.Export_UseSeparatorSpace = iValue == 1;

        sValue = (string)regKey.GetValue("Export_UseSeparatorOthers", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("Export_UseSeparatorOthers", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.Export_UseSeparatorOthers = iValue == 1;

        // A missing or out-of-range value makes export go to a single Excel file.
        sValue = (string)regKey.GetValue("ExportToOneExcelFile", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("ExportToOneExcelFile", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 1;
        }
        this.ExportToOneExcelFile = iValue == 1;

        // An empty or missing value is saved as the empty string, which only creates the entry.
        sValue = (string)regKey.GetValue("Export_TextOthers", "").ToString();
        if (sValue == "")
        {
            try
            {
                sValue = "";
                regKey.SetValue("Export_TextOthers", sValue, RegistryValueKind.String);
            }
            catch
            {
            } 
        }
        // Only a one-character separator survives: ";" is kept, while "ab" is cleared to the empty
        // string.
        if (sValue.Length != 1)
            sValue = "";
        this.Export_TextOthers = sValue;

        sValue = (string)regKey.GetValue("Export_TextNonExistent", "").ToString();
        // An empty stored text can't last: it is replaced by n.a. and written back.
        if (sValue == "")
        {
            try
            {
                sValue = "n.a.";
                regKey.SetValue("Export_TextNonExistent", sValue, RegistryValueKind.String);
            }
            catch
            {
            }
        }
        this.Export_TextNonExistent = sValue;

        // Column limits are not saved when missing; -1 just maps to the constant 100.
        sValue = (string)regKey.GetValue("max_custom_properties_columns", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = QuaneNo.cSettings.MAX_CUSTOM_PROPERTIES_COLUMNS;
            }
            catch
            {
            }
        }
        // Limits must lie in 1 to 5000, so 0 or 6000 fall back to 100. The single | evaluates both
        // comparisons but gives the same result as ||.
        if ((iValue < 1) | (iValue > 5000))
        {
            iValue = QuaneNo.cSettings.MAX_CUSTOM_PROPERTIES_COLUMNS;
        }
        this._max_custom_properties_columns = iValue;

        sValue = (string)regKey.GetValue("max_config_properties_columns", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = QuaneNo.cSettings.MAX_CONFIG_PROPERTIES_COLUMNS;
            }
            catch
            {
            }
        }
        if ((iValue < 1) | (iValue > 5000))
        {
            iValue = QuaneNo.cSettings.MAX_CONFIG_PROPERTIES_COLUMNS;
        }
        this._max_config_properties_columns = iValue;

        sValue = (string)regKey.GetValue("max_cutlist_properties_columns", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                // Falls back to the current limit, which is 100 after the constructor or the value
                // set by an earlier read.
                iValue = max_cutlist_properties_columns;
            }
            catch
            {
            }
        }
        if ((iValue < 1) | (iValue > 5000))
        {
            iValue = max_cutlist_properties_columns;
        }
        _max_cutlist_properties_columns = iValue;

        // custom_properties_pause defaults to off, while the config and cut-list pauses below
        // default to on.
        sValue = (string)regKey.GetValue("custom_properties_pause", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("custom_properties_pause", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.custom_properties_pause = iValue == 1;

        sValue = (string)regKey.GetValue("config_properties_pause", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("config_properties_pause", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 1;
        }
        this.config_properties_pause = iValue == 1;

        sValue = (string)regKey.GetValue("cutlist_properties_pause", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("cutlist_properties_pause", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 1;
        }
        this.cutlist_properties_pause = iValue == 1;

        // Also sets the field behind mode_user directly, defaulting to true.
        sValue = (string)regKey.GetValue("mode_user", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("mode_user", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 1;
        }
        this._mode_user = iValue == 1;

        sValue = (string)regKey.GetValue("use_all_files", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("use_all_files", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 1;
        }
        this.use_all_files = iValue == 1;

        sValue = (string)regKey.GetValue("search_files_recursively", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("search_files_recursively", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.search_files_recursively = iValue == 1;

        sValue = (string)regKey.GetValue("load_readonly", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("load_readonly", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        // A missing value is saved and read as 1, but an out-of-range value reads as 0.
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.load_readonly = iValue == 1;

        sValue = (string)regKey.GetValue("preview_mode", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 1;
                regKey.SetValue("preview_mode", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }
        // As with load_readonly, a missing value means on and an out-of-range value means off.
        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.preview_mode = iValue == 1;

        // A missing value gives an empty array; a stored value that is not a multi-string makes
        // the cast throw, which ends the method through the outer catch.
        file_list = (string[])regKey.GetValue("file_list", new string[0]);
        if (file_list_alternative != string.Empty)
        {
            // Value names are lower-cased before they are compared, so a match needs
            // file_list_alternative to be in lower case; with no match, the list read from
            // file_list stays.
            var regKeyValues = regKey.GetValueNames().Where(c => c.ToLower().Equals(file_list_alternative));
            if (regKeyValues.Any())
            {
                file_list = (string[])regKey.GetValue(file_list_alternative, new string[0]);
            }
        }

        // An empty INI path stays empty; the write only creates the entry.
        sValue = (string)regKey.GetValue("INIFile", "").ToString();
        if (sValue == "")
        {
            try
            {
                sValue = "";
                regKey.SetValue("INIFile", sValue, RegistryValueKind.String);
            }
            catch
            {
            }
        }

        this.INIFile = sValue;

sValue = (string)regKey.GetValue("LogFile", "").ToString();
        if (sValue == "")
        {
            try
            {
                sValue = "";
                regKey.SetValue("LogFile", sValue, RegistryValueKind.String);
            }
            catch
            {
            }
        }

        this.LogFile = sValue;

        // Logging defaults to off when the value is missing or out of range.
        sValue = (string)regKey.GetValue("use_logfile", -1).ToString();
        iValue = Convert.ToInt32(sValue);
        if (iValue == -1)
        {
            try
            {
                iValue = 0;
                regKey.SetValue("use_logfile", iValue, RegistryValueKind.DWord);
            }
            catch
            {
            }
        }

        if (iValue < 0 || iValue > 1)
        {
            iValue = 0;
        }
        this.use_logfile = iValue == 1;

        // Reached only when every read above ran without an exception.
        regKey.Close();
    }
    catch
    {
    }
}

/// <summary>
/// Write the settings into the registry
/// </summary>
public void WriteSettings()
{
    // Writes every option except the three column limits; each value has its own try, so one
    // failure doesn't stop the rest.
    RegistryKey regKey = null;
    int iValue = -1;

    // Write to Registry
    try
    {
        // Opens the same key ReadSettings uses, creating it if needed, so the names written here
        // are the ones read back.
        regKey = Registry.CurrentUser.CreateSubKey(@"SOFTWARE\DraveTra\GPP\FileManager\Settings");
        if (regKey == null)
        {
            return;
        }

        try
        {
            regKey.SetValue("Export_ExcelTemplateFile", Export_ExcelTemplateFile, RegistryValueKind.String);
        }
        catch
        {
        }

        try
        {
            // Flags are stored as DWORD 1 or 0, the only values ReadSettings accepts without
            // falling back.
            iValue = Export_UseSeparatorTabstop ? 1 : 0;
            regKey.SetValue("Export_UseSeparatorTabstop", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = Export_UseSeparatorSemicolon ? 1 : 0;
            regKey.SetValue("Export_UseSeparatorSemicolon", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = Export_UseSeparatorComma ? 1 : 0;
            regKey.SetValue("Export_UseSeparatorComma", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = Export_UseSeparatorSpace ? 1 : 0;
            regKey.SetValue("Export_UseSeparatorSpace", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = Export_UseSeparatorOthers ? 1 : 0;
            regKey.SetValue("Export_UseSeparatorOthers", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = ExportToOneExcelFile ? 1 : 0;
            regKey.SetValue("ExportToOneExcelFile", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            // A null string makes SetValue throw; the catch skips only this value.
            regKey.SetValue("Export_TextOthers", Export_TextOthers, RegistryValueKind.String);
        }
        catch
        {
        }

        try
        {
            regKey.SetValue("Export_TextNonExistent", Export_TextNonExistent, RegistryValueKind.String);
        }
        catch
        {
        }

        try
        {
            iValue = custom_properties_pause ? 1 : 0;
            regKey.SetValue("custom_properties_pause", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = config_properties_pause ? 1 : 0;
            regKey.SetValue("config_properties_pause", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = cutlist_properties_pause ? 1 : 0;
            regKey.SetValue("cutlist_properties_pause", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = mode_user ? 1 : 0;
            regKey.SetValue("mode_user", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = use_all_files ? 1 : 0;
            regKey.SetValue("use_all_files", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = search_files_recursively ? 1 : 0;
            regKey.SetValue("search_files_recursively", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = load_readonly ? 1 : 0;
            regKey.SetValue("load_readonly", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            iValue = preview_mode ? 1 : 0;
            regKey.SetValue("preview_mode", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        try
        {
            // Writes to file_list or to the alternative name, matching what ReadSettings reads; a
            // null file_list, as before any read, makes SetValue throw, so this value is skipped.
            if (file_list_alternative == string.Empty) 
                regKey.SetValue("file_list", file_list, RegistryValueKind.MultiString);
            else
                regKey.SetValue(file_list_alternative, file_list, RegistryValueKind.MultiString);
        }
        catch
        {
        }


        try
        {
            regKey.SetValue("INIFile", this.INIFile, RegistryValueKind.String);
        }
        catch
        {
        }

        try
        {
            regKey.SetValue("LogFile", this.LogFile, RegistryValueKind.String);
        }
        catch
        {
        }

        try
        {
            iValue = use_logfile ? 1 : 0;
            regKey.SetValue("use_logfile", iValue, RegistryValueKind.DWord);
        }
        catch
        {
        }

        // Reached unless an exception escapes the per-value try blocks.
        regKey.Close();
    }
    catch
    {
    }
}

}
}
