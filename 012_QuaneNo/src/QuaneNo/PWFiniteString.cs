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
        internal const string zBOMPROPFMTVALUE = "ExcludeProperty";
        internal const string zBOMPROPLINKTO = "DocMultipleConfiguration";
        internal const string zBOMPROPLINKTOITEM = "SMProperty";
        internal const string zBOMPROPNAME = "DocMultipleConfigProp";
        internal const string zBOMPROPVALUE = "SWProperty";
        internal const string zCONFIGFILE = "_Config";
        internal const string zCUSTOMPROPLINKTO = "ExcludeProperty";
        internal const string zCUSTOMPROPNAME = "PropertyName";
        internal const string zCUSTOMPROPSCONFIG = "ValueConfigValue";
        internal const string zCUSTOMPROPSCONFIGIECTION = "Add";
        internal const string zCUSTOMPROPSIECTION = "Delete";
        internal const string zCUSTOMPROPSVALUE = "ExcludeProperty";
        internal const string zCUSTOMPROPVALUE = "ValueConfigName";
        internal const string zCUTLISTDIMNAMECONFIGURABLE = "_CopyPropertiesExclude";
        internal const string zCUTLISTFILE = "_CutList";
        internal const string zCUTLISTITEMSECTION = "Copy";
        internal const string zCUTLISTSECTION = "Merge";
        internal const string zDRAWINGPROPLINKTO = "ExcludeProperty";
        internal const string zDRAWINGPROPNAME = "DocPropertyName";
        internal const string zDRAWINGPROPSIECTION = "Update";
        internal const string zDRAWINGPROPVALUE = "ValueConfigValue";
        internal const string zINISETTINGSFILE = "Settings";
        internal const string zPRINTINGSECTION = "Rename";
        internal const string zPRINTPROPNAME = "ValueConfigValue";
        internal const string zPRINTPROPVALUE = "ExcludeProperty";
        internal const string zPUBLISHINGSECTION = "CopyFromCutList";
        internal const string zPUBLISHPROPNAME = "ValueConfigValue";
        internal const string zVARIABLENAME1DEFAULT = "Lengths=False";
        internal const string zVARIABLENAME2DEFAULT = "MassProperties=False";
        internal const string zVARIABLENAME3DEFAULT = "DocCustomProperties=False";
        internal const string zVARIABLENAME4DEFAULT = "DocConfigCustomProperties=False";
        internal const string zVARIABLENAME5DEFAULT = "DocProperties=False";
        internal const string zVARIABLENAME6DEFAULT = "DocMultipleConfigurations=False";
        internal const string zVARIABLENAME7DEFAULT = "ModelObjectProperties=False";
    }
}
