// Stand-in for the SolidWorks API interface IAssemblyDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAssemblyDoc
    {
        bool EditAssembly();
        dynamic FeatureByName(string Name);
        object GetBox(int Options);
        int GetComponentCount(bool TopLevelOnly);
        object GetComponents(bool TopLevelOnly);
        bool HideComponent();
        int ResolveAllLightWeightComponents(bool WarnUser);
        bool ShowComponent();
    }
}
