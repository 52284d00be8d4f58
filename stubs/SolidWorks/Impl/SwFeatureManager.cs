// Stand-in for the SolidWorks FeatureManager of a document: its features (the stand-in's feature
// tree holds the document's features, then its attributes).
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

        public int GetFeatureCount(bool TopLevelOnly) => document.Data.Features.Count + document.Data.Attributes.Count;
        public object GetFeatures(bool TopLevelOnly) => document.Features.Cast<object>().ToArray();
    }
}
