// Stand-in for the SolidWorks API enumeration swFileLoadWarning_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swFileLoadWarning_e
    {
        swFileLoadWarning_IdMismatch = 1,
        swFileLoadWarning_ReadOnly = 2,
        swFileLoadWarning_SharingViolation = 4,
        swFileLoadWarning_DrawingANSIUpdate = 8,
        swFileLoadWarning_SheetScaleUpdate = 16,
        swFileLoadWarning_NeedsRegen = 32,
        swFileLoadWarning_BasePartNotLoaded = 64,
        swFileLoadWarning_AlreadyOpen = 128,
        swFileLoadWarning_DrawingsOnlyRapidDraft = 256,
        swFileLoadWarning_ViewOnlyRestrictions = 512,
        swFileLoadWarning_ViewMissingReferencedConfig = 1024,
        swFileLoadWarning_DrawingSFSymbolConvert = 2048,
        swFileLoadWarning_RevolveDimTolerance = 4096,
        swFileLoadWarning_ModelOutOfDate = 8192,
        swFileLoadWarning_DimensionsReferencedIncorrectlyToModels = 16384,
        swFileLoadWarning_ComponentMissingReferencedConfig = 32768,
        swFileLoadWarning_InvisibleDoc_LinkedDesignTableUpdateFail = 65536,
        swFileLoadWarning_MissingDesignTable = 131072,
    }
}
