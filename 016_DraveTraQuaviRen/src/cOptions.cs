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
    public class cOptions
    {
        private cQuaviRen goDqJuadq;
        #region "Datenfelder"

        private bool KYI5EOQ86;
        private string LbO3QUTvU;
        private string MqPve81yJ;

        private bool DsTp52fD2;
        private string uDN9yC1UQ;
        private string WMM2jvXkC;

        private bool tjo8D8ZnJ;
        private string bmTA0SUnP;
        private string bmOxDZWbl;

        private bool D3Byb828g;
        private string XyGJ7ER0k;
        private string wksYJaRTG;

        private bool BYHKvxFlK;
        private string ReDFyFh9g;
        private string HeUbETu3m;

        private string pJ61KbRHJ;
        private string W8bTvW5HY;
        private string IsFkIlvU7;
        private string ynFHXXlr9;

        private string tbbenLQRL;

        private string uTvsfrvuE;



        private string YMaGQ7QtI;
        private string vrpuiYX27;
        private string wyvm7SRrE;

        private string q6oOHdgD7;
        private string aaXchETOj;

        private bool lWSCBUXfk;
        private bool H3XwUX0WL;
        private bool CBcZx0W8x;
        private bool t0PoBmpIq;
        private string OsmEiSL5l;
        private bool SXCdFl3Sh;
        private string dilBryKag;
        private string p4k6CjkR5;
        private string jYkRIgbAy;
        private bool y5alSmCsR;
        private string sIjtJrbHw;
        private bool IobUmrp7c;
        private int zKB0NoyY8;
        private bool FKIfGZSIx;
        private string rRqiTjttG;

        private string ucHnHoqlV;
        private string MPUVYIUM5;
        private string f5mSMaTZf;
        private string JumgBEf2y;

        private string  ucHNZyibe;
        private string DrLWJrSqm;
        private string cujajnyOC;

        private bool s24ImTsaX;
        private bool VNghYhpoA;
        private bool bR5PVpMxe;
        private bool XEbrIsHbc;
        private bool ujWQq1FSD;
        private bool Vp6MeplI7;
        private bool JVO7Ws8yZ;
        private bool IPGzFcIYv;
        private bool K2sX4bi1Qc;
        private bool xjeXXwXyRC;
        private List<string> PUdXLrJqMh;

        private bool WaJXjnxi4A;
        private bool aX6XDRfo5A;
        private bool CNEXqmAVvs;
        private bool CTcX5PysFV;
        private bool lLUX3vwTHd;
        private bool igJXvEyBO1;
        private bool ubVXphn8vD;
        private bool ACpX9bFlQa;

        private bool gFEX2vQeql;
        private bool T7OX8ESVgP;
        private bool uutXA2dt5C;
        private bool U8ZXxHNjre;
        private bool JONXyncy6Y;
        private bool g7nXJOSkA9;
        private bool HG5XYf8mqW;
        private bool iPLXKQR3Tq;


        private bool dRJXFbaXGE;
        private bool TGTXbCK5ld;
        private bool KkUX12oi9j;
        private bool w5cXTlEU3m;
        private bool dpkXk240gK;
        private bool UwcXHlwBkN;
        private bool fwdXeZflEq;
        private bool i7GXsjKro1;

        private string CTXXGIbrv6;

        private LogTypes_e eloXu9HpP3;

        #endregion
        #region Properties

        public LogTypes_e LogType
        {
            get { return eloXu9HpP3; }
        }

        public string TranslateMainSourceLanguage
        {
            get { return CTXXGIbrv6; }
        }

        public bool TranslateAnnotations
        {
            get { return WaJXjnxi4A; }
        }

        public bool HasTranslateAnnotations
        {
            get { return dRJXFbaXGE; }
        }

        public bool LockTranslateAnnotations
        {
            get { return gFEX2vQeql; }
        }

        public bool TranslateSheetFormat
        {
            get { return aX6XDRfo5A; }
        }

        public bool HasTranslateSheetFormat
        {
            get { return TGTXbCK5ld; }
        }

        public bool LockTranslateSheetFormat
        {
            get { return T7OX8ESVgP; }
        }

        public bool TranslateBlocks
        {
            get { return CNEXqmAVvs; }
        }

        public bool HasTranslateBlocks
        {
            get { return KkUX12oi9j; }
        }

        public bool LockTranslateBlocks
        {
            get { return uutXA2dt5C; }
        }

        public bool TranslateBlockAttributes
        {
            get { return CTcX5PysFV; }
        }

        public bool HasTranslateBlockAttributes
        {
            get { return w5cXTlEU3m; }
        }

        public bool LockTranslateBlockAttributes
        {
            get { return U8ZXxHNjre; }
        }

        public bool TranslateDimensions
        {
            get { return lLUX3vwTHd; }
        }

        public bool HasTranslateDimensions
        {
            get { return dpkXk240gK; }
        }

        public bool LockTranslateDimensions
        {
            get { return JONXyncy6Y; }
        }

        public bool TranslateSurfaceSymbols
        {
            get { return igJXvEyBO1; }
        }

        public bool HasTranslateSurfaceSymbols
        {
            get { return UwcXHlwBkN; }
        }

        public bool LockTranslateSurfaceSymbols
        {
            get { return g7nXJOSkA9; }
        }

        public bool TranslateTables
        {
            get { return ubVXphn8vD; }
        }

        public bool HasTranslateTables
        {
            get { return fwdXeZflEq; }
        }

        public bool LockTranslateTables
        {
            get { return HG5XYf8mqW; }
        }

        public bool TranslateFileProperties
        {
            get { return ACpX9bFlQa; }
        }


        public bool HasTranslateFileProperties
        {
            get { return i7GXsjKro1; }
        }

        public bool LockTranslateFileProperties
        {
            get { return iPLXKQR3Tq; }
        }

        /// <summary>
        /// Holds document property names, one entry per line as read from the registry. It is never
        /// null after construction unless replaced through the setter.
        /// </summary>
        public List<string> AllowedFileProperties
        {
            get { return PUdXLrJqMh; }
            set { PUdXLrJqMh = value; }
        }

        public bool TranslateFPCustom
        {
            get { return bR5PVpMxe; }
            set { bR5PVpMxe = value; }
        }

        public bool TranslateFPConfig
        {
            get { return XEbrIsHbc; }
            set { XEbrIsHbc = value; }
        }

        public bool TranslateFPDrawing
        {
            get { return ujWQq1FSD; }
            set { ujWQq1FSD = value; }
        }

        public bool TranslateFPModel
        {
            get { return Vp6MeplI7; }
            set { Vp6MeplI7 = value; }
        }

        public bool LockTranslateFPCustom
        {
            get { return JVO7Ws8yZ; }
            set { JVO7Ws8yZ = value; }
        }

        public bool LockTranslateFPConfig
        {
            get { return IPGzFcIYv; }
            set { IPGzFcIYv = value; }
        }

        public bool LockTranslateFPDrawing
        {
            get { return K2sX4bi1Qc; }
            set { K2sX4bi1Qc = value; }
        }

        public bool LockTranslateFPModel
        {
            get { return xjeXXwXyRC; }
            set { xjeXXwXyRC = value; }
        }

        public bool AllowFont
        {
            get { return s24ImTsaX; }
            set { s24ImTsaX = value; }
        }

        public bool TranslateRows
        {
            get { return VNghYhpoA; }
            set { VNghYhpoA = value; }
        }
        public string rxFontFormat
        {
            get { return ucHNZyibe; }
            set { ucHNZyibe = value; }
        }

        public string rxRelevantWords
        {
            get { return DrLWJrSqm; }
            set { DrLWJrSqm = value; }
        }

        public string rxCustom
        {
            get { return cujajnyOC; }
            set { cujajnyOC = value; }
        }

        public string TABLE_Translate_Data
        {
            get { return ucHnHoqlV; }
            set { ucHnHoqlV = value; }
        }
        public string TABLE_Translate_LayerLink
        {
            get { return MPUVYIUM5; }
            set { MPUVYIUM5 = value; }
        }
        public string TABLE_Translate_Groups
        {
            get { return f5mSMaTZf; }
            set { f5mSMaTZf = value; }
        }
        public string TABLE_Translate_GroupsData
        {
            get { return JumgBEf2y; }
            set { JumgBEf2y = value; }
        }

        public bool bSortAscending
        {
            get { return FKIfGZSIx; }
            set { FKIfGZSIx = value; }
        }
        public string sSortLanguage
        {
            get { return rRqiTjttG; }
            set { rRqiTjttG = value; }
        }
        public int iRowsPerPage
        {
            get { return zKB0NoyY8; }
            set { zKB0NoyY8 = value; }
        }

        public bool ForceRebuild
        {
            get { return lWSCBUXfk; }
            set { lWSCBUXfk = value; }
        }

        public bool bShowMissingTranslations
        {
            get { return y5alSmCsR; }
            set { y5alSmCsR = value; }
        }
        public bool bExportMissingTranslations
        {
            get { return IobUmrp7c; }
            set { IobUmrp7c = value; }
        }
        public string sShowMissingTranslations_FileNameFormat
        {
            get { return sIjtJrbHw; }
            set { sIjtJrbHw = value; }
        }
        public bool bShowRefLng
        {
            get { return SXCdFl3Sh; }
            set { SXCdFl3Sh = value; }
        }
        public string sMainLng
        {
            get { return dilBryKag; }
            set { dilBryKag = value; }
        }
        public string sRefLng
        {
            get { return p4k6CjkR5; }
            set { p4k6CjkR5 = value; }
        }

        public string sEPSPath
        {
            get { return tbbenLQRL; }
            set { tbbenLQRL = value; }
        }
        public string sLNGused
        {
            get { return ynFHXXlr9; }
            set { ynFHXXlr9 = value; }
        }

        public string sFormatUsed
        {
            get { return IsFkIlvU7; }
            set { IsFkIlvU7 = value; }
        }
        public string sErrormsg
        {
            get { return W8bTvW5HY; }
            set { W8bTvW5HY = value; }
        }

        public string sExportpath
        {
            get { return pJ61KbRHJ; }
            set { pJ61KbRHJ = value; }
        }
        
        public string sSqliteDBPath
        {
            get { return q6oOHdgD7; }
            set { q6oOHdgD7 = value; }
        }
        public string sExcelDBPath
        {
            get { return aaXchETOj; }
            set { aaXchETOj = value; }
        }

        // für Export (bestimmt bei Export welches Format benutzt wird)
        public bool bEPS
        {
            get { return D3Byb828g; }
            set { D3Byb828g = value; }
        }
        public string EPSfile
        {
            get { return XyGJ7ER0k; }
            set { XyGJ7ER0k = value; }
        }
        public string EPSpath
        {
            get { return wksYJaRTG; }
            set { wksYJaRTG = value; }
        
        }
        public bool bPDF
        {
            get { return KYI5EOQ86; }
            set { KYI5EOQ86 = value; }
        }
        public string PDFfile
        {
            get { return LbO3QUTvU; }
            set { LbO3QUTvU = value; }
        }
        public string PDFpath
        {
            get { return MqPve81yJ; }
            set { MqPve81yJ = value; }
        }
        public bool bLeafletEPS
        {
            get { return BYHKvxFlK; }
            set { BYHKvxFlK = value; }
        }
        public string LeafletEPSfile
        {
            get { return ReDFyFh9g; }
            set { ReDFyFh9g = value; }
        }
        public string LeafletEPSpath
        {
            get { return HeUbETu3m; }
            set { HeUbETu3m = value; }
        }
        public bool bDXF
        {
            get { return tjo8D8ZnJ; }
            set { tjo8D8ZnJ = value; }
        }
        public string DXFfile
        {
            get { return bmTA0SUnP; }
            set { bmTA0SUnP = value; }
        }
        public string DXFpath
        {
            get { return bmOxDZWbl; }
            set { bmOxDZWbl = value; }
        }
        public bool bDWG
        {
            get { return DsTp52fD2; }
            set { DsTp52fD2 = value; }
        }
        public string DWGfile
        {
            get { return uDN9yC1UQ; }
            set { uDN9yC1UQ = value; }
        }
        public string DWGpath
        {
            get { return WMM2jvXkC; }
            set { WMM2jvXkC = value; }
        }

        public string sDatabaseType
        {
            get { return uTvsfrvuE; }
            set { uTvsfrvuE = value; }
        }

        public string sDSN
        {
            get { return YMaGQ7QtI; }
            set { YMaGQ7QtI = value; }
        }
        public string sUserName
        {
            get { return vrpuiYX27; }
            set { vrpuiYX27 = value; }
        }
        public string sPassword
        {
            get { return wyvm7SRrE; }
            set { wyvm7SRrE = value; }
        }


        public bool bDBReadOnly
        {
            get { return H3XwUX0WL; }
            set { H3XwUX0WL = value; }
        }
        public bool bDBGroupsReadOnly
        {
            get { return CBcZx0W8x; }
            set { CBcZx0W8x = value; }
        }

        public bool bConvertToBlock
        {
            get { return t0PoBmpIq; }
            set { t0PoBmpIq = value; }
        }
        public string sLocalMainLayer
        {
            get { return OsmEiSL5l; }
            set { OsmEiSL5l = value; }
        }

        public string sSheetMode
        {
            get { return jYkRIgbAy; }
            set { jYkRIgbAy = value; }
        }

        #endregion
        #region "Aux Functions"

        /// <summary>
        /// Writes a flag as "1" or "0", the two forms kROLtjwu6 reads back.
        /// </summary>
        private string RWjXwDohT(bool c)
        {
            if (c) return "1"; else return "0";
        }

        #endregion
        #region "Einstellungen zugreifen"

        /// <summary>
        /// Sets defaults before any settings are read. The owner reference is assigned last, so it
        /// is null until the constructor finishes. Element Translate flags start false;
        /// readsettings changes them only when a value is stored.
        /// </summary>
        public cOptions(cQuaviRen quaviRen)
        {
            goDqJuadq = null;

            uTvsfrvuE = "";
            YMaGQ7QtI = "WorldData";
            vrpuiYX27 = "";
            wyvm7SRrE = "";

            ucHnHoqlV = "TABLE_Translate_Data";
            MPUVYIUM5 = "TABLE_Translate_LayerLink";
            f5mSMaTZf = "TABLE_TRANSLATE_TABLELINKS";
            JumgBEf2y = "TABLE_TRANSLATE_TABLE_GROUPS";

            ucHNZyibe = "Arial; Courier New; Couriernew";
            DrLWJrSqm = "#TextHeight#;#TextFontName#;#DrawingTemplateName#;#TextBold#;#TextJustification#;#TextItalic#;#TextWidthFactor#";
            cujajnyOC = "";


            s24ImTsaX = false;
            VNghYhpoA = true;

            bR5PVpMxe = false;
            XEbrIsHbc = false;
            ujWQq1FSD = false;
            Vp6MeplI7 = false;
            JVO7Ws8yZ = false;
            IPGzFcIYv = false;
            K2sX4bi1Qc = false;
            xjeXXwXyRC = false;
            PUdXLrJqMh = new List<string>();

            WaJXjnxi4A = false;
            aX6XDRfo5A = false;
            CNEXqmAVvs = false;
            CTcX5PysFV = false;
            lLUX3vwTHd = false;
            igJXvEyBO1 = false;
            ubVXphn8vD = false;
            ACpX9bFlQa = false;

            gFEX2vQeql = false;
            T7OX8ESVgP = false;
            uutXA2dt5C = false;
            U8ZXxHNjre = false;
            JONXyncy6Y = false;
            g7nXJOSkA9 = false;
            HG5XYf8mqW = false;
            iPLXKQR3Tq = false;

            dRJXFbaXGE = false;
            TGTXbCK5ld = false;
            KkUX12oi9j = false;
            w5cXTlEU3m = false;
            dpkXk240gK = false;
            UwcXHlwBkN = false;
            fwdXeZflEq = false;
            i7GXsjKro1 = false;

            CTXXGIbrv6 = "";

            eloXu9HpP3 = LogTypes_e.File;


            goDqJuadq = quaviRen;

        }


        #region "Disk"

        /// <summary>
        /// Parses a stored flag. Only "" and "0" give false; any other text gives true, so "1",
        /// "false" and "no" all turn a setting on. A missing registry key or value reaches here as
        /// "", because Convert.ToString(null) returns "".
        /// </summary>
        private bool kROLtjwu6(string c)
        {
            if (c == "" || c == "0") return false; else return true;
        }

        /// <summary>
        /// Encrypts text with Rijndael under the given key and IV and returns the cipher bytes. Key
        /// and IV must have sizes Rijndael accepts, or assigning them throws
        /// CryptographicException.
        /// </summary>
        private static byte[] jOSjlFtC3(string c, byte[] e, byte[] f)
        {
            #region "Plausibilitätsprüfung"

            // Check arguments.
            if (c == null || c.Length <= 0)
                throw new ArgumentNullException("Klartext");
            if (e == null || e.Length == 0)
                throw new ArgumentNullException("Key");
            if (f == null || f.Length == 0)
                throw new ArgumentNullException("Key");

            byte[] oByte;

            #endregion

            // Verschlüsseln

            using (var aes = new RijndaelManaged())
            {
                aes.Key = e;
                aes.IV = f;

                var encryptor = aes.CreateEncryptor(aes.Key, aes.IV);

                using (var msEncrypt = new MemoryStream())
                {
                    using (var csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                    {

                        using (var swEncrypt = new StreamWriter(csEncrypt))
                        {
                            swEncrypt.Write(c);
                        }

                        // The array is taken only after the writer is disposed, because disposing
                        // it closes the CryptoStream, which writes the final padded block. Reading
                        // earlier would drop that block. ToArray still works on the closed
                        // MemoryStream.
                        oByte = msEncrypt.ToArray();
                    }
                }
            }

            return oByte;
        }

        /// <summary>
        /// Reverses jOSjlFtC3 with the same key and IV. If the bytes were not made with that key
        /// and IV, or the padding is broken, reading throws CryptographicException.
        /// </summary>
        private static string wvMDZHPNM(byte[] c, byte[] e, byte[] f)
        {
            #region "Plausibilitätsprüfung"

            // Check arguments.
            if (c == null || c.Length == 0)
                throw new ArgumentNullException("cipherText");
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
                aes.Key = e;
                aes.IV = f;

                var decryptor = aes.CreateDecryptor(aes.Key, aes.IV);

                // Create the streams used for decryption.
                using (var msDecrypt = new MemoryStream(c))
                {
                    using (var csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                    {

                        using (var srDecrypt = new StreamReader(csDecrypt))
                        {

                            // Read the decrypted bytes from the decrypting stream
                            // and place them in a string.
                            oString = srDecrypt.ReadToEnd();
                        }
                    }
                }
            }

            return oString;
        }

        /// <summary>
        /// Reads the same value names from an INI file. Each registry key path serves as a section
        /// name. If the name is empty, the file does not exist or loading fails, it returns before
        /// anything is changed. Missing entries give "" and carry no defaults.
        /// </summary>
        public void readsettings(String INIFilename = "")
        {
            if (string.IsNullOrEmpty(INIFilename)) return;
            if (!File.Exists(INIFilename)) return;
            if (!goDqJuadq.DraveTraLib.LoadINIFile(INIFilename)) return;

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

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LogType"));
            // Unlike the registry path, there is no default here. A missing or empty LogType entry
            // gives "", and the current value is kept.
            if (c != "") eloXu9HpP3 = (LogTypes_e)Convert.ToInt32(c);

            TABLE_Translate_Data = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_Data"));
            TABLE_Translate_LayerLink = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_LayerLink"));
            TABLE_Translate_Groups = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_Groups"));
            TABLE_Translate_GroupsData = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TABLE_Translate_GroupsData"));

            // Sortierung
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "bSortAscending"));
            bSortAscending = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "sSortLanguage"));
            sSortLanguage = c;

            // Anzahl Zeilen pro Seite
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "iRowsPerPage"));
            // Throws FormatException when the entry is missing, because "" is not a number.
            iRowsPerPage = Convert.ToInt32(c);

            // Datenbankeigenschaften

            sDatabaseType = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "DatabaseType"));
            YMaGQ7QtI = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "DSN"));
            // Benutzer
            vrpuiYX27 = CryptHelper.Crypt(Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "UserName")), "password", CryptHelper.CryptType.Decrypt);
            wyvm7SRrE = CryptHelper.Crypt(Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "Password")), "password", CryptHelper.CryptType.Decrypt);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "DB_ReadOnly"));
            bDBReadOnly = kROLtjwu6(c);

            // Tabellen gesperrt
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "DB_Groups_ReadOnly"));
            bDBGroupsReadOnly = kROLtjwu6(c);

            // Hauptsprache anzeigen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "ShowRefLng"));
            bShowRefLng = kROLtjwu6(c);

            // Wandeln Ansichten in Zeichnungsstüke
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "ConvertToBlock"));
            bConvertToBlock = kROLtjwu6(c);

            // Auto Reload benutzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "ForceRebuild"));
            lWSCBUXfk = kROLtjwu6(c);

            // Anmerkungen übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateAnnotations"));
            WaJXjnxi4A = kROLtjwu6(c);

            // Blattformat übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateSheetFormat"));
            aX6XDRfo5A = kROLtjwu6(c);

            // Blöcke übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateBlocks"));
            CNEXqmAVvs = kROLtjwu6(c);

            // Blockattributwerte übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateBlockAttributes"));
            CTcX5PysFV = kROLtjwu6(c);

            // Bemaßung übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateDimensions"));
            lLUX3vwTHd = kROLtjwu6(c);

            // Oberflächensymbole übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateSurfaceSymbols"));
            igJXvEyBO1 = kROLtjwu6(c);

            // Tabellen übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateTables"));
            ubVXphn8vD = kROLtjwu6(c);

            // Dokumenteigenschaften übersetzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFileProperties"));
            ACpX9bFlQa = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPModel"));
            ujWQq1FSD = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPDrawing"));
            Vp6MeplI7 = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPCustom"));
            bR5PVpMxe = kROLtjwu6(c);

            // Aktive Konfiguration von Modellen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPConfig"));
            XEbrIsHbc = kROLtjwu6(c);

            // Einstellungen sperren für Anmerkungen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateAnnotations"));
            gFEX2vQeql = kROLtjwu6(c);

            // Einstellungen sperren für Blattformat
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateSheetFormat"));
            T7OX8ESVgP = kROLtjwu6(c);

            // Einstellungen sperren für Blöcke
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateBlocks"));
            uutXA2dt5C = kROLtjwu6(c);

            // Einstellungen sperren für Blockattribute
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateBlockAttributes"));
            U8ZXxHNjre = kROLtjwu6(c);

            // Einstellungen sperren für Bemaßungen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateDimensions"));
            JONXyncy6Y = kROLtjwu6(c);

            // Einstellungen sperren für Oberflächensymbol-Knoten
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateSurfaceSymbols"));
            g7nXJOSkA9 = kROLtjwu6(c);

            // Einstellungen sperren für Tabellen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateTables"));
            HG5XYf8mqW = kROLtjwu6(c);

            // Einstellungen sperren für FileProperties
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFileProperties"));
            iPLXKQR3Tq = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPModel"));
            K2sX4bi1Qc = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPDrawing"));
            xjeXXwXyRC = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPCustom"));
            JVO7Ws8yZ = kROLtjwu6(c);

            // Einstellungen sperren für Aktive Konfiguration von Modellen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LockTranslateFPConfig"));
            IPGzFcIYv = kROLtjwu6(c);

            sLocalMainLayer = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "LocalMainLayer"));

            // Einstellungen über gefundene Sprachen
            sMainLng = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "MainLng"));
            sRefLng = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "RefLng"));

            sSheetMode = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "SheetMode"));

            // ohne Anmeldedaten auf Access/Excel umschalten
            if (YMaGQ7QtI == "" || vrpuiYX27 == "")
                sDatabaseType = "Excel";


            // Dokumenteigenschaften die übersetzt werden
            try
            {
                // This list is read from the registry, not from the INI file.
                string sTmp = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "AllowedFileProperties", ""));
                AllowedFileProperties = sTmp.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries).ToList();
            }
            catch { }

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPCustom"));
            bR5PVpMxe = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateFPConfig"));
            XEbrIsHbc = kROLtjwu6(c);

            // Bestätigungsdialog anzeigen bei fehlenden Übersetzungen.
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "ShowMissingTranslations"));
            bShowMissingTranslations = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "ShowMissingTranslations_FileNameFormat"));
            sShowMissingTranslations_FileNameFormat = c;

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "ExportMissingTranslations"));
            bExportMissingTranslations = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "FPAllowFont"));
            s24ImTsaX = kROLtjwu6(c);

            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(e, "TranslateRows"));
            VNghYhpoA = kROLtjwu6(c);
            // EPS benutzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "EPS"));
            bEPS = kROLtjwu6(c);

            EPSfile = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "EPSFilename"));
            EPSpath = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "EPSPath"));

            // PDF benutzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "PDF"));
            bPDF = kROLtjwu6(c);

            PDFfile = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "PDFFilename"));
            PDFpath = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "PDFPath"));

            // LeafletEPS benutzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "LeafletEPS"));
            bLeafletEPS = kROLtjwu6(c);

            LeafletEPSfile = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "LeafletEPSFilename"));
            LeafletEPSpath = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "LeafletEPSPath"));

            // DXF benutzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "DXF"));
            bDXF = kROLtjwu6(c);

            DXFfile = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "DXFFilename"));
            DXFpath = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "DXFPath"));

            // DWG benutzen
            c = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "DWG"));
            bDWG = kROLtjwu6(c);

            DWGfile = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "DWGFilename"));
            DWGpath = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(m, "DWGPath"));

            sExportpath = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(s, "Exportpath"));


            // Wordtrennung auf die Rx-Schreibweise umstellen
            rxFontFormat = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(t, "FontFormat"));
            rxRelevantWords = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(t, "RelevantWords"));

            rxCustom = Convert.ToString(goDqJuadq.DraveTraLib.GetINIFileEntryValue(t, "Custom"));

            string sExcelDBFolder = "";
            goDqJuadq.DraveTraLib.GetDataPath("DraveTra", ref sExcelDBFolder);
            sExcelDBPath = Path.Combine(sExcelDBFolder, "XLIFF_Demo.xlsx");
            sSqliteDBPath = Path.Combine(sExcelDBFolder, "Translate_2020_V82.cvs");
        }

        public void readsettings()
        {

            // Hier wird die Registry ausgelesen (Hauptschlüssel und die Unterschlüssel TABLE, Style, Export, DB, FONTFORMAT).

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

            // Prüft ob die Schlüssel existieren, falls nicht werden sie angelegt
            RegistryKey oKey = null;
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
            // Convert.ToInt32 throws FormatException on non-numeric text. The default "1" maps to
            // LogTypes_e.File; because the enum is [Flags], a stored 3 means File and Eventlog
            // together.
            eloXu9HpP3 = (LogTypes_e)Convert.ToInt32(c);

            TABLE_Translate_Data = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_Data", "TABLE_Translate_Data"));
            TABLE_Translate_LayerLink = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_LayerLink", "TABLE_Translate_LayerLink"));
            TABLE_Translate_Groups = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_Groups", "TABLE_TRANSLATE_TABLELINKS"));
            TABLE_Translate_GroupsData = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TABLE_Translate_GroupsData", "TABLE_TRANSLATE_TABLE_GROUPS"));

            // Sortierung
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "bSortAscending", "0"));
            bSortAscending = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "sSortLanguage", "Standard"));
            sSortLanguage = c;

            // Anzahl Zeilen pro Seite
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "iRowsPerPage", "100"));
            // A value saved by writesettings is an integer, so it comes back as a DWORD.
            // Convert.ToString turns it into text such as "100" before it is parsed.
            iRowsPerPage = Convert.ToInt32(c);

            // Datenbankeigenschaften
            // Access
            sDatabaseType = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DatabaseType", "Excel"));
            YMaGQ7QtI = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DSN", "WorldData"));
            // Benutzer
            vrpuiYX27 = CryptHelper.Crypt(Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "UserName", "")), "password", CryptHelper.CryptType.Decrypt);
            wyvm7SRrE = CryptHelper.Crypt(Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "Password", "")), "password", CryptHelper.CryptType.Decrypt);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DB_ReadOnly", "0"));
            bDBReadOnly = kROLtjwu6(c);

            // Tabellen gesperrt
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "DB_Groups_ReadOnly", "0"));
            bDBGroupsReadOnly = kROLtjwu6(c);

            // Hauptsprache anzeigen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ShowRefLng", "1"));
            bShowRefLng = kROLtjwu6(c);

            // Wandeln Ansichten in Zeichnungsstüke
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ConvertToBlock", "0"));
            bConvertToBlock = kROLtjwu6(c);

            // Auto Reload benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ForceRebuild", "0"));
            lWSCBUXfk = kROLtjwu6(c);


            // Anmerkungen übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateAnnotations", ""));
            if (c == string.Empty) dRJXFbaXGE = false; else { dRJXFbaXGE = true; WaJXjnxi4A = kROLtjwu6(c); } // If Registry setting dosnt exist set False
            // Blattformat übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateSheetFormat", ""));
            if (c == string.Empty) TGTXbCK5ld = false; else { TGTXbCK5ld = true; aX6XDRfo5A = kROLtjwu6(c); }
            // Blöcke übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateBlocks", ""));
            if (c == string.Empty) KkUX12oi9j = false; else { KkUX12oi9j = true; CNEXqmAVvs = kROLtjwu6(c); }
            // Blockattributwerte übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateBlockAttributes", ""));
            if (c == string.Empty) w5cXTlEU3m = false; else { w5cXTlEU3m = true; CTcX5PysFV = kROLtjwu6(c); }
            // Bemaßung übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateDimensions", ""));
            if (c == string.Empty) dpkXk240gK = false; else { dpkXk240gK = true; lLUX3vwTHd = kROLtjwu6(c); }
            // Oberflächensymbole übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateSurfaceSymbols", ""));
            if (c == string.Empty) UwcXHlwBkN = false; else { UwcXHlwBkN = true; igJXvEyBO1 = kROLtjwu6(c); }
            // Tabellen übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateTables", ""));
            if (c == string.Empty) fwdXeZflEq = false; else { fwdXeZflEq = true; ubVXphn8vD = kROLtjwu6(c); }
            // Dokumenteigenschaften übersetzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFileProperties", ""));
            if (c == string.Empty) i7GXsjKro1 = false; else { i7GXsjKro1 = true; ACpX9bFlQa = kROLtjwu6(c); }
            // These four switches have no Has flag. A missing value simply leaves them false.
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPModel", ""));
            if (c == string.Empty) ujWQq1FSD = false; else ujWQq1FSD = kROLtjwu6(c);
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPDrawing", ""));
            if (c == string.Empty) Vp6MeplI7 = false; else Vp6MeplI7 = kROLtjwu6(c);
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPCustom", ""));
            if (c == string.Empty) bR5PVpMxe = false; else bR5PVpMxe = kROLtjwu6(c);
            // Aktive Konfiguration von Modellen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateFPConfig", ""));
            if (c == string.Empty) XEbrIsHbc = false; else XEbrIsHbc = kROLtjwu6(c);

            // Einstellungen sperren für Anmerkungen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateAnnotations", ""));
            gFEX2vQeql = kROLtjwu6(c);

            // Einstellungen sperren für Blattformat
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateSheetFormat", ""));
            T7OX8ESVgP = kROLtjwu6(c);

            // Einstellungen sperren für Blöcke
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateBlocks", ""));
            uutXA2dt5C = kROLtjwu6(c);

            // Einstellungen sperren für Blockattribute
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateBlockAttributes", ""));
            U8ZXxHNjre = kROLtjwu6(c);

            // Einstellungen sperren für Bemaßungen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateDimensions", ""));
            JONXyncy6Y = kROLtjwu6(c);

            // Einstellungen sperren für Oberflächensymbol-Knoten
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateSurfaceSymbols", ""));
            g7nXJOSkA9 = kROLtjwu6(c);

            // Einstellungen sperren für Tabellen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateTables", ""));
            HG5XYf8mqW = kROLtjwu6(c);

            // Einstellungen sperren für FileProperties
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFileProperties", ""));
            iPLXKQR3Tq = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPModel", ""));
            K2sX4bi1Qc = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPDrawing", ""));
            xjeXXwXyRC = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPCustom", ""));
            JVO7Ws8yZ = kROLtjwu6(c);

            // Einstellungen sperren für Aktive Konfiguration von Modellen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LockTranslateFPConfig", ""));
            IPGzFcIYv = kROLtjwu6(c);

            sLocalMainLayer = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "LocalMainLayer", ""));


            // Einstellungen über gefundene Sprachen
            sMainLng = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "MainLng", ""));
            sRefLng = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "RefLng", ""));

            sSheetMode = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "SheetMode", "0"));

            // ohne vollständige Anmeldedaten auf Access/Excel umschalten
            if (sDatabaseType == "ODBC" && (YMaGQ7QtI == "" || vrpuiYX27 == "" || wyvm7SRrE == ""))
                sDatabaseType = "Excel";


            // Dokumenteigenschaften die übersetzt werden
            try
            {
                string sTmp = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "AllowedFileProperties", ""));
                AllowedFileProperties = sTmp.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries).ToList();
            }
            catch { }

            
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ShowMissingTranslations", "0"));
            bShowMissingTranslations = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ShowMissingTranslations_FileNameFormat", "[LngCode]_[LayerName][ResetLayerNameOnLayerConflict]-[FileName]"));
            sShowMissingTranslations_FileNameFormat = c;

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "ExportMissingTranslations", "1"));
            bExportMissingTranslations = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "FPAllowFont", "1"));
            s24ImTsaX = kROLtjwu6(c);

            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(e, "TranslateRows", "1"));
            VNghYhpoA = kROLtjwu6(c);

            string sExcelDBFolder = "";
            goDqJuadq.DraveTraLib.GetDataPath("DraveTra", ref sExcelDBFolder);

            // The export path must be read before the format paths, because each format path falls
            // back to it. The default is the "Exportpath" folder under the DraveTra data folder.
            sExportpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(s, "Exportpath", Path.Combine(sExcelDBFolder, "Exportpath")));

            // EPS benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "EPS", "0"));
            bEPS = kROLtjwu6(c);

            EPSfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "EPSFilename", "*.eps"));
            EPSpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "EPSPath", sExportpath));

            // PDF benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "PDF", "1"));
            bPDF = kROLtjwu6(c);

            PDFfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "PDFFilename", "*.pdf"));
            PDFpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "PDFPath", sExportpath));

            // LeafletEPS benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "LeafletEPS", "0"));
            bLeafletEPS = kROLtjwu6(c);

            LeafletEPSfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "LeafletEPSFilename", "*.eps"));
            LeafletEPSpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "LeafletEPSPath", sExportpath));


            // DXF benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DXF", "0"));
            bDXF = kROLtjwu6(c);

            DXFfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DXFFilename", "*.dxf"));
            DXFpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DXFPath", sExportpath));

            // DWG benutzen
            c = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DWG", "0"));
            bDWG = kROLtjwu6(c);

            DWGfile = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DWGFilename", "*.dwg"));
            DWGpath = Convert.ToString(Microsoft.Win32.Registry.GetValue(m, "DWGPath", sExportpath));



            rxFontFormat = Convert.ToString(Microsoft.Win32.Registry.GetValue(t, "FontFormat", "Arial; Courier New; Couriernew"));
            rxRelevantWords = Convert.ToString(Microsoft.Win32.Registry.GetValue(t, "RelevantWords", "#TextHeight#;#TextFontName#;#DrawingTemplateName#;#TextBold#;#TextJustification#;#TextItalic#;#TextWidthFactor#"));
            rxCustom = Convert.ToString(Microsoft.Win32.Registry.GetValue(t, "Custom", ""));

            // Both database paths are always rebuilt from the data folder. They are never read
            // from the registry or written back.
            sExcelDBPath = Path.Combine(sExcelDBFolder, "XLIFF_Demo.xlsx");
            sSqliteDBPath = Path.Combine(sExcelDBFolder, "Translate_2020_V82.cvs");
        }

        /// <summary>
        /// Returns how many export formats are enabled, from 0 to 5. For example, with only PDF and
        /// DXF on, it returns 2.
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
        /// Saves settings to the per-user registry. Variable names differ from readsettings: here f
        /// is Style, r is DB and s is FONTFORMAT. Only the four file-property switches are written.
        /// The element Translate flags, lock flags and DB_ReadOnly values are read but not written
        /// here.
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
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_LayerLink", TABLE_Translate_LayerLink);
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_Groups", TABLE_Translate_Groups);
            Microsoft.Win32.Registry.SetValue(e, "TABLE_Translate_GroupsData", TABLE_Translate_GroupsData);

            c = RWjXwDohT(bSortAscending);
            Microsoft.Win32.Registry.SetValue(e, "bSortAscending", c);
            Microsoft.Win32.Registry.SetValue(e, "sSortLanguage", sSortLanguage);
            // Stored as an integer, so the value becomes a DWORD, not a string.
            Microsoft.Win32.Registry.SetValue(e, "iRowsPerPage", iRowsPerPage);

            Microsoft.Win32.Registry.SetValue(e, "DatabaseType", sDatabaseType);
            Microsoft.Win32.Registry.SetValue(e, "DSN", YMaGQ7QtI);
            // User name and password are stored encrypted with CryptHelper, matching the Decrypt
            // calls in readsettings.
            Microsoft.Win32.Registry.SetValue(e, "UserName", CryptHelper.Crypt(vrpuiYX27, "password", CryptHelper.CryptType.Encrypt));
            Microsoft.Win32.Registry.SetValue(e, "Password", CryptHelper.Crypt(wyvm7SRrE, "password", CryptHelper.CryptType.Encrypt));

            c = RWjXwDohT(bShowRefLng);
            Microsoft.Win32.Registry.SetValue(e, "ShowRefLng", c);

            Microsoft.Win32.Registry.SetValue(e, "MainLng", sMainLng);
            Microsoft.Win32.Registry.SetValue(e, "RefLng", sRefLng);

            Microsoft.Win32.Registry.SetValue(e, "SheetMode", sSheetMode);

            c = RWjXwDohT(bShowMissingTranslations);
            Microsoft.Win32.Registry.SetValue(e, "ShowMissingTranslations", c);
            Microsoft.Win32.Registry.SetValue(e, "ShowMissingTranslations_FileNameFormat", sShowMissingTranslations_FileNameFormat);

            c = RWjXwDohT(bExportMissingTranslations);
            Microsoft.Win32.Registry.SetValue(e, "ExportMissingTranslations", c);

            c = RWjXwDohT(s24ImTsaX);
            Microsoft.Win32.Registry.SetValue(e, "FPAllowFont", c);

            c = RWjXwDohT(VNghYhpoA);
            Microsoft.Win32.Registry.SetValue(e, "TranslateRows", c);

            // EPS 
            c = RWjXwDohT(bEPS);
            Microsoft.Win32.Registry.SetValue(f, "EPS", c);
            Microsoft.Win32.Registry.SetValue(f, "EPSFilename", EPSfile);
            Microsoft.Win32.Registry.SetValue(f, "EPSPath", EPSpath);

            // PDF
            c = RWjXwDohT(bPDF);
            Microsoft.Win32.Registry.SetValue(f, "PDF", c);
            Microsoft.Win32.Registry.SetValue(f, "PDFFilename", PDFfile);
            Microsoft.Win32.Registry.SetValue(f, "PDFPath", PDFpath);

            // LeafletEPS
            c = RWjXwDohT(bLeafletEPS);
            Microsoft.Win32.Registry.SetValue(f, "LeafletEPS", c);
            Microsoft.Win32.Registry.SetValue(f, "LeafletEPSFilename", LeafletEPSfile);
            Microsoft.Win32.Registry.SetValue(f, "LeafletEPSPath", LeafletEPSpath);

            // DXF
            c = RWjXwDohT(bDXF);
            Microsoft.Win32.Registry.SetValue(f, "DXF", c);
            Microsoft.Win32.Registry.SetValue(f, "DXFFilename", DXFfile);
            Microsoft.Win32.Registry.SetValue(f, "DXFPath", DXFpath);

            // DWG
            c = RWjXwDohT(bDWG);
            Microsoft.Win32.Registry.SetValue(f, "DWG", c);
            Microsoft.Win32.Registry.SetValue(f, "DWGFilename", DWGfile);
            Microsoft.Win32.Registry.SetValue(f, "DWGPath", DWGpath);

            // Dateieinstellungen die Standardmäßig selektiert werden 
            c = RWjXwDohT(bConvertToBlock);
            Microsoft.Win32.Registry.SetValue(e, "ConvertToBlock", c);
            c = RWjXwDohT(lWSCBUXfk);
            Microsoft.Win32.Registry.SetValue(e, "ForceRebuild", c);
            c = RWjXwDohT(ujWQq1FSD);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPModel", c);
            c = RWjXwDohT(Vp6MeplI7);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPDrawing", c);
            c = RWjXwDohT(bR5PVpMxe);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPCustom", c);
            c = RWjXwDohT(XEbrIsHbc);
            Microsoft.Win32.Registry.SetValue(e, "TranslateFPConfig", c);

            Microsoft.Win32.Registry.SetValue(e, "LocalMainLayer", sLocalMainLayer);

            Microsoft.Win32.Registry.SetValue(s, "FontFormat", rxFontFormat);
            Microsoft.Win32.Registry.SetValue(s, "RelevantWords", rxRelevantWords);
            Microsoft.Win32.Registry.SetValue(s, "Custom", rxCustom);

            // The export path is stored only if the folder exists or is created now. An empty path
            // is never written, so the stored value stays as it was.
            if (Directory.Exists(sExportpath))
            {
                Microsoft.Win32.Registry.SetValue(r, "Exportpath", sExportpath);
            }
            else if (sExportpath != string.Empty)
            {
                // In user-interface mode the user is asked before the folder is created. In other
                // modes it is created silently, and any failure is swallowed.
                if (goDqJuadq.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
                {
                    DialogResult oResult = MessageBox.Show(string.Format("The export path: '{0}' does not exist. Would you like to create it now?", sExportpath), "DraveTra", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (oResult == DialogResult.Yes)
                    {
                        Directory.CreateDirectory(sExportpath);
                        if (Directory.Exists(sExportpath))
                            Microsoft.Win32.Registry.SetValue(r, "Exportpath", sExportpath);
                        else
                            MessageBox.Show(string.Format("Failed creating directory: '{0}'", sExportpath), "DraveTra", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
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
        /// Holds an INI folder, a registry path and a dictionary of named settings. The constructor
        /// starts them as empty strings and an empty dictionary.
        /// </summary>
        public class PWSettings
        {
            [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
            private string XNdJKJhZoQ; // ini Ordner

            [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
            private string YeoJF7XHvq;   // Registry-Pfad



            [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
            private Dictionary<string, object> Qs6JbK4eVl;



            public string IniPath
            {
                get => XNdJKJhZoQ;
                set => XNdJKJhZoQ = value;
            }

            public string RegistryPath
            {
                get => YeoJF7XHvq;
                set => YeoJF7XHvq = value;
            }



            public Dictionary<string, object> Settings
            {
                get => Qs6JbK4eVl;
                set => Qs6JbK4eVl = value;
            }
            public PWSettings(bool ini, bool registry)
            {
                XNdJKJhZoQ = "";
                YeoJF7XHvq = "";
                Qs6JbK4eVl = new Dictionary<string, object>();
            }
        }

        /// <summary>
        /// Values can be combined bitwise. None is 0, File is 1, Eventlog is 2, so File and
        /// Eventlog together is 3.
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
