// Stand-in for the SolidWorks API interface IConfiguration (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IConfiguration
    {
        CustomPropertyManager CustomPropertyManager { get; }
        object GetRootComponent();
        dynamic GetRootComponent3(bool Resolve);
        string Name { get; set; }
    }
}
