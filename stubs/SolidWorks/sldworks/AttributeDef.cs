// Stand-in for the SolidWorks API interface AttributeDef (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface AttributeDef : IAttributeDef
    {
    }
}
