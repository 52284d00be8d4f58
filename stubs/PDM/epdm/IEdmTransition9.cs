// Stand-in for EPDM.Interop.epdm.IEdmTransition9: a later version of IEdmTransition6 (no member
// of its own is called).
namespace EPDM.Interop.epdm
{
    public interface IEdmTransition9 : IEdmTransition6
    {
    }
}
