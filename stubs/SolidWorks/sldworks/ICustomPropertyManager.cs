// Stand-in for the SolidWorks API interface ICustomPropertyManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICustomPropertyManager
    {
        int Add2(string FieldName, int FieldType, string FieldValue);
        int Delete(string FieldName);
        void Get2(string FieldName, out string ValOut, out string ResolvedValOut);
        int GetType2(string FieldName);
        int Set(string FieldName, string FieldValue);
    }
}
