// Stand-in for EPDM.Interop.epdm.IEdmPos5: a position in a list of the vault.
namespace EPDM.Interop.epdm
{
    public interface IEdmPos5
    {
        bool IsNull { get; }
    }
}
