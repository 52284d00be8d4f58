// Stand-in for the SolidWorks API interface IComponent2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only a few of the many IComponent2 members in SolidWorks.
    /// </summary>
    public interface IComponent2
    {
        dynamic GetBodies2(int BodyType);
        object GetChildren();
        dynamic GetModelDoc();
        dynamic GetModelDoc2();
        string GetPathName();
        int GetSuppression();
        bool IsSuppressed();
        string Name2 { get; set; }
        string ReferencedConfiguration { get; set; }
        MathTransform Transform2 { get; set; }
        bool Select(bool Append);
        int SetSuppression(int State);
        int Visible { get; set; }
    }
}
