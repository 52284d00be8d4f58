// Stand-in for the SolidWorks API interface ICommandTabBox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICommandTabBox
    {
        bool AddCommands(object CommandIDs, object TextDisplayStyles);
    }
}
