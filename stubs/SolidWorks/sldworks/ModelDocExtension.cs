// Stand-in for the SolidWorks API interface ModelDocExtension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ModelDocExtension : IModelDocExtension
    {
    }
}
