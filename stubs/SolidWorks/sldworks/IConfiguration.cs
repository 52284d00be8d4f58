// Stand-in for the SolidWorks API interface IConfiguration (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IConfiguration
    {
        CustomPropertyManager CustomPropertyManager { get; }
        int Get3DExperienceType();
        string Name { get; set; }
        bool Select2(bool Append, object Data);
    }
}
