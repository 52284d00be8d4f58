// Stand-in for the SolidWorks ConfigurationManager of a document.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwConfigurationManager : ConfigurationManager
    {
        private readonly SwDocument document;

        public SwConfigurationManager(SwDocument document)
        {
            this.document = document;
        }

        public Configuration ActiveConfiguration => (Configuration)document.GetActiveConfiguration();
    }
}
