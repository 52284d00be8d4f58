// Stand-in for the SolidWorks Document Manager's class factory (ProgId
// "SwDocumentMgr.SwDMClassFactory"): hands out the Document Manager application.
using System.Runtime.InteropServices;
using SolidWorks.Interop.swdocumentmgr;

namespace SolidWorks.Interop.Impl
{
    [ComVisible(true), ProgId("SwDocumentMgr.SwDMClassFactory")]
    public class DmClassFactory : SwDMClassFactory
    {
        /// <summary>The stand-in checks no Document Manager licence key.</summary>
        public SwDMApplication GetApplication(string LicenseKey) => new DmApplication();
    }
}
