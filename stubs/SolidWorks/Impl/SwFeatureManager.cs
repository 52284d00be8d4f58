// Stand-in for the SolidWorks FeatureManager of a document; nothing is called on it.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwFeatureManager : FeatureManager
    {
    }
}
