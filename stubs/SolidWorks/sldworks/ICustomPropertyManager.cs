// Stand-in for the SolidWorks API interface ICustomPropertyManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICustomPropertyManager
    {
        int Get5(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved);
    }
}
