// Stand-in for the SolidWorks application under the versioned ProgId of the release it reports
// (RevisionNumber 31 = 2023, "SldWorks.Application.31"), which programs that start a chosen
// release ask for; it is the same application as SwApplication.
using System.Runtime.InteropServices;

namespace SolidWorks.Interop.Impl
{
    [ComVisible(true), ProgId("SldWorks.Application.31")]
    public class SwApplicationVersion : SwApplication
    {
    }
}
