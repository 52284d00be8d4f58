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
        private readonly string parentName = "";

        public SwComponent(SwDocument assembly, ComponentData data)
        {
            this.assembly = assembly;
            Data = data;
        }

        public SwComponent(SwDocument assembly, ComponentData data, string parentName) : this(assembly, data)
        {
            this.parentName = parentName;
        }

        public ComponentData Data { get; }

        /// <summary>The stand-in keeps no bodies.</summary>
        public dynamic GetBodies2(int BodyType) => null;

        /// <summary>The components of the assembly this component places (none for a part); those
        /// of the root component go by their own names.</summary>
        public dynamic GetChildren()
        {
            var model = GetModelDoc2() as SwDocument;
            return model == null ? new object[0] : model.Data.Components.Select(c => (object)new SwComponent(model, c, parentName == null ? "" : Name2 + "/")).ToArray();
        }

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

        /// <summary>The component's name in the tree: its own, else the file name with "-1", led by
        /// the names of the sub-assemblies above it ("Sub-1/Bolt-1").</summary>
        public string Name2
        {
            get => (parentName ?? "") + (string.IsNullOrEmpty(Data.Name) ? Path.GetFileNameWithoutExtension(Data.Path) + "-1" : Data.Name);
            set => Data.Name = value;
        }

        public int GetSuppression() => (int)(Data.Suppressed ? swComponentSuppressionState_e.swComponentSuppressed : swComponentSuppressionState_e.swComponentFullyResolved);

        public bool IsSuppressed() => Data.Suppressed;

        public bool Select(bool AppendFlag) => true;

        public string ReferencedConfiguration
        {
            get => Data.Configuration;
            set => Data.Configuration = value;
        }
    }
}
