// Stand-in for the SolidWorks API interface IModelView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelView
    {
        bool EnableGraphicsUpdate { get; set; }
        object GetNext();
        double Scale2 { get; set; }
    }
}
