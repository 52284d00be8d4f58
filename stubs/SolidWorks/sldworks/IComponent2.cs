// Stand-in for the SolidWorks API interface IComponent2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IComponent2
    {
        object GetChildren();
        object GetModelDoc();
        bool IsSuppressed();
        string Name2 { get; set; }
        bool Select(bool Append);
        int SetSuppression(int State);
        int Visible { get; set; }
    }
}
