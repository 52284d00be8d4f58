// Stand-in for the SolidWorks API interface IModelDocExtension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDocExtension
    {
        NamedProperty<CustomPropertyManager> CustomPropertyManager { get; }
        bool DeleteSelection2(int Options);
        CustomPropertyManager get_CustomPropertyManager(string ConfigName);
    }
}
