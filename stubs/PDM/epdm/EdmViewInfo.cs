// Stand-in for EPDM.Interop.epdm.EdmViewInfo: one vault view of this machine.
namespace EPDM.Interop.epdm
{
    public struct EdmViewInfo
    {
        public string mbsVaultName;
    }
}
