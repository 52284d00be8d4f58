// Stand-in for a SolidWorks Component2 of an assembly: the document it shows and its configuration.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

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

        public string ReferencedConfiguration
        {
            get => Data.Configuration;
            set => Data.Configuration = value;
        }

        /// <summary>The component's document when it is open, else null (not loaded).</summary>
        public object GetModelDoc() => assembly.Application.Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), Data.Path, StringComparison.OrdinalIgnoreCase));

        public string GetPathName() => Data.Path;

        public bool IsSuppressed() => Data.Suppressed;
    }
}
