// Stand-in for EPDM.Interop.epdm.EdmVault5, the vault object of the PDM client. The vaults of this
// machine, their workflows and transitions come from the description file that the environment
// variable EPDM_VAULTS names (format: Impl/Data/VaultDescription.cs); without it the client
// counts as not installed and creating the object fails as an unregistered COM class does.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using EPDM.Interop.epdm.Impl;
using EPDM.Interop.epdm.Impl.Data;

namespace EPDM.Interop.epdm
{
    public class EdmVault5 : IEdmVault11
    {
        private const int E_ACCESSDENIED = unchecked((int)0x80070005);
        private const int E_NOTLOGGEDIN = unchecked((int)0x80040200);
        private const int REGDB_E_CLASSNOTREG = unchecked((int)0x80040154);

        private readonly List<VaultDescription> vaults;
        private VaultDescription loggedIn;

        public EdmVault5()
        {
            string path = Environment.GetEnvironmentVariable("EPDM_VAULTS");
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                throw new COMException("Class not registered (no vault description file in EPDM_VAULTS)", REGDB_E_CLASSNOTREG);
            vaults = VaultDescription.Read(path);
        }

        public bool IsLoggedIn
        {
            get { return loggedIn != null; }
        }

        public object CreateUtility(EdmUtility eType)
        {
            if (loggedIn == null)
                throw new COMException("Not logged in to a vault", E_NOTLOGGEDIN);
            if (eType == EdmUtility.EdmUtil_WorkflowMgr)
                return new EdmWorkflowMgr(loggedIn.Workflows);
            throw new NotImplementedException(eType.ToString());
        }

        public void GetVaultViews(out EdmViewInfo[] ppoViews, bool bOnlyLoggedIn)
        {
            ppoViews = vaults.Where(v => !bOnlyLoggedIn || v == loggedIn)
                .Select(v => new EdmViewInfo { mbsVaultName = v.Name })
                .ToArray();
        }

        /// <summary>Logs in as the current user: the vault must be described and, where it names
        /// its users, name this one.</summary>
        public void LoginAuto(string bsVaultName, int lParentWnd)
        {
            VaultDescription vault = vaults.FirstOrDefault(v => v.Name == bsVaultName);
            if (vault == null || (vault.Users.Count > 0 && !vault.Users.Contains(Environment.UserName)))
                throw new COMException("Login failed: " + Environment.UserName + " in vault '" + bsVaultName + "'", E_ACCESSDENIED);
            loggedIn = vault;
        }
    }
}
