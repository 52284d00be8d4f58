// Stand-in for the SolidWorks API interface IConfiguration (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IConfiguration
    {
        CustomPropertyManager CustomPropertyManager { get; }
        int Get3DExperienceType();
        object GetRootComponent();
        dynamic GetRootComponent3(bool Resolve);
        string Name { get; set; }
        bool Select2(bool Append, object Data);
    }
}
