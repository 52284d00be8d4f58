// Stand-in for the SolidWorks API interface IAssemblyDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAssemblyDoc
    {
        dynamic FeatureByName(string Name);
        int GetComponentCount(bool TopLevelOnly);
        object GetComponents(bool TopLevelOnly);
        bool HideComponent();
        int ResolveAllLightWeightComponents(bool WarnUser);
        bool ShowComponent();
    }
}
