/*
 * Keeps the translation tool's settings in one object and moves them between memory, the Windows
 * registry under HKEY_CURRENT_USER\Software\CV.ConfigurationTranslate and an INI file. The
 * constructor sets starting values and stores the owning cQuaviRen: readsettings uses its
 * DraveTraLib, and writesettings can use its Mode, so the owner must not be null. readsettings()
 * creates any missing subkeys and then reads every value with a fallback default.
 * readsettings(INIFilename) reads the same value names from INI sections named after those
 * registry paths, with no defaults. writesettings stores a subset back: flags go out as "1"/"0"
 * through FlagText and come back through ParseFlag, and user name and password pass through
 * CryptHelper.Crypt in opposite directions. The eight category flags, every lock flag, the
 * presence flags, LogType, both read-only flags and AllowedFileProperties are read but not written
 * by this class.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using DraveTra.QuaviRen.Kernel;
using System.Security.Cryptography;
namespace DraveTra.QuaviRen
{
    /// <summary>
    /// Each setting is a private field behind a property. The eight category Translate flags, their
    /// Lock and Has variants, LogType and TranslateMainSourceLanguage have getters only, so they
    /// change only through this class's own methods; the rest have setters a caller can use before
    /// writesettings.
    /// </summary>
    public class cOptions
    {
        /// <summary>
        /// Owner object. readsettings uses its DraveTraLib for INI access and the data folder, and
        /// writesettings reads its Mode to decide whether it may ask the user. It stays null until
        /// the last statement of the constructor.
        /// </summary>
        private cQuaviRen _quaviRen;
        #region "Datenfelder"

        /// <summary>
        /// Each export format has the same triple: an on/off flag, a file name pattern and a target
        /// folder. The five flags (PDF, DWG, DXF, EPS, LeafletEPS) are what countformats adds up,
        /// and readsettings() gives the patterns wildcard defaults such as "*.pdf".
        /// </summary>
        private bool _pdf;
        private string _pdfFile;
        private string _pdfPath;

        private bool _dwg;
        private string _dwgFile;
        private string _dwgPath;

        private bool _dxf;
        private string _dxfFile;
        private string _dxfPath;

        private bool _eps;
        private string _epsFile;
        private string _epsPath;

        private bool _leafletEps;
        private string _leafletEpsFile;
        private string _leafletEpsPath;

        /// <summary>
        /// Base export folder. readsettings() reads it before the format paths and uses it as the
        /// default for each of them. writesettings stores it only once the folder exists.
        /// </summary>
        private string _exportPath;
        /// <summary>
        /// Exposed through sErrormsg. No method of this class assigns it, so it holds whatever a
        /// caller last put there, which is null at first.
        /// </summary>
        private string _errorMessage;
        /// <summary>
        /// Like _errorMessage, these two are only carried for callers through sFormatUsed and
        /// sLNGused. Nothing here reads, writes or saves them.
        /// </summary>
        private string _formatUsed;
        private string _languageUsed;

        /// <summary>
        /// Backs sEPSPath, which is a separate setting from EPSpath. EPSpath is the EPS export
        /// folder, while this field is only get/set by callers and is never read from or written to
        /// storage here.
        /// </summary>
        private string _epsConverterPath;

        /// <summary>
        /// Compared against the literal strings "ODBC" and "Excel": both readsettings overloads can
        /// force it to "Excel" when connection details are missing. The constructor leaves it
        /// empty, while the registry fallback is "Excel".
        /// </summary>
        private string _databaseType;



        /// <summary>
        /// Connection name, user and password. The DSN is stored as plain text. User name and
        /// password pass through CryptHelper.Crypt on write and back on read, so these two fields
        /// hold the decoded form in memory.
        /// </summary>
        private string _dsn;
        private string _userName;
        private string _password;

        /// <summary>
        /// Both database file paths are rebuilt on every read as fixed file names inside the
        /// DraveTra data folder. No stored value changes them, and writesettings does not save
        /// them.
        /// </summary>
        private string _sqliteDbPath;
        private string _excelDbPath;

        private bool _forceRebuild;
        private bool _dbReadOnly;
        private bool _dbGroupsReadOnly;
        private bool _convertToBlock;
        private string _localMainLayer;
        private bool _showRefLng;
        private string _mainLng;
        private string _refLng;
        /// <summary>
        /// Kept as a string that nothing here parses. readsettings() defaults it to "0".
        /// </summary>
        private string _sheetMode;
        private bool _showMissingTranslations;
        /// <summary>
        /// Template for the missing-translations file name. readsettings() defaults it to
        /// "[LngCode]_[LayerName][ResetLayerNameOnLayerConflict]-[FileName]", and this class only
        /// stores it without filling the placeholders.
        /// </summary>
        private string _missingTranslationsFileNameFormat;
        private bool _exportMissingTranslations;
        /// <summary>
        /// There is no range check, so any integer from storage is taken, including zero or
        /// negative values. readsettings() defaults it to 100, but the constructor leaves it at 0.
        /// </summary>
        private int _rowsPerPage;
        private bool _sortAscending;
        private string _sortLanguage;

        /// <summary>
        /// Names of the four database tables. The constructor and readsettings() use the same
        /// defaults, so an empty registry yields the same names as a freshly built object.
        /// </summary>
        private string _tableTranslateData;
        private string _tableTranslateLayerLink;
        private string _tableTranslateGroups;
        private string _tableTranslateGroupsData;

        /// <summary>
        /// Semicolon-separated lists kept as raw strings, for example the default font list "Arial;
        /// Courier New; Couriernew" and a list of #...# tokens. The read and write methods store
        /// them in the FONTFORMAT section without splitting them.
        /// </summary>
        private string  _rxFontFormat;
        private string _rxRelevantWords;
        private string _rxCustom;

        /// <summary>
        /// Saved under the value name "FPAllowFont". The constructor starts it at false, while
        /// readsettings() turns a missing value into "1" (true).
        /// </summary>
        private bool _allowFont;
        private bool _translateRows;
        /// <summary>
        /// File-property flags and their lock counterparts. Unlike the eight category flags below,
        /// they have public setters. writesettings saves the four Translate flags, while the four
        /// Lock flags are only read.
        /// </summary>
        private bool _translateFPCustom;
        private bool _translateFPConfig;
        private bool _translateFPDrawing;
        private bool _translateFPModel;
        private bool _lockTranslateFPCustom;
        private bool _lockTranslateFPConfig;
        private bool _lockTranslateFPDrawing;
        private bool _lockTranslateFPModel;
        /// <summary>
        /// Filled by splitting one stored string at CRLF with empty entries dropped, so
        /// "Title\r\n\r\nAuthor" becomes ["Title", "Author"]. The constructor starts it as an empty
        /// list, but the setter accepts any list, null included.
        /// </summary>
        private List<string> _allowedFileProperties;

        /// <summary>
        /// Eight per-category switches. Only the readsettings overloads change them, and their
        /// properties have no setters.
        /// </summary>
        private bool _translateAnnotations;
        private bool _translateSheetFormat;
        private bool _translateBlocks;
        private bool _translateBlockAttributes;
        private bool _translateDimensions;
        private bool _translateSurfaceSymbols;
        private bool _translateTables;
        private bool _translateFileProperties;

        /// <summary>
        /// Lock switches for the same eight categories. Each is true only when the stored value is
        /// present and is not "0". writesettings does not save them, so their stored values come
        /// from whatever put them into the registry or INI file.
        /// </summary>
        private bool _lockTranslateAnnotations;
        private bool _lockTranslateSheetFormat;
        private bool _lockTranslateBlocks;
        private bool _lockTranslateBlockAttributes;
        private bool _lockTranslateDimensions;
        private bool _lockTranslateSurfaceSymbols;
        private bool _lockTranslateTables;
        private bool _lockTranslateFileProperties;


        /// <summary>
        /// Presence flags. readsettings() sets each one to true only when the matching category
        /// value exists and is non-empty in the registry, so callers can tell an explicit "0" from
        /// a missing entry. The INI reader leaves them untouched, so after an INI read they keep
        /// their previous value.
        /// </summary>
        private bool _hasTranslateAnnotations;
        private bool _hasTranslateSheetFormat;
        private bool _hasTranslateBlocks;
        private bool _hasTranslateBlockAttributes;
        private bool _hasTranslateDimensions;
        private bool _hasTranslateSurfaceSymbols;
        private bool _hasTranslateTables;
        private bool _hasTranslateFileProperties;

        /// <summary>
        /// Set to an empty string by the constructor and not assigned anywhere else in this class.
        /// </summary>
        private string _translateMainSourceLanguage;

        /// <summary>
        /// Log target as a [Flags] enum. The constructor and the registry fallback both give File
        /// (1).
        /// </summary>
        private LogTypes_e _logType;

        #endregion
        #region Properties

        /// <summary>
        /// Read-only. Only the two readsettings overloads change it.
        /// </summary>
        public LogTypes_e LogType
        {
            get { return _logType; }
        }

        public string TranslateMainSourceLanguage
        {
            get { return _translateMainSourceLanguage; }
        }

        public bool TranslateAnnotations
        {
            get { return _translateAnnotations; }
        }

        /// <summary>
        /// Tells callers whether TranslateAnnotations came from a stored registry value. When it is
        /// false, readsettings() has left TranslateAnnotations at its earlier value instead of
        /// resetting it.
        /// </summary>
        public bool HasTranslateAnnotations
        {
            get { return _hasTranslateAnnotations; }
        }

        public bool LockTranslateAnnotations
        {
            get { return _lockTranslateAnnotations; }
        }

        public bool TranslateSheetFormat
        {
            get { return _translateSheetFormat; }
        }

        public bool HasTranslateSheetFormat
        {
            get { return _hasTranslateSheetFormat; }
        }

        public bool LockTranslateSheetFormat
        {
            get { return _lockTranslateSheetFormat; }
        }

        public bool TranslateBlocks
        {
            get { return _translateBlocks; }
        }

        public bool HasTranslateBlocks
        {
            get { return _hasTranslateBlocks; }
        }

        public bool LockTranslateBlocks
        {
            get { return _lockTranslateBlocks; }
        }

        public bool TranslateBlockAttributes
        {
            get { return _translateBlockAttributes; }
        }

        public bool HasTranslateBlockAttributes
        {
            get { return _hasTranslateBlockAttributes; }
        }

        public bool LockTranslateBlockAttributes
        {
            get { return _lockTranslateBlockAttributes; }
        }

        public bool TranslateDimensions
        {
            get { return _translateDimensions; }
        }

        public bool HasTranslateDimensions
        {
            get { return _hasTranslateDimensions; }
        }

        public bool LockTranslateDimensions
        {
            get { return _lockTranslateDimensions; }
        }

        public bool TranslateSurfaceSymbols
        {
            get { return _translateSurfaceSymbols; }
        }

        public bool HasTranslateSurfaceSymbols
        {
            get { return _hasTranslateSurfaceSymbols; }
        }

        public bool LockTranslateSurfaceSymbols
        {
            get { return _lockTranslateSurfaceSymbols; }
        }

        public bool TranslateTables
        {
            get { return _translateTables; }
        }

        public bool HasTranslateTables
        {
            get { return _hasTranslateTables; }
        }

        public bool LockTranslateTables
        {
            get { return _lockTranslateTables; }
        }

        public bool TranslateFileProperties
        {
            get { return _translateFileProperties; }
        }


        public bool HasTranslateFileProperties
        {
            get { return _hasTranslateFileProperties; }
        }

        public bool LockTranslateFileProperties
        {
            get { return _lockTranslateFileProperties; }
        }

        /// <summary>
        /// The setter replaces the list reference, and the read methods also go through it. A
        /// caller still holding the old list does not see the new entries.
        /// </summary>
        public List<string> AllowedFileProperties
        {
            get { return _allowedFileProperties; }
            set { _allowedFileProperties = value; }
        }

        public bool TranslateFPCustom
        {
            get { return _translateFPCustom; }
            set { _translateFPCustom = value; }
        }

        public bool TranslateFPConfig
        {
            get { return _translateFPConfig; }
            set { _translateFPConfig = value; }
        }

        public bool TranslateFPDrawing
        {
            get { return _translateFPDrawing; }
            set { _translateFPDrawing = value; }
        }

        public bool TranslateFPModel
        {
            get { return _translateFPModel; }
            set { _translateFPModel = value; }
        }

        public bool LockTranslateFPCustom
        {
            get { return _lockTranslateFPCustom; }
            set { _lockTranslateFPCustom = value; }
        }

        public bool LockTranslateFPConfig
        {
            get { return _lockTranslateFPConfig; }
            set { _lockTranslateFPConfig = value; }
        }

        public bool LockTranslateFPDrawing
        {
            get { return _lockTranslateFPDrawing; }
            set { _lockTranslateFPDrawing = value; }
        }

        public bool LockTranslateFPModel
        {
            get { return _lockTranslateFPModel; }
            set { _lockTranslateFPModel = value; }
        }

        public bool AllowFont
        {
            get { return _allowFont; }
            set { _allowFont = value; }
        }

        public bool TranslateRows
        {
            get { return _translateRows; }
            set { _translateRows = value; }
        }
        /// <summary>
        /// Despite the rx prefix, the value is stored and returned as plain text; no regular
        /// expression is built from it in this class.
        /// </summary>
        public string rxFontFormat
        {
            get { return _rxFontFormat; }
            set { _rxFontFormat = value; }
        }

        public string rxRelevantWords
        {
            get { return _rxRelevantWords; }
            set { _rxRelevantWords = value; }
        }

        public string rxCustom
        {
            get { return _rxCustom; }
            set { _rxCustom = value; }
        }

        /// <summary>
        /// The setter accepts any string, including an empty one. readsettings(INIFilename) stores
        /// an empty name when the INI entry is missing.
        /// </summary>
        public string TABLE_Translate_Data
        {
            get { return _tableTranslateData; }
            set { _tableTranslateData = value; }
        }
        public string TABLE_Translate_LayerLink
        {
            get { return _tableTranslateLayerLink; }
            set { _tableTranslateLayerLink = value; }
        }
        public string TABLE_Translate_Groups
        {
            get { return _tableTranslateGroups; }
            set { _tableTranslateGroups = value; }
        }
        public string TABLE_Translate_GroupsData
        {
            get { return _tableTranslateGroupsData; }
            set { _tableTranslateGroupsData = value; }
        }

        public bool bSortAscending
        {
            get { return _sortAscending; }
            set { _sortAscending = value; }
        }
        public string sSortLanguage
        {
            get { return _sortLanguage; }
            set { _sortLanguage = value; }
        }
        /// <summary>
        /// writesettings stores this as an int, which Registry.SetValue saves as a DWORD. Reading
        /// it back through Convert.ToString and Convert.ToInt32 gives the same number.
        /// </summary>
        public int iRowsPerPage
        {
            get { return _rowsPerPage; }
            set { _rowsPerPage = value; }
        }

        public bool ForceRebuild
        {
            get { return _forceRebuild; }
            set { _forceRebuild = value; }
        }

        public bool bShowMissingTranslations
        {
            get { return _showMissingTranslations; }
            set { _showMissingTranslations = value; }
        }
        public bool bExportMissingTranslations
        {
            get { return _exportMissingTranslations; }
            set { _exportMissingTranslations = value; }
        }
        public string sShowMissingTranslations_FileNameFormat
        {
            get { return _missingTranslationsFileNameFormat; }
            set { _missingTranslationsFileNameFormat = value; }
        }
        public bool bShowRefLng
        {
            get { return _showRefLng; }
            set { _showRefLng = value; }
        }
        public string sMainLng
        {
            get { return _mainLng; }
            set { _mainLng = value; }
        }
        public string sRefLng
        {
            get { return _refLng; }
            set { _refLng = value; }
        }

        /// <summary>
        /// Despite the similar name, this returns _epsConverterPath, not the EPS export folder held
        /// by EPSpath.
        /// </summary>
        public string sEPSPath
        {
            get { return _epsConverterPath; }
            set { _epsConverterPath = value; }
        }
        /// <summary>
        /// Not saved; it holds whatever a caller stores for the current run.
        /// </summary>
        public string sLNGused
        {
            get { return _languageUsed; }
            set { _languageUsed = value; }
        }

        public string sFormatUsed
        {
            get { return _formatUsed; }
            set { _formatUsed = value; }
        }
        public string sErrormsg
        {
            get { return _errorMessage; }
            set { _errorMessage = value; }
        }

        public string sExportpath
        {
            get { return _exportPath; }
            set { _exportPath = value; }
        }
        
        /// <summary>
        /// Overwritten by every readsettings call with a path in the DraveTra data folder, so a
        /// value set here lasts only until the next read.
        /// </summary>
        public string sSqliteDBPath
        {
            get { return _sqliteDbPath; }
            set { _sqliteDbPath = value; }
        }
        public string sExcelDBPath
        {
            get { return _excelDbPath; }
            set { _excelDbPath = value; }
        }

        // für Export (bestimmt bei Export welches Format benutzt wird)
        public bool bEPS
        {
            get { return _eps; }
            set { _eps = value; }
        }
        public string EPSfile
        {
            get { return _epsFile; }
            set { _epsFile = value; }
        }
        public string EPSpath
        {
            get { return _epsPath; }
            set { _epsPath = value; }
        
        }
        public bool bPDF
        {
            get { return _pdf; }
            set { _pdf = value; }
        }
        public string PDFfile
        {
            get { return _pdfFile; }
            set { _pdfFile = value; }
        }
        public string PDFpath
        {
            get { return _pdfPath; }
            set { _pdfPath = value; }
        }
        public bool bLeafletEPS
        {
            get { return _leafletEps; }
            set { _leafletEps = value; }
        }
        public string LeafletEPSfile
        {
            get { return _leafletEpsFile; }
            set { _leafletEpsFile = value; }
        }
        public string LeafletEPSpath
        {
            get { return _leafletEpsPath; }
            set { _leafletEpsPath = value; }
        }
        public bool bDXF
        {
            get { return _dxf; }
            set { _dxf = value; }
        }
        public string DXFfile
        {
            get { return _dxfFile; }
            set { _dxfFile = value; }
        }
        public string DXFpath
        {
            get { return _dxfPath; }
            set { _dxfPath = value; }
        }
        public bool bDWG
        {
            get { return _dwg; }
            set { _dwg = value; }
        }
        public string DWGfile
        {
            get { return _dwgFile; }
            set { _dwgFile = value; }
        }
        public string DWGpath
        {
            get { return _dwgPath; }
            set { _dwgPath = value; }
        }

        /// <summary>
        /// writesettings stores this as given. The readsettings overloads may replace the stored
        /// type with "Excel" when credentials are incomplete.
        /// </summary>
        public string sDatabaseType
        {
            get { return _databaseType; }
            set { _databaseType = value; }
        }

        public string sDSN
        {
            get { return _dsn; }
            set { _dsn = value; }
        }
        public string sUserName
        {
            get { return _userName; }
            set { _userName = value; }
        }
        /// <summary>
        /// Holds the decoded password. writesettings passes it through CryptHelper.Crypt before
        /// storing it.
        /// </summary>
        public string sPassword
        {
            get { return _password; }
            set { _password = value; }
        }


        /// <summary>
        /// Read by both readsettings overloads but not saved by writesettings.
        /// </summary>
        public bool bDBReadOnly
        {
            get { return _dbReadOnly; }
            set { _dbReadOnly = value; }
        }
        public bool bDBGroupsReadOnly
        {
            get { return _dbGroupsReadOnly; }
            set { _dbGroupsReadOnly = value; }
        }

        public bool bConvertToBlock
        {
            get { return _convertToBlock; }
            set { _convertToBlock = value; }
        }
        public string sLocalMainLayer
        {
            get { return _localMainLayer; }
            set { _localMainLayer = value; }
        }

        public string sSheetMode
        {
            get { return _sheetMode; }
            set { _sheetMode = value; }
        }

        #endregion
        #region "Aux Functions"

        /// <summary>
        /// Writes a flag as "1" or "0", the two forms ParseFlag reads back.
        /// </summary>
        private string FlagText(bool c)
        {
            if (c) return "1"; else return "0";
        }

        #endregion
        #region "Einstellungen zugreifen"

        /// <summary>
        /// Sets starting values before any storage is read, so an object that is never loaded still
        /// has table names, font lists and a log type. The table names, DSN, font lists and log
        /// type match the registry fallbacks in readsettings(). Fields not named here, such as
        /// _rowsPerPage (0) and the export paths (null), keep the C# default until a read.
        /// </summary>
        public cOptions(cQuaviRen quaviRen)
        {
            _quaviRen = null;

            // Empty here, unlike the "Excel" fallback used when the registry has no DatabaseType
            // value.
            _databaseType = "";
            _dsn = "WorldData";
            _userName = "";
            _password = "";

            _tableTranslateData = "TABLE_Translate_Data";
            _tableTranslateLayerLink = "TABLE_Translate_LayerLink";
            _tableTranslateGroups = "TABLE_TRANSLATE_TABLELINKS";
            _tableTranslateGroupsData = "TABLE_TRANSLATE_TABLE_GROUPS";

            _rxFontFormat = "Arial; Courier New; Couriernew";
            _rxRelevantWords = "#TextHeight#;#TextFontName#;#DrawingTemplateName#;#TextBold#;#TextJustification#;#TextItalic#;#TextWidthFactor#";
            _rxCustom = "";


            // False here, whereas a missing FPAllowFont registry value reads as "1" (true).
            _allowFont = false;
            _translateRows = true;

            _translateFPCustom = false;
            _translateFPConfig = false;
            _translateFPDrawing = false;
            _translateFPModel = false;
            _lockTranslateFPCustom = false;
            _lockTranslateFPConfig = false;
            _lockTranslateFPDrawing = false;
            _lockTranslateFPModel = false;
            // Starting with an empty list lets callers enumerate AllowedFileProperties even if no
            // read succeeds.
            _allowedFileProperties = new List<string>();

            _translateAnnotations = false;
            _translateSheetFormat = false;
            _translateBlocks = false;
            _translateBlockAttributes = false;
            _translateDimensions = false;
            _translateSurfaceSymbols = false;
            _translateTables = false;
            _translateFileProperties = false;

            _lockTranslateAnnotations = false;
            _lockTranslateSheetFormat = false;
            _lockTranslateBlocks = false;
            _lockTranslateBlockAttributes = false;
            _lockTranslateDimensions = false;
            _lockTranslateSurfaceSymbols = false;
            _lockTranslateTables = false;
            _lockTranslateFileProperties = false;

            // With all presence flags false, callers see every category as not configured until
            // readsettings() finds a stored value.
            _hasTranslateAnnotations = false;
            _hasTranslateSheetFormat = false;
            _hasTranslateBlocks = false;
            _hasTranslateBlockAttributes = false;
            _hasTranslateDimensions = false;
            _hasTranslateSurfaceSymbols = false;
            _hasTranslateTables = false;
            _hasTranslateFileProperties = false;

            _translateMainSourceLanguage = "";

            _logType = LogTypes_e.File;


            // Stored last; nothing above this statement touches the owner.
            _quaviRen = quaviRen;

        }


        #region "Disk"

        /// <summary>
        /// Turns a stored flag back into a bool. Only "" and "0" are false; any other text is true,
        /// so "1", "2", "true" and even "false" or " 0" all give true. A null argument would also
        /// give true, but the callers here never pass null, because Convert.ToString(object) turns
        /// null into "" first.
        /// </summary>
        private bool ParseFlag(string c)
        {
            if (c == "" || c == "0") return false; else return true;
        }

        /// <summary>
        /// Encrypts text with RijndaelManaged, which is AES with its default 128-bit block, under
        /// the key and IV the caller supplies, and returns the cipher bytes. DecryptText reverses
        /// it. Nothing here generates or stores a key.
        /// </summary>
        private static byte[] EncryptText(string c, byte[] e, byte[] f)
        {
            #region "Plausibilitätsprüfung"

            // Check arguments.
            if (c == null || c.Length <= 0)
                throw new ArgumentNullException("Klartext");
            // Empty arrays are rejected the same way as null, with ArgumentNullException rather
            // than ArgumentException.
            if (e == null || e.Length == 0)
                throw new ArgumentNullException("Key");
            if (f == null || f.Length == 0)
                throw new ArgumentNullException("Key");

            byte[] oByte;

            #endregion

            // Verschlüsseln

            using (var aes = new RijndaelManaged())
            {
                // The Key setter accepts 16, 24 or 32 bytes, and the IV setter accepts the 16-byte
                // block size. Other lengths throw CryptographicException here, before anything is
                // encrypted.
                aes.Key = e;
                aes.IV = f;

                // CBC with PKCS7 padding are the RijndaelManaged defaults, so the output is the
                // UTF-8 text length rounded up to the next multiple of 16. For example, 5 bytes of
                // text give 16 bytes, and exactly 16 bytes give 32.
                var encryptor = aes.CreateEncryptor(aes.Key, aes.IV);

                using (var msEncrypt = new MemoryStream())
                {
                    using (var csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                    {

                        // Disposing the writer flushes it and disposes the CryptoStream, which
                        // writes the final padded block. Reading the MemoryStream before this
                        // point would miss that block.
                        using (var swEncrypt = new StreamWriter(csEncrypt))
                        {
                            swEncrypt.Write(c);
                        }

                        // MemoryStream.ToArray still works after the CryptoStream has closed the
                        // stream, so the bytes can be copied out here.
                        oByte = msEncrypt.ToArray();
                    }
                }
            }

            return oByte;
        }

        /// <summary>
        /// Reverses EncryptText with the same key and IV. If the bytes were not made with that key
        /// and IV, or the padding is broken, reading throws CryptographicException.
        /// </summary>
        private static string DecryptText(byte[] c, byte[] e, byte[] f)
        {
            #region "Plausibilitätsprüfung"

            // Check arguments.
            if (c == null || c.Length == 0)
                throw new ArgumentNullException("cipherText");
            // As in EncryptText, empty key or IV arrays count as missing.
            if (e == null || e.Length == 0)
                throw new ArgumentNullException("Key");
            if (f == null || f.Length == 0)
                throw new ArgumentNullException("Key");

            // Declare the string used to hold
            // the decrypted text.
            string oString = null;

            #endregion

            // Entschlüssln

            // Create an RijndaelManaged object
            // with the specified key and IV.
            using (var aes = new RijndaelManaged())
            {
                // Key and IV must be the same bytes and lengths that EncryptText used. A wrong
                // length throws here, while a wrong value fails later when the padding is checked.
                aes.Key = e;
                aes.IV = f;

                var decryptor = aes.CreateDecryptor(aes.Key, aes.IV);

                // Create the streams used for decryption.
                using (var msDecrypt = new MemoryStream(c))
                {
                    using (var csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                    {

                        // StreamReader reads UTF-8 by default, matching the UTF-8 writer in
                        // EncryptText.
                        using (var srDecrypt = new StreamReader(csDecrypt))
                        {

                            // Read the decrypted bytes from the decrypting stream
                            // and place them in a string.
                            oString = srDecrypt.ReadToEnd();
                        }
                    }
                }
            }

            // On success this is never null, because ReadToEnd returns at least an empty string.
            return oString;
        }

        /// <summary>
        /// Loads the same settings from an INI file instead of the registry. The INI section names
        /// are the full registry key paths built below (main key, \Style, \DB, \FONTFORMAT), so an
        /// INI file mirrors the registry layout. No fallback defaults are passed, so a missing
        /// entry comes back empty, which turns flags off and clears strings the constructor had
        /// filled.
        /// </summary>
        public void readsettings(String INIFilename = "")
        {
            // An empty name, a missing file or a failed load each return at once and leave every
            // field as it was, and the caller is not told which case happened.
            if (string.IsNullOrEmpty(INIFilename)) return;
            if (!File.Exists(INIFilename)) return;
            if (!_quaviRen.DraveTraLib.LoadINIFile(INIFilename)) return;

            String c;

            // es geht in HKEY_CURRENT_USER
            string e = @"HKEY_CURRENT_USER\Software\CV.ConfigurationTranslate";
            string f = e.Replace(@"HKEY_CURRENT_USER\", "");
            string m = string.Format("{0}\\Style", e);
            string o = string.Format("{0}\\TABLE", e);
            string r = string.Format("{0}\\Export", e);
            string s = string.Format("{0}\\DB", e);
            string t = string.Format("{0}\\FONTFORMAT", e);

            // Einstellungen einlesen

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LogType"));
            // Unlike the registry path, there is no default here. A missing or empty LogType entry
            // gives "", and the current value is kept.
            if (c != "") _logType = (LogTypes_e)Convert.ToInt32(c);

            // These four replace the constructor's table names, with an empty string when the INI
            // file has no entry.
            TABLE_Translate_Data = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_Data"));
            TABLE_Translate_LayerLink = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_LayerLink"));
            TABLE_Translate_Groups = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_Groups"));
            TABLE_Translate_GroupsData = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_GroupsData"));

            // Sortierung
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "bSortAscending"));
            bSortAscending = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "sSortLanguage"));
            sSortLanguage = c;

            // Anzahl Zeilen pro Seite
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "iRowsPerPage"));
            // Convert.ToInt32 throws FormatException for an empty or non-numeric entry, so the INI
            // file must contain iRowsPerPage. When that happens, the fields read above have
            // already been changed.
            iRowsPerPage = Convert.ToInt32(c);

            // Datenbankeigenschaften

            sDatabaseType = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "DatabaseType"));
            // The DSN is read as plain text, while the two statements that follow pass user name
            // and password through CryptHelper.Crypt with Decrypt, the reverse of writesettings.
            _dsn = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "DSN"));
            // Benutzer
            _userName = CryptHelper.Crypt(Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "UserName")), "password", CryptHelper.CryptType.Decrypt);
            _password = CryptHelper.Crypt(Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "Password")), "password", CryptHelper.CryptType.Decrypt);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "DB_ReadOnly"));
            bDBReadOnly = ParseFlag(c);

            // Tabellen gesperrt
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "DB_Groups_ReadOnly"));
            bDBGroupsReadOnly = ParseFlag(c);

            // Hauptsprache anzeigen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "ShowRefLng"));
            bShowRefLng = ParseFlag(c);

            // Wandeln Ansichten in Zeichnungsstüke
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "ConvertToBlock"));
            bConvertToBlock = ParseFlag(c);

            // Auto Reload benutzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "ForceRebuild"));
            _forceRebuild = ParseFlag(c);

            // Anmerkungen übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateAnnotations"));
            // In this overload the category flags are set straight from the entry, and the
            // matching presence flags are not touched, unlike readsettings().
            _translateAnnotations = ParseFlag(c);

            // Blattformat übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateSheetFormat"));
            _translateSheetFormat = ParseFlag(c);

            // Blöcke übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateBlocks"));
            _translateBlocks = ParseFlag(c);

            // Blockattributwerte übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateBlockAttributes"));
            _translateBlockAttributes = ParseFlag(c);

            // Bemaßung übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateDimensions"));
            _translateDimensions = ParseFlag(c);

            // Oberflächensymbole übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateSurfaceSymbols"));
            _translateSurfaceSymbols = ParseFlag(c);

            // Tabellen übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateTables"));
            _translateTables = ParseFlag(c);

            // Dokumenteigenschaften übersetzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFileProperties"));
            _translateFileProperties = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPModel"));
            _translateFPDrawing = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPDrawing"));
            _translateFPModel = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPCustom"));
            _translateFPCustom = ParseFlag(c);

            // Aktive Konfiguration von Modellen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPConfig"));
            _translateFPConfig = ParseFlag(c);

            // Einstellungen sperren für Anmerkungen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateAnnotations"));
            // Lock flags follow the same rule: a missing entry or "0" means unlocked.
            _lockTranslateAnnotations = ParseFlag(c);

            // Einstellungen sperren für Blattformat
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateSheetFormat"));
            _lockTranslateSheetFormat = ParseFlag(c);

            // Einstellungen sperren für Blöcke
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateBlocks"));
            _lockTranslateBlocks = ParseFlag(c);

            // Einstellungen sperren für Blockattribute
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateBlockAttributes"));
            _lockTranslateBlockAttributes = ParseFlag(c);

            // Einstellungen sperren für Bemaßungen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateDimensions"));
            _lockTranslateDimensions = ParseFlag(c);

            // Einstellungen sperren für Oberflächensymbol-Knoten
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateSurfaceSymbols"));
            _lockTranslateSurfaceSymbols = ParseFlag(c);

            // Einstellungen sperren für Tabellen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateTables"));
            _lockTranslateTables = ParseFlag(c);

            // Einstellungen sperren für FileProperties
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFileProperties"));
            _lockTranslateFileProperties = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPModel"));
            _lockTranslateFPDrawing = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPDrawing"));
            _lockTranslateFPModel = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPCustom"));
            _lockTranslateFPCustom = ParseFlag(c);

            // Einstellungen sperren für Aktive Konfiguration von Modellen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPConfig"));
            _lockTranslateFPConfig = ParseFlag(c);

            sLocalMainLayer = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "LocalMainLayer"));

            // Einstellungen über gefundene Sprachen
            sMainLng = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "MainLng"));
            sRefLng = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "RefLng"));

            sSheetMode = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "SheetMode"));

            // ohne Anmeldedaten auf Access/Excel umschalten
            if (_dsn == "" || _userName == "")
                sDatabaseType = "Excel";


            // Dokumenteigenschaften die übersetzt werden
            try
            {
                // In this overload too, AllowedFileProperties is read from the registry key e
                // rather than from the INI file. A missing key makes Registry.GetValue return
                // null, and Convert.ToString turns that into "", which splits into an empty list.
                // Any exception leaves the previous list in place.
                string sTmp = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "AllowedFileProperties", ""));
                AllowedFileProperties = sTmp.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries).ToList();
            }
            catch { }

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPCustom"));
            _translateFPCustom = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPConfig"));
            _translateFPConfig = ParseFlag(c);

            // Bestätigungsdialog anzeigen bei fehlenden Übersetzungen.
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "ShowMissingTranslations"));
            bShowMissingTranslations = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "ShowMissingTranslations_FileNameFormat"));
            sShowMissingTranslations_FileNameFormat = c;

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "ExportMissingTranslations"));
            bExportMissingTranslations = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "FPAllowFont"));
            _allowFont = ParseFlag(c);

            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(e, "TranslateRows"));
            _translateRows = ParseFlag(c);
            // EPS benutzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "EPS"));
            // From here the export switches come from the Style section (m).
            bEPS = ParseFlag(c);

            EPSfile = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "EPSFilename"));
            EPSpath = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "EPSPath"));

            // PDF benutzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "PDF"));
            bPDF = ParseFlag(c);

            PDFfile = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "PDFFilename"));
            PDFpath = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "PDFPath"));

            // LeafletEPS benutzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "LeafletEPS"));
            bLeafletEPS = ParseFlag(c);

            LeafletEPSfile = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "LeafletEPSFilename"));
            LeafletEPSpath = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "LeafletEPSPath"));

            // DXF benutzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "DXF"));
            bDXF = ParseFlag(c);

            DXFfile = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "DXFFilename"));
            DXFpath = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "DXFPath"));

            // DWG benutzen
            c = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "DWG"));
            bDWG = ParseFlag(c);

            DWGfile = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "DWGFilename"));
            DWGpath = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(m, "DWGPath"));

            // The export folder comes from the DB section (s), not from Export, and writesettings
            // stores it under that same DB path. Here the per-format paths above do not fall back
            // to it.
            sExportpath = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(s, "Exportpath"));


            // Wordtrennung auf die Rx-Schreibweise umstellen
            rxFontFormat = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(t, "FontFormat"));
            // The token lists come from the FONTFORMAT section (t).
            rxRelevantWords = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(t, "RelevantWords"));

            rxCustom = Convert.ToString(_quaviRen.DraveTraLib.GetINIFileEntryValue(t, "Custom"));

            string sExcelDBFolder = "";
            // GetDataPath fills the folder through its ref argument. If it leaves it empty,
            // Path.Combine returns just the bare file names, which are paths relative to the
            // working directory.
            _quaviRen.DraveTraLib.GetDataPath("DraveTra", ref sExcelDBFolder);
            // Both file names are fixed; only the folder can vary.
            sExcelDBPath = Path.Combine(sExcelDBFolder, "XLIFF_Demo.xlsx");
            sSqliteDBPath = Path.Combine(sExcelDBFolder, "Translate_2020_V82.cvs");
        }

        /// <summary>
        /// Loads every setting from HKEY_CURRENT_USER with a default for each value. On an empty
        /// registry, a first run therefore yields a complete configuration, for example 100 rows
        /// per page, PDF export on and the other formats off.
        /// </summary>
        public void readsettings()
        {

            // Hier wird die Registry ausgelesen (Hauptschlüssel und die Unterschlüssel TABLE, Style, Export, DB, FONTFORMAT).

            String c;

            // es geht in HKEY_CURRENT_USER
            string e = @"HKEY_CURRENT_USER\Software\CV.ConfigurationTranslate";
            // Registry.CurrentUser methods need the path without the hive prefix, while
            // Registry.GetValue needs the full path held in e.
            string f = e.Replace(@"HKEY_CURRENT_USER\", "");
            string m = string.Format("{0}\\Style", e);
            string o = string.Format("{0}\\TABLE", e);
            string r = string.Format("{0}\\Export", e);
            string s = string.Format("{0}\\DB", e);
            string t = string.Format("{0}\\FONTFORMAT", e);



            // Einstellungen einlesen

            // Prüft ob die Schlüssel existieren, falls nicht werden sie angelegt
            RegistryKey oKey = null;
            // The keys are created first because Registry.GetValue returns null, not the given
            // default, when the key itself does not exist. Convert.ToString(null) would then give
            // "", and Convert.ToInt32 for iRowsPerPage would throw.
            oKey = Registry.CurrentUser.OpenSubKey(f, false);
            if (oKey == null) Microsoft.Win32.Registry.CurrentUser.CreateSubKey(f);
            oKey = null;
            oKey = Registry.CurrentUser.OpenSubKey(f + @"\TABLE");
            if (oKey == null) Microsoft.Win32.Registry.CurrentUser.CreateSubKey(f + @"\TABLE");
            oKey = null;
            oKey = Registry.CurrentUser.OpenSubKey(f + @"\Style");
            if (oKey == null) Microsoft.Win32.Registry.CurrentUser.CreateSubKey(f + @"\Style"); 
            oKey = null;
            oKey = Registry.CurrentUser.OpenSubKey(f + @"\Export");
            if (oKey == null) Microsoft.Win32.Registry.CurrentUser.CreateSubKey(f + @"\Export"); 
            oKey = null;
            oKey = Registry.CurrentUser.OpenSubKey(f + @"\DB");
            if (oKey == null) Microsoft.Win32.Registry.CurrentUser.CreateSubKey(f + @"\DB");
            oKey = null;
            oKey = Registry.CurrentUser.OpenSubKey(f + @"\FONTFORMAT");
            if (oKey == null) Microsoft.Win32.Registry.CurrentUser.CreateSubKey(f + @"\FONTFORMAT");

           



            

            // Einstellungen einlesen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LogType", "1"));
            // The cast does not check the number against the enum: through [Flags], "3" becomes
            // File | Eventlog. A non-numeric stored value throws FormatException.
            _logType = (LogTypes_e)Convert.ToInt32(c);

            TABLE_Translate_Data = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_Data", "TABLE_Translate_Data"));
            TABLE_Translate_LayerLink = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_LayerLink", "TABLE_Translate_LayerLink"));
            TABLE_Translate_Groups = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_Groups", "TABLE_TRANSLATE_TABLELINKS"));
            TABLE_Translate_GroupsData = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_GroupsData", "TABLE_TRANSLATE_TABLE_GROUPS"));

            // Sortierung
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "bSortAscending", "0"));
            bSortAscending = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "sSortLanguage", "Standard"));
            sSortLanguage = c;

            // Anzahl Zeilen pro Seite
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "iRowsPerPage", "100"));
            // Once the key exists, a missing value gives "100". A stored non-numeric value throws
            // FormatException.
            iRowsPerPage = Convert.ToInt32(c);

            // Datenbankeigenschaften
            // Access
            sDatabaseType = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DatabaseType", "Excel"));
            _dsn = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DSN", "WorldData"));
            // Benutzer
            _userName = CryptHelper.Crypt(Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "UserName", "")), "password", CryptHelper.CryptType.Decrypt);
            _password = CryptHelper.Crypt(Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "Password", "")), "password", CryptHelper.CryptType.Decrypt);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DB_ReadOnly", "0"));
            bDBReadOnly = ParseFlag(c);

            // Tabellen gesperrt
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DB_Groups_ReadOnly", "0"));
            bDBGroupsReadOnly = ParseFlag(c);

            // Hauptsprache anzeigen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ShowRefLng", "1"));
            // Defaults to on, as do PDF, ExportMissingTranslations, FPAllowFont and TranslateRows.
            bShowRefLng = ParseFlag(c);

            // Wandeln Ansichten in Zeichnungsstüke
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ConvertToBlock", "0"));
            bConvertToBlock = ParseFlag(c);

            // Auto Reload benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ForceRebuild", "0"));
            _forceRebuild = ParseFlag(c);


            // Anmerkungen übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateAnnotations", ""));
            // The empty default marks a missing value: then only the presence flag is cleared, and
            // _translateAnnotations keeps its previous value. Any stored value sets the presence
            // flag and is parsed, so "0" gives presence true with translation off. The next seven
            // categories repeat this pattern.
            if (c == string.Empty) _hasTranslateAnnotations = false; else { _hasTranslateAnnotations = true; _translateAnnotations = ParseFlag(c); } // If Registry setting dosnt exist set False
            // Blattformat übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateSheetFormat", ""));
            if (c == string.Empty) _hasTranslateSheetFormat = false; else { _hasTranslateSheetFormat = true; _translateSheetFormat = ParseFlag(c); }
            // Blöcke übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateBlocks", ""));
            if (c == string.Empty) _hasTranslateBlocks = false; else { _hasTranslateBlocks = true; _translateBlocks = ParseFlag(c); }
            // Blockattributwerte übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateBlockAttributes", ""));
            if (c == string.Empty) _hasTranslateBlockAttributes = false; else { _hasTranslateBlockAttributes = true; _translateBlockAttributes = ParseFlag(c); }
            // Bemaßung übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateDimensions", ""));
            if (c == string.Empty) _hasTranslateDimensions = false; else { _hasTranslateDimensions = true; _translateDimensions = ParseFlag(c); }
            // Oberflächensymbole übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateSurfaceSymbols", ""));
            if (c == string.Empty) _hasTranslateSurfaceSymbols = false; else { _hasTranslateSurfaceSymbols = true; _translateSurfaceSymbols = ParseFlag(c); }
            // Tabellen übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateTables", ""));
            if (c == string.Empty) _hasTranslateTables = false; else { _hasTranslateTables = true; _translateTables = ParseFlag(c); }
            // Dokumenteigenschaften übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFileProperties", ""));
            if (c == string.Empty) _hasTranslateFileProperties = false; else { _hasTranslateFileProperties = true; _translateFileProperties = ParseFlag(c); }
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPModel", ""));
            if (c == string.Empty) _translateFPDrawing = false; else _translateFPDrawing = ParseFlag(c);
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPDrawing", ""));
            if (c == string.Empty) _translateFPModel = false; else _translateFPModel = ParseFlag(c);
            // For the file-property flags a missing value gives false, the same result
            // ParseFlag("") would give, and no presence flag is kept.
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPCustom", ""));
            if (c == string.Empty) _translateFPCustom = false; else _translateFPCustom = ParseFlag(c);
            // Aktive Konfiguration von Modellen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPConfig", ""));
            if (c == string.Empty) _translateFPConfig = false; else _translateFPConfig = ParseFlag(c);

            // Einstellungen sperren für Anmerkungen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateAnnotations", ""));
            // A missing lock value reads as "" and so leaves the category unlocked.
            _lockTranslateAnnotations = ParseFlag(c);

            // Einstellungen sperren für Blattformat
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateSheetFormat", ""));
            _lockTranslateSheetFormat = ParseFlag(c);

            // Einstellungen sperren für Blöcke
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateBlocks", ""));
            _lockTranslateBlocks = ParseFlag(c);

            // Einstellungen sperren für Blockattribute
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateBlockAttributes", ""));
            _lockTranslateBlockAttributes = ParseFlag(c);

            // Einstellungen sperren für Bemaßungen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateDimensions", ""));
            _lockTranslateDimensions = ParseFlag(c);

            // Einstellungen sperren für Oberflächensymbol-Knoten
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateSurfaceSymbols", ""));
            _lockTranslateSurfaceSymbols = ParseFlag(c);

            // Einstellungen sperren für Tabellen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateTables", ""));
            _lockTranslateTables = ParseFlag(c);

            // Einstellungen sperren für FileProperties
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFileProperties", ""));
            _lockTranslateFileProperties = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPModel", ""));
            _lockTranslateFPDrawing = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPDrawing", ""));
            _lockTranslateFPModel = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPCustom", ""));
            _lockTranslateFPCustom = ParseFlag(c);

            // Einstellungen sperren für Aktive Konfiguration von Modellen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPConfig", ""));
            _lockTranslateFPConfig = ParseFlag(c);

            sLocalMainLayer = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LocalMainLayer", ""));


            // Einstellungen über gefundene Sprachen
            sMainLng = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "MainLng", ""));
            sRefLng = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "RefLng", ""));

            sSheetMode = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "SheetMode", "0"));

            // ohne vollständige Anmeldedaten auf Access/Excel umschalten
            if (sDatabaseType == "ODBC" && (_dsn == "" || _userName == "" || _password == ""))
                sDatabaseType = "Excel";


            // Dokumenteigenschaften die übersetzt werden
            try
            {
                // The default "" yields an empty list. Any exception thrown while reading or
                // splitting keeps the previous list.
                string sTmp = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "AllowedFileProperties", ""));
                AllowedFileProperties = sTmp.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries).ToList();
            }
            catch { }

            
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ShowMissingTranslations", "0"));
            bShowMissingTranslations = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ShowMissingTranslations_FileNameFormat", "[LngCode]_[LayerName][ResetLayerNameOnLayerConflict]-[FileName]"));
            sShowMissingTranslations_FileNameFormat = c;

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ExportMissingTranslations", "1"));
            bExportMissingTranslations = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "FPAllowFont", "1"));
            _allowFont = ParseFlag(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateRows", "1"));
            _translateRows = ParseFlag(c);

            string sExcelDBFolder = "";
            // The data folder is needed before the export path, whose default is built from it.
            _quaviRen.DraveTraLib.GetDataPath("DraveTra", ref sExcelDBFolder);

            // The export path must be read before the format paths, because each format path falls
            // back to it. The default is the "Exportpath" folder under the DraveTra data folder.
            sExportpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(s, "Exportpath", Path.Combine(sExcelDBFolder, "Exportpath")));

            // EPS benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "EPS", "0"));
            bEPS = ParseFlag(c);

            EPSfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "EPSFilename", "*.eps"));
            // Each format folder defaults to sExportpath, so with no stored paths all formats
            // export into the same folder.
            EPSpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "EPSPath", sExportpath));

            // PDF benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "PDF", "1"));
            // PDF is the only format switched on by default, so on an empty registry countformats
            // returns 1.
            bPDF = ParseFlag(c);

            PDFfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "PDFFilename", "*.pdf"));
            PDFpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "PDFPath", sExportpath));

            // LeafletEPS benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "LeafletEPS", "0"));
            bLeafletEPS = ParseFlag(c);

            LeafletEPSfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "LeafletEPSFilename", "*.eps"));
            LeafletEPSpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "LeafletEPSPath", sExportpath));


            // DXF benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DXF", "0"));
            bDXF = ParseFlag(c);

            DXFfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DXFFilename", "*.dxf"));
            DXFpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DXFPath", sExportpath));

            // DWG benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DWG", "0"));
            bDWG = ParseFlag(c);

            DWGfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DWGFilename", "*.dwg"));
            DWGpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DWGPath", sExportpath));



            rxFontFormat = Convert.ToString(Microsoft.Win32.Registry.GetValue(t, "FontFormat", "Arial; Courier New; Couriernew"));
            rxRelevantWords = Convert.ToString(Microsoft.Win32.Registry.GetValue(t, "RelevantWords", "#TextHeight#;#TextFontName#;#DrawingTemplateName#;#TextBold#;#TextJustification#;#TextItalic#;#TextWidthFactor#"));
            rxCustom = Convert.ToString(Microsoft.Win32.Registry.GetValue(t, "Custom", ""));

            // Rebuilt on every call, overwriting any value set through sExcelDBPath or
            // sSqliteDBPath.
            sExcelDBPath = Path.Combine(sExcelDBFolder, "XLIFF_Demo.xlsx");
            sSqliteDBPath = Path.Combine(sExcelDBFolder, "Translate_2020_V82.cvs");
        }

        /// <summary>
        /// Counts how many of the five export switches are on, giving a value from 0 to 5. For
        /// example, with bPDF and bDXF set it returns 2. Only the count is returned.
        /// </summary>
        public int countformats()
        {
            var c = 0;

            string e = "";

            if (bEPS == true) c += 1;
            e = string.Format("{0}, {1}", e, "EPS");
            if (bPDF == true) c += 1;
            e = string.Format("{0}, {1}", e, "PDF");
            if (bLeafletEPS == true) c += 1;
            e = string.Format("{0}, {1}", e, "LeafletEPS");
            if (bDXF == true) c += 1;
            e = string.Format("{0}, {1}", e, "DXF");
            if (bDWG == true) c += 1;
            e = string.Format("{0}, {1}", e, "DWG");
            e = e.Trim();

            return c;
        }

        /// <summary>
        /// Saves settings with Registry.SetValue, which creates missing keys itself, so
        /// readsettings() does not have to run first. The single-letter path variables here name
        /// different subkeys than in readsettings: f is Style, r is DB and s is FONTFORMAT.
        /// </summary>
        public void writesettings()
        {

            // Speichert die Einstellungen in der Registry.

            String c;

            // es geht in HKEY_CURRENT_USER
            string e = @"HKEY_CURRENT_USER\Software\CV.ConfigurationTranslate";
            string f = string.Format(@"{0}\Style", e);
            string m = string.Format(@"{0}\TABLE", e);
            string o = string.Format(@"{0}\Export", e);
            string r = string.Format(@"{0}\DB", e);
            string s = string.Format(@"{0}\FONTFORMAT", e);

            // Einstellungen eintragen -> schreibt in die Registry 
            // Tabellen
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_Data", TABLE_Translate_Data);
            // Registry.SetValue throws ArgumentNullException for a null value. A string setting
            // still null from the constructor, such as sSortLanguage before any read, stops the
            // save at that point, and values written before it stay saved.
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_LayerLink", TABLE_Translate_LayerLink);
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_Groups", TABLE_Translate_Groups);
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_GroupsData", TABLE_Translate_GroupsData);

            c = FlagText(bSortAscending);
            // Flags are written as the strings "1" or "0", which ParseFlag reads back.
            Microsoft.Win32.Registry.SetValue(e, "bSortAscending", c);
            Microsoft.Win32.Registry.SetValue(e, "sSortLanguage", sSortLanguage);
            // Written as an int, so the registry value type is DWORD, unlike the string flags.
            Microsoft.Win32.Registry.SetValue(e, "iRowsPerPage", iRowsPerPage);

            Microsoft.Win32.Registry.SetValue(e, "DatabaseType", sDatabaseType);
            Microsoft.Win32.Registry.SetValue(e, "DSN", _dsn);
            // The same key string is passed here with Encrypt as readsettings passes with Decrypt,
            // so the two form a round trip.
            Microsoft.Win32.Registry.SetValue(e, "UserName", CryptHelper.Crypt(_userName, "password", CryptHelper.CryptType.Encrypt));
            Microsoft.Win32.Registry.SetValue(e, "Password", CryptHelper.Crypt(_password, "password", CryptHelper.CryptType.Encrypt));

            c = FlagText(bShowRefLng);
            Microsoft.Win32.Registry.SetValue(e, "ShowRefLng", c);

            Microsoft.Win32.Registry.SetValue(e, "MainLng", sMainLng);
            Microsoft.Win32.Registry.SetValue(e, "RefLng", sRefLng);

            Microsoft.Win32.Registry.SetValue(e, "SheetMode", sSheetMode);

            c = FlagText(bShowMissingTranslations);
            Microsoft.Win32.Registry.SetValue(e, "ShowMissingTranslations", c);
            Microsoft.Win32.Registry.SetValue(e, "ShowMissingTranslations_FileNameFormat", sShowMissingTranslations_FileNameFormat);

            c = FlagText(bExportMissingTranslations);
            Microsoft.Win32.Registry.SetValue(e, "ExportMissingTranslations", c);

            c = FlagText(_allowFont);
            Microsoft.Win32.Registry.SetValue(e, "FPAllowFont", c);

            c = FlagText(_translateRows);
            Microsoft.Win32.Registry.SetValue(e, "TranslateRows", c);

            // EPS 
            c = FlagText(bEPS);
            // The export switches go to the Style subkey (f in this method), where readsettings
            // looks for them.
            Microsoft.Win32.Registry.SetValue(f, "EPS", c);
            Microsoft.Win32.Registry.SetValue(f, "EPSFilename", EPSfile);
            Microsoft.Win32.Registry.SetValue(f, "EPSPath", EPSpath);

            // PDF
            c = FlagText(bPDF);
            Microsoft.Win32.Registry.SetValue(f, "PDF", c);
            Microsoft.Win32.Registry.SetValue(f, "PDFFilename", PDFfile);
            Microsoft.Win32.Registry.SetValue(f, "PDFPath", PDFpath);

            // LeafletEPS
            c = FlagText(bLeafletEPS);
            Microsoft.Win32.Registry.SetValue(f, "LeafletEPS", c);
            Microsoft.Win32.Registry.SetValue(f, "LeafletEPSFilename", LeafletEPSfile);
            Microsoft.Win32.Registry.SetValue(f, "LeafletEPSPath", LeafletEPSpath);

            // DXF
            c = FlagText(bDXF);
            Microsoft.Win32.Registry.SetValue(f, "DXF", c);
            Microsoft.Win32.Registry.SetValue(f, "DXFFilename", DXFfile);
            Microsoft.Win32.Registry.SetValue(f, "DXFPath", DXFpath);

            // DWG
            c = FlagText(bDWG);
            Microsoft.Win32.Registry.SetValue(f, "DWG", c);
            Microsoft.Win32.Registry.SetValue(f, "DWGFilename", DWGfile);
            Microsoft.Win32.Registry.SetValue(f, "DWGPath", DWGpath);

            // Dateieinstellungen die Standardmäßig selektiert werden 
            c = FlagText(bConvertToBlock);
            Microsoft.Win32.Registry.SetValue(e, "ConvertToBlock", c);
            c = FlagText(_forceRebuild);
            Microsoft.Win32.Registry.SetValue(e, "ForceRebuild", c);
            c = FlagText(_translateFPDrawing);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPModel", c);
            c = FlagText(_translateFPModel);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPDrawing", c);
            c = FlagText(_translateFPCustom);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPCustom", c);
            c = FlagText(_translateFPConfig);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPConfig", c);

            Microsoft.Win32.Registry.SetValue(e, "LocalMainLayer", sLocalMainLayer);

            // The token lists go to FONTFORMAT (s in this method), matching where readsettings
            // reads them.
            Microsoft.Win32.Registry.SetValue(s, "FontFormat", rxFontFormat);
            Microsoft.Win32.Registry.SetValue(s, "RelevantWords", rxRelevantWords);
            Microsoft.Win32.Registry.SetValue(s, "Custom", rxCustom);

            // The export path is saved only if the folder exists or can be created. An empty path
            // is never saved, so clearing it in memory leaves the stored value unchanged.
            if (Directory.Exists(sExportpath))
            {
                Microsoft.Win32.Registry.SetValue(r, "Exportpath", sExportpath);
            }
            else if (sExportpath != string.Empty)
            {
                // In USERINTERFACE mode the user decides whether to create the folder; in any
                // other mode creation is tried without asking.
                if (_quaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    DialogResult oResult = MessageBox.Show(string.Format("The export path: '{0}' does not exist. Would you like to create it now?", sExportpath), "DraveTra", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (oResult == DialogResult.Yes)
                    {
                        // An exception from CreateDirectory here, for example on an invalid path
                        // or missing rights, is not caught and reaches the caller after all the
                        // other values have been written.
                        Directory.CreateDirectory(sExportpath);
                        // The folder is checked again after creation. Only an existing folder is
                        // written; otherwise the user sees an error box and the registry keeps the
                        // old path.
                        if (Directory.Exists(sExportpath))
                            Microsoft.Win32.Registry.SetValue(r, "Exportpath", sExportpath);
                        else
                            MessageBox.Show(string.Format("Failed creating directory: '{0}'", sExportpath), "DraveTra", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
                    // Without a user interface, creation failures are swallowed and the stored
                    // path stays as it was.
                    try
                    {
                        Directory.CreateDirectory(sExportpath);
                        if (Directory.Exists(sExportpath))
                            Microsoft.Win32.Registry.SetValue(r, "Exportpath", sExportpath);
                    }
                    catch
                    {
                    }
                }

            }
        }

        #region "InnerClasses"

        /// <summary>
        /// Holder for an INI folder, a registry path and a name-to-value dictionary. No method in
        /// this class reads or fills it.
        /// </summary>
        public class PWSettings
        {
            /// <summary>
            /// Hidden from the debugger's variable windows; the public properties below still show
            /// the values.
            /// </summary>
            [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
            private string _iniPath; // ini Ordner

            [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
            private string _registryPath;   // Registry-Pfad



            [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
            private Dictionary<string, object> _settings;



            public string IniPath
            {
                get => _iniPath;
                set => _iniPath = value;
            }

            public string RegistryPath
            {
                get => _registryPath;
                set => _registryPath = value;
            }



            /// <summary>
            /// The setter can replace the dictionary with any instance, null included; the
            /// constructor starts it empty.
            /// </summary>
            public Dictionary<string, object> Settings
            {
                get => _settings;
                set => _settings = value;
            }
            /// <summary>
            /// Starts with empty paths and an empty dictionary.
            /// </summary>
            public PWSettings(bool ini, bool registry)
            {
                _iniPath = "";
                _registryPath = "";
                _settings = new Dictionary<string, object>();
            }
        }

        /// <summary>
        /// Marked [Flags], so values combine bitwise: File | Eventlog is 3, and None (0) means no
        /// target. The readsettings overloads cast stored numbers to this type without checking
        /// them.
        /// </summary>
        [Flags]
        public enum LogTypes_e
        {
            None = 0,
            File = 1,
            Eventlog = 2
        }

        #endregion

        #endregion

        #endregion
    }
}
