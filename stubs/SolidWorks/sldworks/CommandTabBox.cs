// Stand-in for the SolidWorks API interface CommandTabBox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CommandTabBox : ICommandTabBox
    {
    }
}
