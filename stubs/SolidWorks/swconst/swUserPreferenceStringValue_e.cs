// Stand-in for the SolidWorks API enumeration swUserPreferenceStringValue_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceStringValue_e
    {
        swDefaultTemplateDrawing = 9,
        swFileLocationsDocumentTemplates = 2,
    }
}
