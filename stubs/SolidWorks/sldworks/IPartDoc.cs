// Stand-in for the SolidWorks API interface IPartDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPartDoc
    {
        object GetPartBox(bool NoUpdate);
    }
}
