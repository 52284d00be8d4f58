/*
 * Places, updates, removes and counts surface-finish symbols in a SolidWorks drawing. Construction
 * loads the licence state and the INI options. Each command then works through a
 * SurfaceFinishSheetWriter that initSymbols builds for the active sheet. The parameterless
 * commands and ProcessSelection first require an editable drawing, then either process the current
 * sheet or step to the first sheet, handle each one and reactivate the sheet that was active.
 * Symbol text comes from the first main-symbol option entry, with "$PRPSHEET:{name}" placeholders
 * resolved from the document's custom properties, and no message box or dialog is shown while
 * lNotSilentModus_ is true. RefreshWKSammelangabe separately gathers copies of a sheet's block
 * instances into one named block, spacing them by measured note widths.
 */
using System;
using System.IO;
using System.CodeDom.Compiler;
using System.Collections;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Linq;
using System.Security.Cryptography;
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using DraveTra.QuaneRa.Models;
using SFSymbol = DraveTra.QuaneRa.Models.SFSymbol;
using SurfaceFinishDrawing;

namespace DraveTra.QuaneRa.Kernel
{
    /// <summary>
    /// Holds one SolidWorks session, the loaded options and the licence flags for the lifetime of
    /// the add-in command objects that use it; all sheet work goes through initSymbols, which must
    /// be able to read setOptions_, so the constructor has to finish before any command runs.
    /// </summary>
    public class cSurfaceFinish
    {
        /// <summary>
        /// When true, every SendMsgToUser2 call guarded by it is skipped, CreateSymbols takes the
        /// dialog-free path through disableCustProp_Symbol, ShowLicense reports unlicensed, and the
        /// Remove commands may walk all sheets.
        /// </summary>
        private bool lNotSilentModus_;
        /// <summary>
        /// Set from the constructor's permanent argument and never changed afterwards; IsLicensed
        /// treats it as an unconditional licence.
        /// </summary>
        private bool lBusLicensed_;
        /// <summary>
        /// Every document access goes through ActiveDoc on this object, so the commands always act
        /// on whatever drawing is active at call time.
        /// </summary>
        private SolidWorks.Interop.sldworks.ISldWorks swApp_;
        /// <summary>
        /// Only passed on to each SurfaceFinishSheetWriter; may be null when the constructor
        /// default is used.
        /// </summary>
        private SwAddin useradd_;
        /// <summary>
        /// Folder of the executing assembly with a trailing backslash; exposed as HelpFile and
        /// handed to the MainSign dialog as its help path.
        /// </summary>
        private string strCurrentDIR_;
        /// <summary>
        /// Result of the most recent licence check (silent check at start, CheckForLicense or
        /// ShowLicenseForm later); combined with lBusLicensed_ in IsLicensed.
        /// </summary>
        private bool bPermanent_;
        /// <summary>
        /// Maximum number of symbols passed to PlaceSymbols; re-read from options before each
        /// creation, replaced by the dialog's count after OK, and falls back to 10 when the option
        /// cannot be converted.
        /// </summary>
        private int iSymbolCount;
        /// <summary>
        /// Created once in initSurfaceFinish and reached through GetDraveTraLibrary for licence
        /// checks, the data path and the SolidWorks version test.
        /// </summary>
        private DraveTraLibrary.Interface.IDraveTraLibrary setDraveTraLibrary_;
        /// <summary>
        /// Loaded from the INI file in initSurfaceFinish; supplies UseAllSheets, SymbolCount,
        /// CharHeight, format lookup and the main-symbol defaults.
        /// </summary>
        private Option setOptions_;
        /// <summary>
        /// Working copy of the main-symbol settings; created in the constructor, filled from
        /// setOptions_ by Init_MainSymbolOption and handed to the MainSign dialog, whose edits
        /// collectSymbolData then reads.
        /// </summary>
        private OptionMainSymbol mainSymbolOption_;

        /// <summary>
        /// Multiplier on setOptions_.CharHeight that getNoteBounds adds to a note's measured width;
        /// with 1.0 and a character height of 0.0035 the padding is 0.0035.
        /// </summary>
        private const double CharWidth = 1.0;
        /// <summary>
        /// User-preference id read as a toggle on pre-2025 SolidWorks to choose between the two ISO
        /// 1302 variants.
        /// </summary>
        private const int SurfaceFinishStandardToggle = 222;
        /// <summary>
        /// User-preference id read as an integer on SolidWorks 2025 and later, where the values 0,
        /// 1 and 2 map to the three supported standards.
        /// </summary>
        private const int SurfaceFinishStandardPreference = 629;

        /// <summary>
        /// Runs all start-up steps in a fixed order: library object, beta check, silent licence
        /// check, INI options, symbol count, then the main-symbol copy. Any exception from the
        /// library or from the INI read leaves the constructor throwing, so no half-initialised
        /// instance is returned.
        /// </summary>
        private void initSurfaceFinish(SolidWorks.Interop.sldworks.ISldWorks swApp, SwAddin useradd = null, bool silent_batch_mode = false, bool permanent = false)
        {
            // Stored before the library is created because the library constructor below receives
            // swApp_.
            swApp_ = swApp;
            useradd_ = useradd;
            // The silent_batch_mode argument is stored directly as lNotSilentModus_, so true here
            // suppresses all messages.
            lNotSilentModus_ = silent_batch_mode;
            lBusLicensed_ = permanent;

            // Reads the informational version attribute; the array is empty when the assembly
            // carries none, which the next line turns into an empty string.
            var attribute = (AssemblyInformationalVersionAttribute[])Assembly
                .GetExecutingAssembly()
                .GetCustomAttributes(typeof(AssemblyInformationalVersionAttribute), false);
            // An empty string here makes the Contains("+") test below false, so the numeric
            // assembly version is used instead.
            string versionString = attribute.Length > 0 ? attribute[0].InformationalVersion : "";
            // Title uses only the major version number of the assembly, whereas the headline below
            // may carry the full informational version.
            string strAppTitle = Assembly.GetExecutingAssembly().GetName().Name + " v" +
                Assembly.GetExecutingAssembly().GetName().Version.Major;
            // An informational version that contains "+" is shown in full; otherwise the four-part
            // assembly Version string is used.
            string strPWSWVersion =
                versionString.Contains("+")
                ? versionString
                : Assembly.GetExecutingAssembly().GetName().Version.ToString();

            string strHeadline = Assembly.GetExecutingAssembly().GetName().Name + " v" +
                strPWSWVersion;

            // Holds true when the UI culture is anything other than en-US, and is passed to the
            // library in that form.
            bool bLanguageEN_US = (System.Threading.Thread.CurrentThread.CurrentUICulture.Name != @"en-US");

            // Appends a backslash so later code can concatenate file names onto the folder.
            string currentDir = Path.GetDirectoryName(
                Assembly.GetExecutingAssembly().Location) + @"\";

            strCurrentDIR_ = currentDir;

            try
            {
                // The library receives the SolidWorks instance, titles and folder; everything
                // licence-related below depends on this object existing.
                setDraveTraLibrary_
                  = new DraveTraLibrary.Interface.cDraveTraLibrary(
                      swApp_, bLanguageEN_US, strAppTitle, strPWSWVersion,
                      strHeadline, currentDir, "");
                bool isBeta = false;
                // The outer test is whether the beta query itself succeeded; only when it did and
                // reports a beta build is the exception thrown, which aborts construction with the
                // headline in the message.
                if (setDraveTraLibrary_.IsBetaVersion(ref isBeta))
                {
                    if (isBeta)
                    {
                        throw new Exception(
                          strHeadline
                          + "; Dies ist eine Beta-Demoversion. Die Verwendungszeit ist nicht begrenzt, jedoch sind evtl. die Funktionen begrenzt."
                        );
                    }
                }
                string strInfo = "";
                // Silent check so no licence dialog appears at start-up; strInfo receives the
                // library's text but is not used further here.
                bPermanent_ = GetDraveTraLibrary.CheckForLicenseSilent(ref strInfo);
            }
            catch (Exception)
            {
                // Rethrows unchanged with the original stack, so library or beta failures reach
                // the caller of the constructor.
                throw;
            }
            string iniFile;
            string filename;
            string dirPath = "";
            // The data folder for "QuaneRa" comes from the library; dirPath stays empty if the
            // library does not fill it.
            GetDraveTraLibrary.GetDataPath(@"QuaneRa", ref dirPath);
            // Derives the INI file path from the data folder; the file name output is not used
            // afterwards.
            Option.GetIniFilepath(dirPath, out iniFile, out filename);
            // The options object receives the silent flag so its own reading can follow the same
            // message policy.
            setOptions_ = new Option(lNotSilentModus_);
            // readsettings returning false aborts construction with the INI path in the message;
            // nothing after this point runs.
            if (!setOptions_.readsettings(null, iniFile))
            {
                throw new Exception(
                  @"INI Datei wurde angelegt, aber ist leider nicht nutzbar: "
                  + iniFile
                  + @" Möglicherweise wurde die attachHelp.ini Datei bereits verwendet. In diesem Fall muss sie gelöscht und neu angelegt werden."
                );
            }
            try
            {
                // SymbolCount is converted with Convert.ToInt32, so a non-numeric or out-of-range
                // value raises and lands in the catch below.
                iSymbolCount = System.Convert.ToInt32(setOptions_.SymbolCount);
            }
            catch
            {
                // Fallback limit used whenever the configured count cannot be converted.
                iSymbolCount = 10;
            }

            // Must come after setOptions_ is loaded, because it copies the options' main-symbol
            // settings into mainSymbolOption_.
            Init_MainSymbolOption();
        }

        /// <summary>
        /// Windows API used by the constructor to set the process DPI awareness before any dialog
        /// is created.
        /// </summary>
        [DllImport("Shcore.dll", EntryPoint = "SetProcessDpiAwareness")]
        static extern int SetProcessDpiAwareness(int PROCESS_DPI_AWARENESS);

        /// <summary>
        /// Creates mainSymbolOption_ before initialisation because Init_MainSymbolOption copies
        /// into that existing instance; then sets DPI awareness and runs initSurfaceFinish, whose
        /// exceptions propagate to the caller.
        /// </summary>
        public cSurfaceFinish(SolidWorks.Interop.sldworks.ISldWorks swapp,
                                SwAddin useradd = null, bool silent_batch_mode = false, bool permanent = false)
        {
            strCurrentDIR_ = "";
            mainSymbolOption_ = new OptionMainSymbol();

            try
            {
                // The return code is ignored and any exception (for example when Shcore.dll or the
                // entry point cannot be loaded) is swallowed, so start-up continues either way.
                int Res = SetProcessDpiAwareness(2);
            }
            catch {}

            initSurfaceFinish(swapp, useradd, silent_batch_mode, permanent);
        } // end constructor

        /// <summary>
        /// Resets the working copy to the values stored in the options, discarding edits held in
        /// mainSymbolOption_.
        /// </summary>
        public void Init_MainSymbolOption()
        {
            mainSymbolOption_.Copy(setOptions_.GetMainSymbolOption);
        }

        /// <summary>
        /// Index of the main-symbol entry in use; the option lists below are always read at index
        /// 0, matching this value.
        /// </summary>
        public int CurrentMainSymbolIndex
        {
            get
            {
                return 0;
            }
        }

        public DraveTraLibrary.Interface.IDraveTraLibrary GetDraveTraLibrary
        {
            get
            {
                return setDraveTraLibrary_;
            }
        }


        public Option GetOptions
        {
            get
            {
                return setOptions_;
            }
        }

        public string HelpFile
        {
            get
            {
                return strCurrentDIR_;
            }
        }

        /// <summary>
        /// Clears err_msg, then asks the library for a licence only while bPermanent_ is still
        /// false; once a check succeeds the cached true is returned without asking again.
        /// lBusLicensed_ is not consulted here.
        /// </summary>
        public bool InitAndCheckValidLicense(ref string err_msg)
        {
            err_msg = "";
            if (!bPermanent_)
            {
                bPermanent_ = GetDraveTraLibrary.CheckForLicense(ref err_msg);
            }
            return bPermanent_;
        }  // InitAndCheckValidLicense

        /// <summary>
        /// In interactive mode the library's licence form decides bPermanent_; in silent mode no
        /// form is shown and bPermanent_ is forced to false. err_msg is left as it was when silent.
        /// </summary>
        public bool ShowLicense(ref string err_msg)
        {
            if (!lNotSilentModus_)
            {
                bPermanent_ = GetDraveTraLibrary.ShowLicenseForm(ref err_msg);
            }
            else
            {
                bPermanent_ = false;
            }
            return bPermanent_;
        }

        public bool IsLicensed
        {
            get
            {
                // Either the constructor's permanent flag or a successful licence check makes the
                // add-in licensed; initSymbols passes the negation to the sheet writer as its
                // restriction flag.
                return lBusLicensed_ || bPermanent_;
            }
        }  // Get: IsLicensed()

        /// <summary>
        /// Reads the 2002-standard toggle from the active document; returns false for no document
        /// or a non-drawing, which GetCurrentSymbolStandard then reports as the 1992 standard.
        /// </summary>
        private bool isSurfaceFinish2002Standard()
        {
            IModelDoc2 iModelDoc2 = (IModelDoc2)swApp_.ActiveDoc;
            if (iModelDoc2 == null || iModelDoc2.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                return false;
            }
            return iModelDoc2.GetUserPreferenceToggle(SurfaceFinishStandardToggle);
        }

        /// <summary>
        /// Picks the standard in two ways by SolidWorks version. Below 2025 the modelDoc argument
        /// is ignored and the active document's toggle decides between the 1302 variants. From 2025
        /// on the integer preference of modelDoc, or of the active document when modelDoc is null,
        /// is mapped: 0 gives 1302_1992, 1 gives 1302_2002, 2 gives 21920_1, and any other value
        /// falls back to 1302_1992.
        /// </summary>
        public SFSymbol.SFSymbolStandard GetCurrentSymbolStandard(IModelDoc2 modelDoc = null)
        {
            if (GetDraveTraLibrary.GetSWXVersion() < 2025)
            {
                return this.isSurfaceFinish2002Standard()
                    ? SFSymbol.SFSymbolStandard.Standard_1302_2002
                    : SFSymbol.SFSymbolStandard.Standard_1302_1992;
            }

            // Only the 2025+ branch needs a document object; initSymbols may pass null here, in
            // which case the active document is used.
            if (modelDoc == null)
            {
                modelDoc = (IModelDoc2)swApp_.ActiveDoc;
            }

            // Read with swDetailingNoOptionSpecified, meaning the document-level value rather than
            // one for a specific detailing option.
            int standard = modelDoc.Extension.GetUserPreferenceInteger(SurfaceFinishStandardPreference, (int)swUserPreferenceOption_e.swDetailingNoOptionSpecified);
            switch (standard)
            {
                case 0:
                    {
                        return SFSymbol.SFSymbolStandard.Standard_1302_1992;
                    }
                case 1:
                    {
                        return SFSymbol.SFSymbolStandard.Standard_1302_2002;
                    }
                case 2:
                    {
                        return SFSymbol.SFSymbolStandard.Standard_21920_1;
                    }
                default:
                    {
                        return SFSymbol.SFSymbolStandard.Standard_1302_1992;
                    }
            }
        }

        /// <summary>
        /// Replaces property placeholders only when the whole string starts with "$PRPSHEET:". Each
        /// {...} group is looked up by the name between the braces and "$PRPSHEET:{name}" is
        /// replaced by the resolved value. For "$PRPSHEET:{Rz}" with property Rz resolving to "6.3"
        /// the result is "6.3". With "$PRPSHEET:{A} {B}" both names are looked up, but only
        /// "$PRPSHEET:{A}" occurs in the text, so "{B}" stays as written.
        /// </summary>
        private string insertCustomProperty(string input_string, SolidWorks.Interop.sldworks.CustomPropertyManager swCustProp)
        {
            if (input_string.StartsWith(@"$PRPSHEET:"))
            {
                // Non-greedy pattern, so "{A}{B}" yields two matches rather than one spanning both
                // groups.
                Regex rgx = new Regex(@"{(.*?)}");
                MatchCollection mc = rgx.Matches(input_string);
                if (mc.Count > 0)
                {
                    foreach (Match m in mc)
                    {
                        string resolved;
                        string unresolved;
                        bool b;

                        // Substring strips the surrounding braces; the second argument false asks
                        // for a fresh, uncached value and only the resolved output is used.
                        swCustProp.Get5(m.Value.Substring(1, m.Value.Length - 2), false, out unresolved, out resolved, out b);
                        // The replacement text includes the "$PRPSHEET:" prefix, so a match is
                        // replaced only where that prefix sits directly before it.
                        input_string = input_string.Replace(@"$PRPSHEET:" + m.Value, resolved);
                    }
                }
            }
            // Strings without the prefix, or with no brace groups, come back unchanged.
            return input_string;
        }


        /// <summary>
        /// Interactive-path data collection used by CreateSymbols after the MainSign dialog returns
        /// OK: it reads the first entry of every mainSymbolOption_ list, resolves placeholders for
        /// the text fields, and initialises local_sfSymbol with the type from the same options. Any
        /// unsupported standard or a failed Init throws ArgumentException.
        /// </summary>
        private void collectSymbolData(SFSymbol.SFSymbolStandard currentStandard, ref SFSymbol local_sfSymbol)
        {
            // Custom properties are read from the document-level manager (empty configuration
            // name) of the active document, not of a particular configuration.
            CustomPropertyManager customPropertyManager = ((IModelDoc2)swApp_.ActiveDoc).Extension.CustomPropertyManager[""];
            SFSymbolData symbolData = null;

            switch (currentStandard)
            {
                case SFSymbol.SFSymbolStandard.Standard_1302_1992:
                {
                    // The 1992 data uses the separate sampling length, other-roughness and spacing
                    // fields.
                    symbolData = new SFSymbolData_1302_1992
                    {
                        MaximumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                        MinimumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                        MaterialRemovalAllowance = insertCustomProperty(mainSymbolOption_.MainSymbol_MaterialRemovalAllowance[0], customPropertyManager),
                        ProductionMethod = insertCustomProperty(mainSymbolOption_.MainSymbol_ProductionMethod[0], customPropertyManager),
                        SamplingLength = insertCustomProperty(mainSymbolOption_.MainSymbol_SamplingLength[0], customPropertyManager),
                        OtherRoughnessValue = insertCustomProperty(mainSymbolOption_.MainSymbol_OtherRoughnessValue[0], customPropertyManager),
                        RoughnessSpacing = insertCustomProperty(mainSymbolOption_.MainSymbol_RoughnessSpacing[0], customPropertyManager),
                        DirectionOfLay = (swSFLaySym_e)mainSymbolOption_.MainSymbol_DirectionOfLay[0]
                    };
                    break;
                }
                case SFSymbol.SFSymbolStandard.Standard_1302_2002:
                {
                    // For the 2002 standard the three roughness slots are filled from minimum,
                    // maximum and other roughness in that order, in addition to the named maximum
                    // and minimum values.
                    symbolData = new SFSymbolData_1302_2002
                    {
                        MaximumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                        MinimumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                        MaterialRemovalAllowance = insertCustomProperty(mainSymbolOption_.MainSymbol_MaterialRemovalAllowance[0], customPropertyManager),
                        ProductionMethod = insertCustomProperty(mainSymbolOption_.MainSymbol_ProductionMethod[0], customPropertyManager),
                        DirectionOfLay = (swSFLaySym_e)mainSymbolOption_.MainSymbol_DirectionOfLay[0],
                        RoughnessValue1 = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                        RoughnessValue2 = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                        RoughnessValue3 = insertCustomProperty(mainSymbolOption_.MainSymbol_OtherRoughnessValue[0], customPropertyManager)
                    };
                    break;
                }
                case SFSymbol.SFSymbolStandard.Standard_21920_1:
                {
                    symbolData = new Iso21920SymbolData
                    {
                        ProductionMethod = insertCustomProperty(mainSymbolOption_.MainSymbol_ProductionMethod[0], customPropertyManager),
                        DirectionOfLay = (swSFLaySym_e)mainSymbolOption_.MainSymbol_DirectionOfLay[0],
                        RoughnessValue1 = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                        RoughnessValue2 = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                        RoughnessValue3 = insertCustomProperty(mainSymbolOption_.MainSymbol_OtherRoughnessValue[0], customPropertyManager),
                        MaximumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                        MinimumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                        ProfileDirection = (swSFProfileDirection_e)mainSymbolOption_.MainSymbol_ProfileDirection[0],
                        ProfileAngle = System.Convert.ToDouble(mainSymbolOption_.MainSymbol_ProfileAngle[0])
                    };
                    break;
                }
                default:
                    // Reached only for a standard value outside the three handled cases.
                    throw new ArgumentException();
            }

            // The symbol type is cast from the stored option; Init returning false is turned into
            // an exception so CreateSymbols stops before placing anything.
            if (!local_sfSymbol.Init(
                (swSFSymType_e)mainSymbolOption_.MainSymbol_Type[0],
                symbolData
            )) throw new ArgumentException();
        }

        /// <summary>
        /// Silent-path counterpart of collectSymbolData used by CreateSymbols when no dialog is
        /// shown. It builds the same per-standard data, but the lay direction, symbol type, profile
        /// direction, profile angle and, for 2002 and 21920, RoughnessValue3 are taken straight
        /// from setOptions_.GetMainSymbolOption, and those last two text values get no placeholder
        /// substitution.
        /// </summary>
        private void disableCustProp_Symbol(SFSymbol.SFSymbolStandard currentStandard, ref SFSymbol local_sfSymbol)
        {
            // Same document-level custom property source as the interactive path.
            CustomPropertyManager customPropertyManager = ((IModelDoc2)swApp_.ActiveDoc).Extension.CustomPropertyManager[""];
            SFSymbolData symbolData = null;

            switch (currentStandard)
            {
                case SFSymbol.SFSymbolStandard.Standard_1302_1992:
                    {
                        symbolData = new SFSymbolData_1302_1992
                        {
                            MaximumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                            MinimumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                            MaterialRemovalAllowance = insertCustomProperty(mainSymbolOption_.MainSymbol_MaterialRemovalAllowance[0], customPropertyManager),
                            ProductionMethod = insertCustomProperty(mainSymbolOption_.MainSymbol_ProductionMethod[0], customPropertyManager),
                            SamplingLength = insertCustomProperty(mainSymbolOption_.MainSymbol_SamplingLength[0], customPropertyManager),
                            OtherRoughnessValue = insertCustomProperty(mainSymbolOption_.MainSymbol_OtherRoughnessValue[0], customPropertyManager),
                            RoughnessSpacing = insertCustomProperty(mainSymbolOption_.MainSymbol_RoughnessSpacing[0], customPropertyManager),
                            DirectionOfLay = (swSFLaySym_e)setOptions_.GetMainSymbolOption.MainSymbol_DirectionOfLay[0]
                        };
                        break;
                    }
                case SFSymbol.SFSymbolStandard.Standard_1302_2002:
                    {
                        // RoughnessValue1 and 2 are resolved from mainSymbolOption_, while
                        // RoughnessValue3 is copied raw from the stored options.
                        symbolData = new SFSymbolData_1302_2002
                        {
                            MaximumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                            MinimumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                            MaterialRemovalAllowance = insertCustomProperty(mainSymbolOption_.MainSymbol_MaterialRemovalAllowance[0], customPropertyManager),
                            ProductionMethod = insertCustomProperty(mainSymbolOption_.MainSymbol_ProductionMethod[0], customPropertyManager),
                            DirectionOfLay = (swSFLaySym_e)setOptions_.GetMainSymbolOption.MainSymbol_DirectionOfLay[0],
                            RoughnessValue1 = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                            RoughnessValue2 = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                            RoughnessValue3 = setOptions_.GetMainSymbolOption.MainSymbol_OtherRoughnessValue[0]
                        };
                        break;
                    }
                case SFSymbol.SFSymbolStandard.Standard_21920_1:
                    {
                        symbolData = new Iso21920SymbolData
                        {
                            MaximumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                            MinimumRoughness = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                            ProductionMethod = insertCustomProperty(mainSymbolOption_.MainSymbol_ProductionMethod[0], customPropertyManager),
                            DirectionOfLay = (swSFLaySym_e)setOptions_.GetMainSymbolOption.MainSymbol_DirectionOfLay[0],
                            RoughnessValue1 = insertCustomProperty(mainSymbolOption_.MainSymbol_MinimumRoughness[0], customPropertyManager),
                            RoughnessValue2 = insertCustomProperty(mainSymbolOption_.MainSymbol_MaximumRoughness[0], customPropertyManager),
                            RoughnessValue3 = setOptions_.GetMainSymbolOption.MainSymbol_OtherRoughnessValue[0],
                            ProfileDirection = (swSFProfileDirection_e)setOptions_.GetMainSymbolOption.MainSymbol_ProfileDirection[0],
                            ProfileAngle = setOptions_.GetMainSymbolOption.MainSymbol_ProfileAngle[0]
                        };
                        break;
                    }
                default:
                    // Unsupported standards throw before any symbol is initialised.
                    throw new ArgumentException();
            }

            // The type comes from the stored options rather than from mainSymbolOption_, and a
            // failed Init throws.
            if (!local_sfSymbol.Init(
                (swSFSymType_e)setOptions_.GetMainSymbolOption.MainSymbol_Type[0],
                symbolData
            )) throw new ArgumentException();
        }

        /// <summary>
        /// Used by Update: takes the data already held by the sheet's main symbol, re-resolves
        /// every text field through insertCustomProperty, keeps lay direction and profile settings
        /// as they are, and re-initialises the main symbol with its existing type. The data type
        /// must match the drawing's standard; otherwise symbolData stays null and ArgumentException
        /// is thrown.
        /// </summary>
        private void collectMainSymbolData(SFSymbol.SFSymbolStandard currentStandard, ref SurfaceFinishSheetWriter sheetWriter)
        {
            CustomPropertyManager customPropertyManager = ((IModelDoc2)swApp_.ActiveDoc).Extension.CustomPropertyManager[""];
            SFSymbolData symbolData = null;

            // Each block uses an as-cast, so data of another standard's type leaves symbolData
            // null instead of throwing an InvalidCastException.
            if (currentStandard == SFSymbol.SFSymbolStandard.Standard_1302_1992)
            {
                SFSymbolData_1302_1992 data1992 = sheetWriter.MainSymbol.SymbolDataValue as SFSymbolData_1302_1992;
                if (data1992 != null)
                {
                    symbolData = new SFSymbolData_1302_1992
                    {
                        MaximumRoughness = insertCustomProperty(data1992.MaximumRoughness, customPropertyManager),
                        MinimumRoughness = insertCustomProperty(data1992.MinimumRoughness, customPropertyManager),
                        MaterialRemovalAllowance = insertCustomProperty(data1992.MaterialRemovalAllowance, customPropertyManager),
                        ProductionMethod = insertCustomProperty(data1992.ProductionMethod, customPropertyManager),
                        SamplingLength = insertCustomProperty(data1992.SamplingLength, customPropertyManager),
                        OtherRoughnessValue = insertCustomProperty(data1992.OtherRoughnessValue, customPropertyManager),
                        RoughnessSpacing = insertCustomProperty(data1992.RoughnessSpacing, customPropertyManager),
                        DirectionOfLay = data1992.DirectionOfLay
                    };
                }
            }
            // Separate if statements rather than else-if, but the standard matches at most one of
            // the three.
            if (currentStandard == SFSymbol.SFSymbolStandard.Standard_1302_2002)
            {
                SFSymbolData_1302_2002 data2002 = sheetWriter.MainSymbol.SymbolDataValue as SFSymbolData_1302_2002;
                if (data2002 != null)
                {
                    symbolData = new SFSymbolData_1302_2002
                    {
                        MaximumRoughness = insertCustomProperty(data2002.MaximumRoughness, customPropertyManager),
                        MinimumRoughness = insertCustomProperty(data2002.MinimumRoughness, customPropertyManager),
                        MaterialRemovalAllowance = insertCustomProperty(data2002.MaterialRemovalAllowance, customPropertyManager),
                        ProductionMethod = insertCustomProperty(data2002.ProductionMethod, customPropertyManager),
                        DirectionOfLay = data2002.DirectionOfLay,
                        RoughnessValue1 = insertCustomProperty(data2002.RoughnessValue1, customPropertyManager),
                        RoughnessValue2 = insertCustomProperty(data2002.RoughnessValue2, customPropertyManager),
                        RoughnessValue3 = insertCustomProperty(data2002.RoughnessValue3, customPropertyManager)
                    };
                }
            }
            if (currentStandard == SFSymbol.SFSymbolStandard.Standard_21920_1)
            {
                Iso21920SymbolData data21920 = sheetWriter.MainSymbol.SymbolDataValue as Iso21920SymbolData;
                if (data21920 != null)
                {
                    symbolData = new Iso21920SymbolData
                    {
                        ProductionMethod = insertCustomProperty(data21920.ProductionMethod, customPropertyManager),
                        DirectionOfLay = data21920.DirectionOfLay,
                        RoughnessValue1 = insertCustomProperty(data21920.RoughnessValue1, customPropertyManager),
                        RoughnessValue2 = insertCustomProperty(data21920.RoughnessValue2, customPropertyManager),
                        RoughnessValue3 = insertCustomProperty(data21920.RoughnessValue3, customPropertyManager),
                        MaximumRoughness = insertCustomProperty(data21920.MaximumRoughness, customPropertyManager),
                        MinimumRoughness = insertCustomProperty(data21920.MinimumRoughness, customPropertyManager),
                        ProfileDirection = data21920.ProfileDirection,
                        ProfileAngle = data21920.ProfileAngle
                    };
                }
            }

            // Covers both an unknown standard and main-symbol data whose type does not match the
            // drawing's standard.
            if (symbolData == null)
            {
                throw new ArgumentException();
            }

            // Re-initialising with SymbolTypeValue keeps the symbol type and only replaces the
            // data; a false return throws.
            if (!sheetWriter.MainSymbol.Init(
                sheetWriter.MainSymbol.SymbolTypeValue,
                symbolData
            )) throw new ArgumentException();
        }

        /// <summary>
        /// Places symbols on the current sheet or, with UseAllSheets, on every sheet. Returns false
        /// for a missing, non-drawing or view-only document or when setup fails, true when the
        /// dialog is cancelled, and otherwise the OR of the per-sheet results.
        /// </summary>
        public bool CreateSymbols()
        {
            if (swApp_ == null)
            {
                return false;
            }
            IModelDoc2 iModelDoc2 = (IModelDoc2)swApp_.ActiveDoc;
            // Covers both no active document and a part or assembly; the message is only shown in
            // interactive mode.
            if (iModelDoc2 == null || iModelDoc2.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Symbole sind nur in Zeichnungsdateien einsetzbar."
                      , (int)swMessageBoxIcon_e.swMbInformation
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return false;
            }
            // Placement edits the drawing, so a document opened view-only is rejected here.
            if (iModelDoc2.IsOpenedViewOnly())
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Zeichnung muss mit Option zum Bearbeiten geöffnet werden."
                      , (int)swMessageBoxIcon_e.swMbStop
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return false;
            }

            bool bReturn = false;
            IDrawingDoc swDraw = (IDrawingDoc)iModelDoc2;

            SurfaceFinishSheetWriter sheetWriter = null;
            SFSymbol.SFSymbolStandard pSFStandard = SFSymbol.SFSymbolStandard.Standard_1302_1992;

            // First initSymbols call on the current sheet, made before the dialog; its false
            // result stops the command and it supplies the standard used to create the local
            // symbol.
            if (!initSymbols(iModelDoc2, false,
                                out pSFStandard,
                                ref sheetWriter,
                                null
                               )
            )
            {
                return false;
            }
            // Created as a basic symbol of the detected standard; collectSymbolData or
            // disableCustProp_Symbol replace its type and data below.
            SFSymbol local_sfSymbol = SFSymbol.CreateSymbol(pSFStandard, swSFSymType_e.swSFBasic);

            // Re-read on every call so INI changes since construction take effect; a bad value
            // again falls back to 10.
            try
            {
                iSymbolCount = System.Convert.ToInt32(setOptions_.SymbolCount);
            }
            catch
            {
                iSymbolCount = 10;
            }

            if (!lNotSilentModus_)
            {
                // The dialog works on mainSymbolOption_ directly, so its edits are what
                // collectSymbolData reads after OK.
                MainSign main_dialog = new MainSign(
                        CurrentMainSymbolIndex: 0
                      , symbolStandard: pSFStandard
                      , poOption: setOptions_
                      , poMainSymbolOption: mainSymbolOption_
                      , psHelpPath: strCurrentDIR_
                      , countSysmbols: iSymbolCount);
                if (main_dialog == null)
                {
                    return false;
                }

                main_dialog.ShowInTaskbar = false;
                main_dialog.TopLevel = true;

                // Cancelling counts as success: true is returned and nothing is placed.
                if (main_dialog.ShowDialog() != DialogResult.OK)
                {
                    return true;
                }
                // Data must be collected after the dialog closes so the user's edits are used.
                collectSymbolData(pSFStandard, ref local_sfSymbol);
                // The dialog's symbol count replaces the option value for this run only.
                iSymbolCount = main_dialog.mCountOfSymbols;
            }
            else
            {
                // Silent mode skips the dialog and builds the symbol mostly from the stored
                // options.
                disableCustProp_Symbol(pSFStandard, ref local_sfSymbol);
            }

            if (setOptions_.UseAllSheets)
            {
                // The sheet name is saved so the originally active sheet can be restored after the
                // loop.
                int sheets = swDraw.GetSheetCount();
                string sheetname = ((Sheet)swDraw.GetCurrentSheet()).GetName();
                // Calling SheetPrevious once per sheet reaches the first sheet from any start
                // position; with 3 sheets and sheet 3 active, three steps suffice.
                for (int i = 0; i < sheets; i++)
                {
                    swDraw.SheetPrevious();
                }     // set first sheet
                // Each sheet is processed and then SheetNext moves on; a sheet that fails does not
                // stop the loop.
                for (int i = 0; i < sheets; i++)
                {
                    bool valid_sheet = processSheetSymbols(iModelDoc2, ref local_sfSymbol);
                    // Non-short-circuit OR, so the result is true if at least one sheet succeeded.
                    bReturn = bReturn | valid_sheet;
                    swDraw.SheetNext();
                }
                // Restores by name because the loop leaves the last sheet active.
                swDraw.ActivateSheet(sheetname);
            }
            else
            {
                // Only the active sheet is processed; other sheets are left untouched.
                bReturn = processSheetSymbols(iModelDoc2, ref local_sfSymbol);
            }
            return bReturn;
        }

        /// <summary>
        /// Per-sheet placement for CreateSymbols: builds a writer seeded with the prepared symbol
        /// and places up to iSymbolCount symbols. A skipped sheet (null writer) counts as success;
        /// a failed PlaceSymbols reports that the sheet has no symbols and returns false.
        /// </summary>
        private bool processSheetSymbols(IModelDoc2 iModelDoc2, ref SFSymbol local_sfSymbol)
        {
            SurfaceFinishSheetWriter sheetWriter = null;
            SFSymbol.SFSymbolStandard pSFStandard;
            int symbolCount;
            // The prepared symbol is passed as the main symbol so the writer uses it for this
            // sheet.
            if (!initSymbols(iModelDoc2, false,
                                out pSFStandard,
                                ref sheetWriter,
                                local_sfSymbol
                               )
            )
            {
                return false;
            }
            if (sheetWriter == null)
            {
                return true;
            }
            // Read before placement so the warning below compares the sheet's total with the
            // limit.
            symbolCount = sheetWriter.SymbolCount;
            // The limit is passed as is and no position is given.
            if (!sheetWriter.PlaceSymbols(iSymbolCount, null))
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Im aktuellen Blatt gibt es keine Symbole."
                      , (int)swMessageBoxIcon_e.swMbInformation
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return false;
            }
            // Warns only when a limit is set (not -1) and the sheet holds more symbols; with a
            // limit of 10 and 14 symbols the message reports 14 and 10.
            if (iSymbolCount != -1 && symbolCount > iSymbolCount && !lNotSilentModus_)
            {
                string strMessage = string.Format(
                    "Im aktuellen Blatt gibt es {0} Symbole. Es werden jedoch sofort nur die ersten {1} Symbole des aktuellen Blatts bearbeitet.",
                    symbolCount, iSymbolCount);
                swApp_.SendMsgToUser2(
                      strMessage
                      , (int)swMessageBoxIcon_e.swMbInformation
                      , (int)swMessageBoxBtn_e.swMbOk
                );
            }
            return true;
        }

        /// <summary>
        /// Deletes the combined per-sheet block made by RefreshWKSammelangabe after a Yes in
        /// interactive mode. It walks every sheet only when UseAllSheets is set and messages are
        /// suppressed; in interactive mode just the current sheet is handled.
        /// </summary>
        public void RemoveWstSymbols()
        {
            if (swApp_ == null)
            {
                return;
            }
            IModelDoc2 iModelDoc2 = (IModelDoc2)swApp_.ActiveDoc;
            if (iModelDoc2 == null || iModelDoc2.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                return;
            }
            if (iModelDoc2.IsOpenedViewOnly())
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Zeichnung muss mit Option zum Bearbeiten geöffnet werden."
                      , (int)swMessageBoxIcon_e.swMbStop
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return;
            }

            // A No answer aborts; any other result continues.
            if (!lNotSilentModus_)
            {
                int result = swApp_.SendMsgToUser2(
                  "Mit Funktion wird Wst-Kopie der originalen SolidWorks Symbole gelöscht. Wollen Sie fortsetzen?"
                  , (int)swMessageBoxIcon_e.swMbQuestion
                  , (int)swMessageBoxBtn_e.swMbYesNo
                );
                if (result == (int)swMessageBoxResult_e.swMbHitNo)
                {
                    return;
                }
            }

            IDrawingDoc swDraw = (IDrawingDoc)iModelDoc2;

            // Both flags must be true to iterate sheets.
            if (setOptions_.UseAllSheets && lNotSilentModus_)
            {
                int sheets = swDraw.GetSheetCount();
                string sheetname = ((Sheet)swDraw.GetCurrentSheet()).GetName();
                for (int i = 0; i < sheets; i++)
                {
                    swDraw.SheetPrevious();
                }     // set first sheet
                for (int i = 0; i < sheets; i++)
                {
                    // Calls the overload that works on whichever sheet is active at that moment,
                    // so the sheet stepping here decides which block is deleted.
                    RemoveWstSymbols(iModelDoc2);
                    swDraw.SheetNext();
                }
                swDraw.ActivateSheet(sheetname);
            }
            else
            {
                RemoveWstSymbols(iModelDoc2);
            }
        }

        /// <summary>
        /// Same guard, confirmation and sheet-stepping pattern as RemoveWstSymbols(), but each
        /// sheet is handed to removeSheetSymbols.
        /// </summary>
        public void RemoveSymbols()
        {
            if (swApp_ == null)
            {
                return;
            }
            IModelDoc2 iModelDoc2 = (IModelDoc2)swApp_.ActiveDoc;
            if (iModelDoc2 == null || iModelDoc2.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                return;
            }
            if (iModelDoc2.IsOpenedViewOnly())
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Zeichnung muss mit Option zum Bearbeiten geöffnet werden."
                      , (int)swMessageBoxIcon_e.swMbStop
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return;
            }

            // In silent mode no confirmation is asked and the command proceeds.
            if (!lNotSilentModus_)
            {
                int result = swApp_.SendMsgToUser2(
                  @"Funktion entfernt die SolidWorks Symbole komplett. Wollen Sie fortsetzen?"
                  , (int)swMessageBoxIcon_e.swMbQuestion
                  , (int)swMessageBoxBtn_e.swMbYesNo
                );
                if (result == (int)swMessageBoxResult_e.swMbHitNo)
                {
                    return;
                }
            }

            IDrawingDoc swDraw = (IDrawingDoc)iModelDoc2;

            // Iterates all sheets only in silent mode with UseAllSheets; otherwise only the active
            // sheet.
            if (setOptions_.UseAllSheets && lNotSilentModus_)
            {
                int sheets = swDraw.GetSheetCount();
                string sheetname = ((Sheet)swDraw.GetCurrentSheet()).GetName();
                for (int i = 0; i < sheets; i++)
                {
                    swDraw.SheetPrevious();
                }     // set first sheet
                for (int i = 0; i < sheets; i++)
                {
                    removeSheetSymbols(iModelDoc2);
                    swDraw.SheetNext();
                }
                swDraw.ActivateSheet(sheetname);
            }
            else
            {
                removeSheetSymbols(iModelDoc2);
            }
        }

        /// <summary>
        /// Acts only on the active sheet; when no feature with the sheet-specific name exists
        /// nothing happens, otherwise the feature is selected alone and deleted through EditDelete.
        /// </summary>
        public void RemoveWstSymbols(IModelDoc2 oModelDoc)
        {
            // The Wst copy is the block that RefreshWKSammelangabe builds from the sheet's Wst
            // symbols; its feature carries the sheet's name in place of "ALL_".
            DrawingDoc drawingDoc = (DrawingDoc)oModelDoc;
            string sSheet = ((Sheet)drawingDoc.GetCurrentSheet()).GetName();
            // Replacing the "ALL_" prefix with the sheet name gives e.g. "Sheet1BEZUGSGES" for a
            // sheet named "Sheet1".
            string realAnnotationName = @"ALL_BEZUGSGES".Replace(@"ALL_", sSheet);
            Feature feature = drawingDoc.FeatureByName(realAnnotationName);
            // Select2 with false clears any earlier selection, so EditDelete removes only this
            // feature.
            if (feature != null)
            {
                feature.Select2(false, -1);
                oModelDoc.EditDelete();
            }
        }

        /// <summary>
        /// Builds a writer for the active sheet and calls its SelectSymbolAnnotations; setup
        /// failure or a skipped sheet ends the method quietly.
        /// </summary>
        private void removeSheetSymbols(IModelDoc2 pModelDoc)
        {
            SurfaceFinishSheetWriter sheetWriter = null;
            SFSymbol.SFSymbolStandard pSFStandard;
            // Passing no main symbol lets the writer work from the symbols it loads itself.
            if (!initSymbols(pModelDoc, false, out pSFStandard, ref sheetWriter, null)
            )
            {
                return;
            }
            if (sheetWriter == null)
            {
                return;
            }
            sheetWriter.SelectSymbolAnnotations();
        }


        /// <summary>
        /// Refreshes placed symbols from their current main-symbol data; same guards and sheet loop
        /// as CreateSymbols, but with no dialog and no symbol built here.
        /// </summary>
        public bool Update()
        {
            if (swApp_ == null)
            {
                return false;
            }
            IModelDoc2 iModelDoc2 = (IModelDoc2)swApp_.ActiveDoc;
            if (iModelDoc2 == null || iModelDoc2.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Symbole sind nur in Zeichnungsdateien einsetzbar."
                      , (int)swMessageBoxIcon_e.swMbInformation
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return false;
            }
            if (iModelDoc2.IsOpenedViewOnly())
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Zeichnung muss mit Option zum Bearbeiten geöffnet werden."
                      , (int)swMessageBoxIcon_e.swMbStop
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return false;
            }
            bool bReturn = false;
            IDrawingDoc swDraw = (IDrawingDoc)iModelDoc2;
            // Unlike the Remove commands, Update iterates all sheets whenever UseAllSheets is set,
            // regardless of the silent flag.
            if (setOptions_.UseAllSheets)
            {
                int sheets = swDraw.GetSheetCount();
                string sheetname = ((Sheet)swDraw.GetCurrentSheet()).GetName();
                // Steps back once per sheet to reach the first sheet before the processing loop.
                for (int i = 0; i < sheets; i++)
                {
                    swDraw.SheetPrevious();
                }     // set first sheet
                for (int i = 0; i < sheets; i++)
                {
                    // Non-short-circuit OR so one successful sheet makes the whole update succeed.
                    bool valid_sheet = updateSheetSymbols(iModelDoc2);
                    bReturn = bReturn | valid_sheet;
                    swDraw.SheetNext();
                }
                // Returns to the sheet that was active before the update.
                swDraw.ActivateSheet(sheetname);
            }
            else
            {
                bReturn = updateSheetSymbols(iModelDoc2);
            }
            return bReturn;
        }

        /// <summary>
        /// Per-sheet update: loads the writer in update mode, skips sheets without a writer or
        /// without a placed main symbol (both count as success), refreshes the main symbol's data
        /// and re-places the symbols at the main symbol's current position.
        /// </summary>
        private bool updateSheetSymbols(IModelDoc2 iModelDoc2)
        {
            SurfaceFinishSheetWriter sheetWriter = null;
            SFSymbol.SFSymbolStandard pSFStandard;
            int symbolCount;
            // true selects update mode in the writer.
            if (!initSymbols(iModelDoc2, true,
                                out pSFStandard,
                                ref sheetWriter,
                                null
                               )
            )
            {
                return false;
            }
            if (sheetWriter == null)
            {
                return true;
            }
            // No SolidWorks symbol behind the main symbol means there is nothing to refresh on
            // this sheet.
            if (sheetWriter.MainSymbol.GetSWSFSymbol == null)
            {
                return true;
            }

            // Must run before placement so the re-placed symbols carry freshly resolved property
            // values.
            collectMainSymbolData(pSFStandard, ref sheetWriter);

            // Captured before placement for the limit warning below.
            symbolCount = sheetWriter.SymbolCount;
            // The main symbol's annotation position is used as the anchor so updated symbols stay
            // where they were.
            Annotation annotation = sheetWriter.MainSymbol.GetSWSFSymbol.GetAnnotation();
            double[] pos = (double[])annotation.GetPosition();
            // -1 means no limit; any negative iSymbolCount is mapped to it, while 0 or more is
            // passed through.
            int symbol_limit = -1;

            if (iSymbolCount >= 0)
            {
                symbol_limit = iSymbolCount;
            }

            // A false result here is reported as the symbol not being found.
            if (!sheetWriter.PlaceSymbols(symbol_limit, pos))
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Symbol nicht gefunden."
                      , (int)swMessageBoxIcon_e.swMbWarning
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                return false;
            }
            // With a limit of 5 and 8 symbols the message reports 8 and 5; no message when
            // unlimited or silent.
            if (symbol_limit != -1 && symbolCount > iSymbolCount && !lNotSilentModus_)
            {
                string strMessage = string.Format(
                    "Im aktuellen Blatt gibt es {0} Symbole. Es werden jedoch sofort nur die ersten {1} Symbole des aktuellen Blatts bearbeitet.",
                    symbolCount, iSymbolCount);
                swApp_.SendMsgToUser2(
                      strMessage
                      , (int)swMessageBoxIcon_e.swMbInformation
                      , (int)swMessageBoxBtn_e.swMbOk
                );
            }
            return true;
        }

        /// <summary>
        /// Shared setup for every sheet operation. pSFStandard is always set, even when false is
        /// returned. False means no document or model-dependent options could not be applied. True
        /// with a null sheetWriter means the symbols could not be loaded and the caller should skip
        /// this sheet; otherwise the writer is ready.
        /// </summary>
        private bool initSymbols(IModelDoc2 iModelDoc2, bool is_Update,
                                        out SFSymbol.SFSymbolStandard pSFStandard,
                                        ref SurfaceFinishSheetWriter sheetWriter,
                                        SFSymbol mainSymbol
                                        )
        {
            // Assigned before the null check because an out parameter must be set on every return
            // path.
            pSFStandard = GetCurrentSymbolStandard(iModelDoc2);
            if (iModelDoc2 == null)
            {
                return false;
            }

            IDrawingDoc swDraw = (IDrawingDoc)iModelDoc2;

            // Options that depend on the drawing are applied per call, so each sheet in a loop
            // re-applies them.
            if (!setOptions_.SetModelDependendOptions((IModelDoc2)swDraw))
            {
                return false;
            }

            // The demo warning is shown on every call, so with UseAllSheets it appears once per
            // sheet.
            if (!IsLicensed && !lNotSilentModus_)
            {
                swApp_.SendMsgToUser2(
                  @"Für Demozwecke wird temporär nur das erste Symbol bearbeitet."
                  , (int)swMessageBoxIcon_e.swMbWarning
                  , (int)swMessageBoxBtn_e.swMbOk
                );
            }

            // The writer receives the silent flag, update mode, options, the drawing, the
            // restriction flag (true when unlicensed), the standard and the optional prepared main
            // symbol.
            sheetWriter = new SurfaceFinishSheetWriter
            (
                lNotSilentModus_,
                is_Update,
                setOptions_,
                swApp_,
                swDraw,
                !IsLicensed,
                pSFStandard,
                mainSymbol,
                useradd_
            );
            // LoadSymbols reads the active sheet's symbols; a failure is reported and the writer
            // discarded.
            if (!sheetWriter.LoadSymbols())
            {
                if (!lNotSilentModus_)
                {
                    swApp_.SendMsgToUser2(
                      @"Verarbeitung der Symbole für das aktuelle Blatt nicht möglich. Wird übersprungen..."
                      , (int)swMessageBoxIcon_e.swMbWarning
                      , (int)swMessageBoxBtn_e.swMbOk
                    );
                }
                // Returning true with a null writer lets sheet loops continue to the next sheet.
                sheetWriter = null; return true;  // continue with other sheets
            }

            return true;
        }  // bool initSymbols(...)

        /// <summary>
        /// Measures by writing text into the note itself, so the note keeps the measured text
        /// afterwards. Empty text or a failed SetText gives width 0; otherwise the width is the
        /// difference between entries 3 and 0 of GetExtent.
        /// </summary>
        private double measureTextWidth(Note pTextBox, string text)
        {
            if (text.Length == 0)
            {
                return 0;
            }
            if (!pTextBox.SetText(text))
            {
                return 0;
            }
            double[] extent = (double[])pTextBox.GetExtent();
            return extent[3] - extent[0];
        }

        /// <summary>
        /// Computes the extent of one block note. The text offset from the note's anchor is rotated
        /// back by the text angle into an unrotated frame, where width and height are added. The
        /// corners are then shifted by the block instance position. Returns false when the note has
        /// no text or its attribute value is empty; returns true with zeroed outputs when pTextBox
        /// is null.
        /// </summary>
        private bool getNoteBounds(Note pTextBox, SketchBlockInstance swBlockInst, ref double[] pt_0_xy, ref double width, ref double height, ref double[] left_bottom, ref double[] right_top)
        {
            // Outputs are zeroed first so callers see 0 width and height on every early return;
            // left_bottom and right_top are left untouched in those cases.
            pt_0_xy[0] = 0; pt_0_xy[1] = 0; width = 0; height = 0;
            if (pTextBox != null)
            {
                Annotation ann = pTextBox.GetAnnotation();
                // A note without text cannot be measured, so the caller records false for it.
                if (pTextBox.GetTextCount() == 0)
                {
                    return false;
                }

                // The displayed text is the block instance's attribute value for this note's tag,
                // not the note's own text.
                string txt = swBlockInst.GetAttributeValue(pTextBox.TagName);
                if (txt == string.Empty)
                {
                    return false;
                }

                // Angle, position, line spacing and height are all read for text index 2 of the
                // note.
                double angle = pTextBox.GetTextAngleAtIndex(2);
                double[] xy_block = (double[])ann.GetPosition();
                // Sentinels start the min/max; coordinates beyond plus or minus 10000 would not be
                // captured.
                double x_temp_l = 10000; double y_temp_l = 10000;
                double x_temp_r = -10000; double y_temp_r = -10000;
                double[] xy_text = (double[])pTextBox.GetTextPositionAtIndex(2);
                double rowspacing = pTextBox.GetTextLineSpacingAtIndex(2);
                // Offset of the text from the note's annotation position, in drawing coordinates.
                double xy_dif_x = xy_text[0] - xy_block[0];
                double xy_dif_y = xy_text[1] - xy_block[1];
                // Rotates the offset by minus the text angle; for angle pi/2 an offset (0, 1)
                // becomes (1, 0).
                double xy_durchschnitt_x = xy_dif_x * Math.Cos(-angle) - xy_dif_y * Math.Sin(-angle);
                double xy_durchschnitt_y = xy_dif_x * Math.Sin(-angle) + xy_dif_y * Math.Cos(-angle);

                // Shifts the bottom edge up by one line spacing before the height is added.
                xy_durchschnitt_y += rowspacing;
                // Width is the measured attribute text plus one character-height padding;
                // measuring rewrites the note's text to txt.
                double txt_width = CharWidth * setOptions_.CharHeight + measureTextWidth(pTextBox, txt);
                double txt_height = pTextBox.GetTextHeightAtIndex(2);
                // Only one text is measured, so the min/max collapse to that text's box; they keep
                // the same shape as getBlockBounds.
                x_temp_l = Math.Min(xy_durchschnitt_x, x_temp_l);
                y_temp_l = Math.Min(xy_durchschnitt_y, y_temp_l);
                x_temp_r = Math.Max(xy_durchschnitt_x + txt_width, x_temp_r);
                y_temp_r = Math.Max(xy_durchschnitt_y + txt_height, y_temp_r);

                // Rotates the lower-left corner back by the text angle and adds the note position
                // to get pt_0_xy in drawing coordinates.
                double a = x_temp_l * Math.Cos(angle) - y_temp_l * Math.Sin(angle);
                double b = x_temp_l * Math.Sin(angle) + y_temp_l * Math.Cos(angle);
                pt_0_xy[0] = a + xy_block[0];
                pt_0_xy[1] = b + xy_block[1];
                SketchManager swSketch = ((ModelDoc2)swApp_.ActiveDoc).SketchManager;
                // With AddToDB true, sketch points are created directly in the database; it is
                // reset to false after the second point.
                swSketch.AddToDB = true;

                // Corners are expressed relative to the block instance position, not the note
                // position, and use the unrotated offsets.
                double[] xy_block2 = (double[])swBlockInst.InstancePosition.ArrayData;
                swSketch.CreatePoint(xy_block2[0], xy_block2[1], 0);
                // New arrays replace the caller's references, so the caller's variables point to
                // fresh three-element arrays after the call.
                left_bottom = new double[] { xy_block2[0] + x_temp_l, xy_block2[1] + y_temp_l, 0 };
                right_top = new double[] { xy_block2[0] + x_temp_r, xy_block2[1] + y_temp_r, 0 };
                // Marks the computed top-right corner with a sketch point; the first point marks
                // the block instance position.
                swSketch.CreatePoint(right_top[0], right_top[1], 0);
                swSketch.AddToDB = false;

                // Width and height run from the block position to the top-right corner, so they
                // include any offset of the text from the block origin.
                width = right_top[0] - xy_block2[0];
                height = right_top[1] - xy_block2[1];
            }
            return true;
        }

        /// <summary>
        /// Computes an axis-aligned bounding box of the block definition's lines in the block's
        /// unrotated frame. Returns false for a null instance or a definition with no lines.
        /// pt_0_txt gets the rotated lower-left corner plus the instance position, and the corners
        /// are placed relative to a base derived from the instance position.
        /// </summary>
        private bool getBlockBounds(SketchBlockInstance swBlockInst, ref double[] pt_0_txt, ref double txtWidth, ref double txtHeight, ref double[] left_bottom, ref double[] right_top)
        {
            // Outputs are zeroed so early returns report no size.
            pt_0_txt[0] = 0; pt_0_txt[1] = 0; txtWidth = 0; txtHeight = 0;
            if (swBlockInst == null)
            {
                return false;
            }
            // A definition with no lines yields false and no corners.
            int linecount = swBlockInst.Definition.GetLineCount();
            if (linecount == 0)
            {
                return false;
            }

            double angle = swBlockInst.Angle;
            double[] xyz_block = (double[])swBlockInst.InstancePosition.ArrayData;
            // GetLines returns a flat array with 12 values per line; this method reads only
            // offsets 6 to 11 of each group as the two corner points.
            object Lines = swBlockInst.Definition.GetLines();
            System.Collections.Generic.List<SketchSegment> lines = new System.Collections.Generic.List<SketchSegment>();
            // Steps through groups of 12; for two lines i takes the values 0 and 12, reading
            // indices 6 to 11 and 18 to 23.
            for (int i = 0; i < linecount * 12; i = i + 12)
            {
                SketchSegment line = new SketchSegment(new double[3] { ((double[])Lines)[i + 6], ((double[])Lines)[i + 7], ((double[])Lines)[i + 8] }/*corner1*/, new double[3] { ((double[])Lines)[i + 9], ((double[])Lines)[i + 10], ((double[])Lines)[i + 11] }/*corner2*/);
                lines.Add(line);
            }

            // Sentinels for the min/max search; coordinates outside plus or minus 10000 would not
            // be captured.
            double x_temp_l = 10000; double y_temp_l = 10000;
            double x_temp_r = -10000; double y_temp_r = -10000;
            // Each segment contributes both corners, six values taken three at a time.
            foreach (SketchSegment line in lines)
            {
                double[] pts = line.ToCoordinateArray();
                for (int j = 0; j < pts.Length; j = j + 3)
                {
                    double x_temp = pts[j];
                    double y_temp = pts[j + 1];

                    // Rotates each corner by minus the instance angle so the box is measured in
                    // the block's own orientation.
                    double a = x_temp * Math.Cos(-angle) - y_temp * Math.Sin(-angle);
                    double b = x_temp * Math.Sin(-angle) + y_temp * Math.Cos(-angle);

                    // Running min and max give the unrotated box corners.
                    x_temp_l = Math.Min(a, x_temp_l);
                    y_temp_l = Math.Min(b, y_temp_l);
                    x_temp_r = Math.Max(a, x_temp_r);
                    y_temp_r = Math.Max(b, y_temp_r);

                }
            }
            // Rotates the lower-left corner back into drawing orientation before adding the
            // instance position.
            double aa = x_temp_l * Math.Cos(angle) - y_temp_l * Math.Sin(angle);
            double bb = x_temp_l * Math.Sin(angle) + y_temp_l * Math.Cos(angle);
            pt_0_txt[0] = aa + xyz_block[0];
            pt_0_txt[1] = bb + xyz_block[1];

            // Transforms the instance position into block space and writes the result back into
            // xyz_block.
            SketchToBlockTransform(swBlockInst, xyz_block[0], xyz_block[1], xyz_block[2], out xyz_block[0], out xyz_block[1], out xyz_block[2]);
            // Position is fetched again so the base below starts from the untransformed instance
            // position.
            double[] xyz_block2 = (double[])swBlockInst.InstancePosition.ArrayData;
            // Subtracts the block-space coordinates of the instance position from its sketch
            // position to form the base for the corners.
            xyz_block2[0] += (xyz_block[0] * -1);  // x= 0
            xyz_block2[1] += (xyz_block[1] * -1);  // y= 0

            // Corners use the unrotated box, so for a rotated instance they describe the box
            // before rotation.
            left_bottom = new double[] { xyz_block2[0] + x_temp_l, xyz_block2[1] + y_temp_l, 0 };
            right_top = new double[] { xyz_block2[0] + x_temp_r, xyz_block2[1] + y_temp_r, 0 };

            // Width and height come straight from the unrotated box size.
            txtWidth = right_top[0] - left_bottom[0];
            txtHeight = right_top[1] - left_bottom[1];

            return true;
        }

        /// <summary>
        /// Maps a sketch-space point into block space by applying the inverse of the instance's
        /// block-to-sketch transform; all outputs stay 0 when the instance is null.
        /// </summary>
        public void SketchToBlockTransform(SketchBlockInstance swBlockInst, double x, double y, double z, out double x_trans, out double y_trans, out double z_trans)
        {
            x_trans = 0; y_trans = 0; z_trans = 0;
            if (swBlockInst == null)
            {
                return;
            }
            double[] point = new double[3];
            point[0] = x; point[1] = y; point[2] = z;
            MathUtility swMathUtility = (MathUtility)swApp_.GetMathUtility();
            MathTransform swTransform = swBlockInst.BlockToSketchTransform;
            // Inverse() returns the inverted transform, which is what maps sketch coordinates back
            // into the block.
            swTransform = swTransform.Inverse();
            MathPoint swPoint = swMathUtility.CreatePoint(point);
            swPoint = swPoint.MultiplyTransform(swTransform);
            x_trans = ((double[])swPoint.ArrayData)[0];
            y_trans = ((double[])swPoint.ArrayData)[1];
            z_trans = ((double[])swPoint.ArrayData)[2];
        }

        /// <summary>
        /// Maps a block-space point into sketch space using the instance's block-to-sketch
        /// transform as is; outputs stay 0 for a null instance.
        /// </summary>
        public void BlockToSketchTransform(SketchBlockInstance swBlockInst, double x, double y, double z, out double x_trans, out double y_trans, out double z_trans)
        {
            x_trans = 0; y_trans = 0; z_trans = 0;
            if (swBlockInst == null)
            {
                return;
            }
            double[] point = new double[3];
            point[0] = x; point[1] = y; point[2] = z;
            MathUtility swMathUtility = (MathUtility)swApp_.GetMathUtility();
            MathTransform swTransform = swBlockInst.BlockToSketchTransform;
            MathPoint swPoint = swMathUtility.CreatePoint(point);
            swPoint = swPoint.MultiplyTransform(swTransform);
            x_trans = ((double[])swPoint.ArrayData)[0];
            y_trans = ((double[])swPoint.ArrayData)[1];
            z_trans = ((double[])swPoint.ArrayData)[2];
        }

        /// <summary>
        /// Holds two corner points of a block line for getBlockBounds; ToCoordinateArray,
        /// LoadCoordinates and the comparisons all index three coordinates per corner.
        /// </summary>
        private class SketchSegment
        {
            private double[] _corner1;
            private double[] _corner2;

            public SketchSegment()
            {
                this._corner1 = new double[3];
                this._corner2 = new double[3];
            }

            /// <summary>
            /// Stores the passed arrays themselves, so later changes to them show through this
            /// segment; getBlockBounds passes new three-element arrays.
            /// </summary>
            public SketchSegment(double[] c1, double[] c2)
            {
                this._corner1 = new double[2];
                this._corner2 = new double[2];
                _corner1 = c1; _corner2 = c2;
            }

            /// <summary>
            /// Copies the six coordinates into freshly allocated three-element corners.
            /// </summary>
            public SketchSegment(double x0, double y0, double z0, double x1, double y1, double z1)
            {
                this._corner1 = new double[3];
                this._corner2 = new double[3];
                _corner1[0] = x0; _corner1[1] = y0; _corner1[2] = z0;
                _corner2[0] = x1; _corner2[1] = y1; _corner2[2] = z1;
            }

            public double[] GetStartPoint()
            {
                return this._corner1;
            }

            public void SetStartPoint(double[] value)
            {
                this._corner1 = value;
            }

            public double[] GetEndPoint()
            {
                return this._corner2;
            }

            public void ReplaceStartPoint(double[] value)
            {
                this._corner1 = value;
            }

            /// <summary>
            /// Returns start then end, x, y, z each, as a new six-element array; getBlockBounds
            /// reads it three values at a time.
            /// </summary>
            public double[] ToCoordinateArray()
            {
                return new double[6] { _corner1[0], _corner1[1], _corner1[2], _corner2[0], _corner2[1], _corner2[2] };
            }

            /// <summary>
            /// Writes into the existing corner arrays, so cs needs at least six values and both
            /// corners three elements each.
            /// </summary>
            public void LoadCoordinates(double[] cs)
            {
                _corner1[0] = cs[0]; _corner1[1] = cs[1]; _corner1[2] = cs[2];
                _corner2[0] = cs[3]; _corner2[1] = cs[4]; _corner2[2] = cs[5];
            }

            /// <summary>
            /// True when the segment matches the given corners in either order, so a line from A to
            /// B equals one from B to A.
            /// </summary>
            public bool MatchesEitherDirection(double[] corner1, double[] corner2)
            {
                return (MatchesStartPoint(corner1) && MatchesEndPoint(corner2)) || (MatchesStartPoint(corner2) && MatchesEndPoint(corner1));
            }

            public bool MatchesStartPoint(double[] test)
            {
                return MatchesPoint(this._corner1, test);
            }

            public bool MatchesEndPoint(double[] test)
            {
                return MatchesPoint(this._corner2, test);
            }

            /// <summary>
            /// Compares all three coordinates with the 0.000001 tolerance of IsNearlyEqual.
            /// </summary>
            public bool MatchesPoint(double[] corner, double[] test)
            {
                return (IsNearlyEqual(corner[0], test[0]) && IsNearlyEqual(corner[1], test[1]) && IsNearlyEqual(corner[2], test[2]));
            }

            /// <summary>
            /// Open interval: values strictly between -0.000001 and 0.000001 count as zero.
            /// </summary>
            public static bool IsNearZero(double fWert)
            {
                if (fWert > -0.000001 && fWert < 0.000001)
                {
                    return true;
                }
                return false;
            }

            /// <summary>
            /// Open interval around fWert: 1.0 and 1.0000005 match, 1.0 and 1.000002 do not.
            /// </summary>
            public static bool IsNearlyEqual(double fWert, double test)
            {
                if (test > fWert - 0.000001 && test < fWert + 0.000001)
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Rebuilds the combined block for one sheet (the current sheet when sSheet is empty). An
        /// existing annotation feature with the sheet-specific name is deleted first. Every block
        /// instance in that sheet's views is then copied in a row with its attribute values, and
        /// the copies are merged into a single block whose feature takes that name. If a feature
        /// with the name still exists afterwards, nothing is rebuilt.
        /// </summary>
        public void RefreshWKSammelangabe(string sSheet = "")
        {
            IModelDoc2 model = (IModelDoc2)swApp_.ActiveDoc;
            if (model == null || model.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                return;
            }
            // The "ALL_" prefix is replaced by the sheet name to make the feature name unique per
            // sheet.
            string txtAnnotationName = @"ALL_BEZUGSGES";
            DrawingDoc drawingDoc = (DrawingDoc)model;
            Sheet currentSheet = (Sheet)drawingDoc.GetCurrentSheet();
            if (sSheet == string.Empty)
            {
                sSheet = currentSheet.GetName();
            }
            string realAnnotationName = txtAnnotationName.Replace(@"ALL_", sSheet);
            Feature feature = drawingDoc.FeatureByName(realAnnotationName);
            // Only a feature of type "Annotation" is deleted; a same-named feature of another type
            // stays and blocks the rebuild below.
            if (feature != null && feature.GetTypeName2() == @"Annotation")
            {
                feature.Select2(false, -1);
                model.EditDelete();
                // Looked up again so the rebuild runs only if the deletion actually removed the
                // feature.
                feature = drawingDoc.FeatureByName(realAnnotationName);
            }
            if (feature == null)
            {
                if (currentSheet != null)
                {
                    MathUtility swMathUtility = (MathUtility)swApp_.GetMathUtility();
                    List<SketchBlockInstance> blockCopies = new List<SketchBlockInstance>();
                    Sheet activeSheet = (Sheet)drawingDoc.GetCurrentSheet();
                    // Sheet properties are converted into a Format object by the options; its
                    // position values are read here.
                    double[] attributes = (double[])activeSheet.GetProperties2();
                    Format format = null;
                    setOptions_.GetFormatProp((double[])attributes, ref format);
                    double sheetXPos = format.XPos;
                    double sheetYPos = format.YPos;
                    // Fixed insertion point of the first copy and of the merged block; copies are
                    // spaced along x from it.
                    double[] vecBezugsges = new double[3] { 0.233, 0.09, 0 };
                    // Accumulated x offset; grows by the width of each inserted copy.
                    double rowOffset = 0;
                    object views = currentSheet.GetViews();
                    // The drawing-level view list replaces the sheet's own list; each entry is an
                    // array of views belonging to one sheet.
                    views = drawingDoc.GetViews();
                    foreach (object allView in (System.Collections.IEnumerable)views)
                    {
                        object[] array = (object[])allView;
                        // Only the view group whose first view carries the requested sheet name is
                        // processed.
                        if (((SolidWorks.Interop.sldworks.View)array[0]).Name == sSheet)
                        {
                            // Starts at index 0, so block instances in the first view of the group
                            // are included as well as those in the model views.
                            for (int i = 0; i < array.Length; i++)
                            {
                                SolidWorks.Interop.sldworks.View view = (SolidWorks.Interop.sldworks.View)array[i];
                                // Views without block instances return null and are skipped.
                                object sketchBlockInstances = view.GetSketch().GetSketchBlockInstances();
                                if (sketchBlockInstances != null)
                                {
                                    foreach (SketchBlockInstance item in (System.Collections.IEnumerable)sketchBlockInstances)
                                    {
                                        SketchBlockDefinition definition = item.Definition;
                                        // Each copied block is inserted further to the right by
                                        // the accumulated offset rowOffset, so the copies line up in a
                                        // row starting at vecBezugsges.
                                        double[] coord = new double[3] { vecBezugsges[0] + rowOffset, vecBezugsges[1], vecBezugsges[2] };
                                        MathPoint insertionPoint = swMathUtility.CreatePoint(coord);
                                        // The copy uses the same definition at scale 1 and angle
                                        // 0, so the original's rotation and scale are not carried
                                        // over.
                                        SketchBlockInstance sketchBlockInstance = model.SketchManager.InsertSketchBlockInstance(definition, insertionPoint, 1, 0);
                                        if (sketchBlockInstance != null)
                                        {
                                            // Width and height are gathered over all notes of the
                                            // copy to set the spacing for the next one.
                                            double maxWidth = 0; double maxHeight = 0;
                                            double[] larger_XYs = new double[2];
                                            double noteWidth = 0; double noteHeight = 0;
                                            double x_temp_l = 10000; double y_temp_l = 10000;
                                            double x_temp_r = -10000; double y_temp_r = -10000;
                                            double[] xy_left_bottom = new double[] { x_temp_l, y_temp_l }; double[] xy_right_top = new double[] { x_temp_r, y_temp_r };
                                            // Attributwerte von Symbol auf das neue Bezugsgessymbol übertragen
                                            object instAttributes = item.GetAttributes();
                                            foreach (Note pTextBox in (System.Collections.IEnumerable)instAttributes)
                                            {
                                                // Attribute values are matched by tag name from the
                                                // original instance.
                                                sketchBlockInstance.SetAttributeValue(pTextBox.TagName, item.GetAttributeValue(pTextBox.TagName));
                                            }
                                            List<bool> atrributValid = new System.Collections.Generic.List<bool>();
                                            // Measures every note of the new copy; getNoteBounds
                                            // also adds sketch points and rewrites the note text
                                            // while measuring.
                                            foreach (Note pTextBox in (System.Collections.IEnumerable)sketchBlockInstance.Definition.GetNotes())
                                            {
                                                // The same corner arrays are passed for every note,
                                                // so after the loop they hold the last measured
                                                // note's corners.
                                                atrributValid.Add(getNoteBounds(pTextBox, sketchBlockInstance, ref larger_XYs, ref noteWidth, ref noteHeight, ref xy_left_bottom, ref xy_right_top));
                                                maxWidth = Math.Max(maxWidth, noteWidth); maxHeight = Math.Max(maxHeight, noteHeight);
                                            }
                                            blockCopies.Add(sketchBlockInstance);
                                            // Spacing is the widest note or at least 0.02: a
                                            // widest note of 0.035 advances by 0.035, one of 0.01
                                            // by 0.02.
                                            if (maxWidth > 0.02)
                                            {
                                                rowOffset += maxWidth;
                                            }
                                            else
                                            {
                                                rowOffset += 0.02;
                                            }
                                        }
                                        // Kopie von jedem Symbol des aktuellen Blatts wird in die Zeichnung gegeben
                                    }
                                }
                            }
                        }
                    }
                    // Without any copies no merged block is made and no feature is named.
                    if (blockCopies.Count > 0)
                    {
                        // Clearing first ensures the new block contains only the copies selected
                        // in the loop.
                        model.ClearSelection2(true);
                        foreach (SketchBlockInstance sketchBlockInstance2 in blockCopies)
                        {
                            sketchBlockInstance2.Select(true, null);
                        }
                        // The merged block is anchored at the same point where the row of copies
                        // starts.
                        MathPoint position = swMathUtility.CreatePoint(vecBezugsges);
                        // The feature of the created block receives the sheet-specific name so
                        // RemoveWstSymbols and later refreshes can find it.
                        Feature feature2 = model.SketchManager.MakeSketchBlockFromSelected(position).GetFeature();
                        if (feature2 != null)
                        {
                            // No name is set if the block has no feature.
                            feature2.Name = realAnnotationName;
                        }
                        model.ClearSelection2(true);
                    }
                }
            }
        } // Ende RefreshWKSammelangabe(...)

        /// <summary>
        /// Passes a selected symbol to the active sheet's writer for duplicate counting; every
        /// failed check (null symbol, no drawing, view-only, setup failure, skipped sheet) returns
        /// silently without a message.
        /// </summary>
        public void ProcessSelection(ISFSymbol swSFSymbol)
        {
            if (swSFSymbol == null)
            {
                return;
            }
            if (swApp_ == null)
            {
                return;
            }
            IModelDoc2 iModelDoc2 = (IModelDoc2)swApp_.ActiveDoc;
            if (iModelDoc2 == null || iModelDoc2.GetType() != (int)swDocumentTypes_e.swDocDRAWING)
            {
                return;
            }
            if (iModelDoc2.IsOpenedViewOnly())
            {
                return;
            }
            // The writer is built fresh for each selection so it reflects the sheet's current
            // symbols.
            SurfaceFinishSheetWriter sheetWriter = null;
            SFSymbol.SFSymbolStandard pSFStandard;
            if (!initSymbols(iModelDoc2, false,
                                out pSFStandard,
                                ref sheetWriter,
                                null
                               )
            )
            {
                return;
            }
            if (sheetWriter == null)
            {
                return;
            }
            // Counting happens inside the writer; this method neither returns nor reports its
            // result.
            sheetWriter.CountDuplicates(swSFSymbol);
        }
    }
}
