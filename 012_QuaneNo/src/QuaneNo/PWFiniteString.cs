/*
 * Holds fixed names as two kinds of members: const fields with literal values, and static readonly
 * fields filled by StringResources.StringTable.LookupString calls when PWFiniteString is first
 * initialised. Const values are copied into the code that uses them at compile time, so they are
 * available without running that initialiser. The readonly ones are resolved once, in textual
 * order, and then stay fixed for the life of the process. The seven zVARIABLENAMEnDEFAULT
 * constants share one "Name=False" form.
 */
namespace QuaneNo
{
    /// <summary>
    /// The fixed names of the rule pages: the INI file's settings section, its rule sections and
    /// the key suffixes of the property types, and the default switches of the seven rule kinds;
    /// the rule grids' column names are those the grids are read under (PropertyControl.ControlData.cs).
    /// </summary>
    internal static class PWFiniteString
    {
        /// <summary>
        /// The three constants ending in FILE, namely zALLCONFIGSFILE, zCONFIGFILE and
        /// zCUTLISTFILE, all begin with an underscore: "_AllConfigs", "_Config" and "_CutList".
        /// </summary>
        internal const string zALLCONFIGSFILE = "_AllConfigs";
        /// <summary>
        /// If any LookupString call in this group throws, the type initialiser fails and every
        /// later read of a readonly field raises TypeInitializationException. Reads of the const
        /// fields are not affected.
        /// </summary>
        internal static readonly string zBOMPROPFMTVALUE = StringResources.StringTable.LookupString(43830);
        internal static readonly string zBOMPROPLINKTO = StringResources.StringTable.LookupString(43790);
        internal static readonly string zBOMPROPLINKTOITEM = StringResources.StringTable.LookupString(43690);
        internal static readonly string zBOMPROPNAME = StringResources.StringTable.LookupString(43630);
        internal static readonly string zBOMPROPVALUE = StringResources.StringTable.LookupString(43732);
        internal const string zCONFIGFILE = "_Config";
        internal static readonly string zCUSTOMPROPLINKTO = StringResources.StringTable.LookupString(43958);
        internal static readonly string zCUSTOMPROPNAME = StringResources.StringTable.LookupString(44270);
        internal static readonly string zCUSTOMPROPSCONFIG = StringResources.StringTable.LookupString(44360);
        /// <summary>
        /// zCUSTOMPROPSCONFIGIECTION and the other constants ending in IECTION or SECTION hold the
        /// single words "Add", "Delete", "Copy", "Merge", "Update" and "Rename", plus
        /// "CopyFromCutList".
        /// </summary>
        internal const string zCUSTOMPROPSCONFIGIECTION = "Add";
        internal const string zCUSTOMPROPSIECTION = "Delete";
        internal static readonly string zCUSTOMPROPSVALUE = StringResources.StringTable.LookupString(43116);
        internal static readonly string zCUSTOMPROPVALUE = StringResources.StringTable.LookupString(43034);
        internal const string zCUTLISTDIMNAMECONFIGURABLE = "CopyPropertiesExclude";
        internal const string zCUTLISTFILE = "_CutList";
        internal const string zCUTLISTITEMSECTION = "Copy";
        internal const string zCUTLISTSECTION = "Merge";
        internal static readonly string zDRAWINGPROPLINKTO = StringResources.StringTable.LookupString(44020);
        internal static readonly string zDRAWINGPROPNAME = StringResources.StringTable.LookupString(44404);
        internal const string zDRAWINGPROPSIECTION = "Update";
        internal static readonly string zDRAWINGPROPVALUE = StringResources.StringTable.LookupString(44452);
        internal const string zINISETTINGSFILE = "Settings";
        internal const string zPRINTINGSECTION = "Rename";
        internal static readonly string zPRINTPROPNAME = StringResources.StringTable.LookupString(44550);
        internal static readonly string zPRINTPROPVALUE = StringResources.StringTable.LookupString(43256);
        internal const string zPUBLISHINGSECTION = "CopyFromCutList";
        internal static readonly string zPUBLISHPROPNAME = StringResources.StringTable.LookupString(44650);
        /// <summary>
        /// Splitting a default on its first "=" gives a name and a value, for example
        /// "Lengths=False" gives name "Lengths" and value "False". All seven values end in
        /// "=False".
        /// </summary>
        internal const string zVARIABLENAME1DEFAULT = "Lengths=False";
        internal const string zVARIABLENAME2DEFAULT = "MassProperties=False";
        internal const string zVARIABLENAME3DEFAULT = "DocCustomProperties=False";
        internal const string zVARIABLENAME4DEFAULT = "DocConfigCustomProperties=False";
        internal const string zVARIABLENAME5DEFAULT = "DocProperties=False";
        internal const string zVARIABLENAME6DEFAULT = "DocMultipleConfigurations=False";
        internal const string zVARIABLENAME7DEFAULT = "ModelObjectProperties=False";
    }
}
