// Stand-in for the SolidWorks API interface IPartDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPartDoc
    {
        dynamic FeatureByName(string Name);
        dynamic FirstFeature();
        bool IsWeldment();
    }
}
