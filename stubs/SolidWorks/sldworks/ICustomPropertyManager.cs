// Stand-in for the SolidWorks API interface ICustomPropertyManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICustomPropertyManager
    {
        int Add2(string FieldName, int FieldType, string FieldValue);
        int Count { get; }
        int Delete(string FieldName);
        void Get2(string FieldName, out string ValOut, out string ResolvedValOut);
        bool Get3(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut);
        bool Get4(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut);
        int Get5(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved);
        int Get6(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved, out bool LinkToProperty);
        object GetNames();
        int GetType2(string FieldName);
        int Set(string FieldName, string FieldValue);
    }
}
