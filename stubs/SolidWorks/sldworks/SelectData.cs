// Stand-in for the SolidWorks API interface SelectData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SelectData : ISelectData
    {
    }
}
