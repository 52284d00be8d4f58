// Stand-in for the SolidWorks ModelDocExtension of a document.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);
    }
}
