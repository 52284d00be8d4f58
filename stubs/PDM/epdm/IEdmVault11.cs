// Stand-in for EPDM.Interop.epdm.IEdmVault11: a connection to a vault (the members of its base
// versions that are called are declared here).
namespace EPDM.Interop.epdm
{
    public interface IEdmVault11
    {
        bool IsLoggedIn { get; }
        object CreateUtility(EdmUtility eType);
        void GetVaultViews(out EdmViewInfo[] ppoViews, bool bOnlyLoggedIn);
        void LoginAuto(string bsVaultName, int lParentWnd);
    }
}
