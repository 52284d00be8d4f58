// Stand-in for the SolidWorks API interface IComponent2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IComponent2
    {
        dynamic GetModelDoc();
        dynamic GetModelDoc2();
        string GetPathName();
        int GetSuppression();
        bool IsSuppressed();
        string ReferencedConfiguration { get; set; }
    }
}
