// Stand-in for a SolidWorks Component2 of an assembly: the document it places and its
// configuration, loaded (not activated) when asked for.
using System.IO;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwComponent : Component2
    {
        private readonly SwDocument assembly;

        public SwComponent(SwDocument assembly, ComponentData data)
        {
            this.assembly = assembly;
            Data = data;
        }

        public ComponentData Data { get; }

        /// <summary>The component's document when it is open, else null (not loaded).</summary>
        public dynamic GetModelDoc() => assembly.Application.Documents.FirstOrDefault(d => d.GetPathName() == FullPath);

        /// <summary>The placed document, null for a suppressed component or a missing file.</summary>
        public dynamic GetModelDoc2()
        {
            if (Data.Suppressed)
                return null;
            string path = FullPath;
            SwDocument document = assembly.Application.Documents.FirstOrDefault(d => d.GetPathName() == path);
            if (document == null && File.Exists(path))
            {
                document = SwDocument.Load(assembly.Application, path);
                assembly.Application.Documents.Add(document);
            }
            return document;
        }

        private string FullPath => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(assembly.PathName), Data.Path));

        public string GetPathName() => Data.Path;

        public int GetSuppression() => (int)(Data.Suppressed ? swComponentSuppressionState_e.swComponentSuppressed : swComponentSuppressionState_e.swComponentFullyResolved);

        public bool IsSuppressed() => Data.Suppressed;

        public string ReferencedConfiguration
        {
            get => Data.Configuration;
            set => Data.Configuration = value;
        }
    }
}
