// Stand-in for the SolidWorks add-in interface ISwAddin (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    public interface ISwAddin
    {
        bool ConnectToSW(object ThisSW, int Cookie);
        bool DisconnectFromSW();
    }
}
