using System;
using SolidWorks.Interop.swdocumentmgr;

namespace QuaneNo
{
    /// <summary>
    /// Gets the SolidWorks Document Manager application, through which the program reads and
    /// writes the files' properties without SolidWorks.
    /// </summary>
    internal static class SwDocumentMgr
    {
        /// <summary>
        /// Asks the class factory for the Document Manager application. The Document Manager's
        /// licence key belongs to the installation and is not in the repository, so none is
        /// passed. On failure application stays null and info tells why (with the exception's
        /// text when reportErrors is set); the caller decides what a null application means.
        /// </summary>
        internal static bool GetSWDocMgr(bool reportErrors, SwDMClassFactory factory, ref ISwDMApplication application, ref string info)
        {
            application = null;
            if (factory == null)
            {
                info = "The SolidWorks Document Manager is not installed.";
                return false;
            }
            try
            {
                application = factory.GetApplication("");
            }
            catch (Exception ex)
            {
                info = "The SolidWorks Document Manager did not start." + (reportErrors ? " " + ex.Message : "");
                return false;
            }
            if (application == null)
            {
                info = "The SolidWorks Document Manager refused the licence key.";
                return false;
            }
            info = "Document Manager version " + application.GetLatestSupportedFileVersion();
            return true;
        }
    }
}
