// Stand-in for a SolidWorks Component2 of an assembly: the root component (no data, its children
// are the assembly's components) or one component: the document it places and its configuration
// (loaded, not activated, when asked for), its visibility and suppression state, and its
// transform.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwComponent : Component2, Component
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

        /// <summary>The component's data; null for the root component.</summary>
        public ComponentData Data { get; }

        public override bool Equals(object obj) => obj is SwComponent other && other.Data == Data;

        private string FullPath => Data?.Path == null ? null : Path.GetFullPath(Path.Combine(Path.GetDirectoryName(assembly.PathName), Data.Path));

        /// <summary>The stand-in keeps no bodies.</summary>
        public dynamic GetBodies2(int BodyType) => null;

        /// <summary>The components under this one: the assembly's for the root component, the
        /// ones kept with the component, else those of the assembly document it places (none for
        /// a part), which go by their parent's name.</summary>
        public dynamic GetChildren()
        {
            if (Data == null)
                return assembly.Data.Components.Select(c => (object)new SwComponent(assembly, c)).ToArray();
            if (Data.Components.Count > 0)
                return Data.Components.Select(c => (object)new SwComponent(assembly, c)).ToArray();
            var model = GetModelDoc2() as SwDocument;
            return model == null ? new object[0] : model.Data.Components.Select(c => (object)new SwComponent(model, c, parentName == null ? "" : Name2 + "/")).ToArray();
        }

        public override int GetHashCode() => Data?.GetHashCode() ?? assembly.GetHashCode();

        /// <summary>The component's document when it is open, else null (not loaded); the
        /// assembly for the root component.</summary>
        public dynamic GetModelDoc() => Data == null ? assembly : assembly.Application.Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), FullPath, System.StringComparison.OrdinalIgnoreCase));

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

        public string GetPathName() => Data.Path;

        /// <summary>The component's name in the tree: its own, else the file name with "-1", led by
        /// the names of the sub-assemblies above it ("Sub-1/Bolt-1").</summary>
        public int GetSuppression() => (int)(Data.Suppressed ? swComponentSuppressionState_e.swComponentSuppressed : swComponentSuppressionState_e.swComponentFullyResolved);

        public bool IsSuppressed() => Data != null && Data.Suppressed;

        /// <summary>The component's name in the tree: its own, else the file name with "-1", led by
        /// the names of the sub-assemblies above it ("Sub-1/Bolt-1"); "" for the root component.</summary>
        public string Name2
        {
            get => Data == null ? "" : (parentName ?? "") + (string.IsNullOrEmpty(Data.Name) ? Path.GetFileNameWithoutExtension(Data.Path) + "-1" : Data.Name);
            set
            {
                if (Data == null)
                    return;
                Data.Name = value;
                assembly.Dirty = true;
            }
        }

        public string ReferencedConfiguration
        {
            get => Data.Configuration;
            set => Data.Configuration = value;
        }

        public bool Select(bool Append)
        {
            var selection = (SwSelectionMgr)assembly.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, 20);
            return true;
        }

        /// <summary>swComponentSuppressionState_e: 0 suppressed, any other state resolves it.</summary>
        public int SetSuppression(int State)
        {
            if (Data == null)
                return 0;
            Data.Suppressed = State == 0;
            assembly.Dirty = true;
            return 1;
        }

        public MathTransform Transform2
        {
            get { return new SwMathTransform(Data.Transform); }
            set { Data.Transform = (double[])value.ArrayData; assembly.Dirty = true; }
        }

        /// <summary>swComponentVisibilityState_e: 0 hidden, 1 visible.</summary>
        public int Visible
        {
            get => Data != null && Data.Hidden ? 0 : 1;
            set
            {
                if (Data == null)
                    return;
                Data.Hidden = value == 0;
                assembly.Dirty = true;
            }
        }
    }
}
