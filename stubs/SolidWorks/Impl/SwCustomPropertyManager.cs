// Stand-in for the SolidWorks CustomPropertyManager of a document or configuration.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCustomPropertyManager : CustomPropertyManager
    {
        private readonly SwDocument document;
        private readonly string configuration;

        public SwCustomPropertyManager(SwDocument document, string configuration)
        {
            this.document = document;
            this.configuration = configuration;
        }

        /// <summary>swCustomInfoGetResult_e: 0 not present, 2 resolved value.</summary>
        public int Get5(string FieldName, bool UseCached, out string ValOut, out string ResolvedValOut, out bool WasResolved)
        {
            ValOut = document.GetCustomInfoValue(configuration, FieldName);
            ResolvedValOut = ValOut;
            WasResolved = ValOut != "";
            return WasResolved ? 2 : 0;
        }
    }
}
