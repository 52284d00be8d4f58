namespace QuaneNo
{
    /// <summary>
    /// The fixed names of the rule pages: the INI file's settings section, its rule sections and
    /// the key suffixes of the property types, the rule grids' column names, and the default
    /// switches of the seven rule kinds.
    /// </summary>
    internal static class PWFiniteString
    {
        internal const string zALLCONFIGSFILE = "_AllConfigs";
        internal const string zBOMPROPFMTVALUE = "Current Value";
        internal const string zBOMPROPLINKTO = "Quantity Name";
        internal const string zBOMPROPLINKTOITEM = "Destination Name";
        internal const string zBOMPROPNAME = "Property Name";
        internal const string zBOMPROPVALUE = "Weight Property Name";
        internal const string zCONFIGFILE = "_Config";
        internal const string zCUSTOMPROPLINKTO = "Current Value";
        internal const string zCUSTOMPROPNAME = "Property Name";
        internal const string zCUSTOMPROPSCONFIG = "Value to Add";
        internal const string zCUSTOMPROPSCONFIGIECTION = "Add";
        internal const string zCUSTOMPROPSIECTION = "Delete";
        internal const string zCUSTOMPROPSVALUE = "Current Value";
        internal const string zCUSTOMPROPVALUE = "Config Name";
        internal const string zCUTLISTDIMNAMECONFIGURABLE = "CopyPropertiesExclude";
        internal const string zCUTLISTFILE = "_CutList";
        internal const string zCUTLISTITEMSECTION = "Copy";
        internal const string zCUTLISTSECTION = "Merge";
        internal const string zDRAWINGPROPLINKTO = "Current Value";
        internal const string zDRAWINGPROPNAME = "Property Name";
        internal const string zDRAWINGPROPSIECTION = "Update";
        internal const string zDRAWINGPROPVALUE = "Value to Update";
        internal const string zINISETTINGSFILE = "Settings";
        internal const string zPRINTINGSECTION = "Rename";
        internal const string zPRINTPROPNAME = "Value to Rename";
        internal const string zPRINTPROPVALUE = "Current Value";
        internal const string zPUBLISHINGSECTION = "CopyFromCutList";
        internal const string zPUBLISHPROPNAME = "Value to Merge";
        internal const string zVARIABLENAME1DEFAULT = "Lengths=False";
        internal const string zVARIABLENAME2DEFAULT = "MassProperties=False";
        internal const string zVARIABLENAME3DEFAULT = "DocCustomProperties=False";
        internal const string zVARIABLENAME4DEFAULT = "DocConfigCustomProperties=False";
        internal const string zVARIABLENAME5DEFAULT = "DocProperties=False";
        internal const string zVARIABLENAME6DEFAULT = "DocMultipleConfigurations=False";
        internal const string zVARIABLENAME7DEFAULT = "ModelObjectProperties=False";
    }
}
