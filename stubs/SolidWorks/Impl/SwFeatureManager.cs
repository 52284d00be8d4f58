// Stand-in for the SolidWorks FeatureManager of a document: its features.
using System.Linq;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwFeatureManager : FeatureManager
    {
        private readonly SwDocument document;

        public SwFeatureManager(SwDocument document)
        {
            this.document = document;
        }

        public object GetFeatures(bool TopLevelOnly) => document.Features.Cast<object>().ToArray();
    }
}
