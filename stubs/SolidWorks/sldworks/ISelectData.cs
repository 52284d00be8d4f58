// Stand-in for the SolidWorks API interface ISelectData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISelectData
    {
        object View { get; set; }
    }
}
