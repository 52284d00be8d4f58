// Stand-in for the SolidWorks API interface ICustomPropertyManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICustomPropertyManager
    {
        int Count { get; }
        bool Get3(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut);
        int Get6(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved, out bool LinkToProperty);
        object GetNames();
    }
}
