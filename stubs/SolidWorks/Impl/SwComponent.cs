// Stand-in for a SolidWorks component of an assembly: its model and its transform.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwComponent : Component2, Component
    {
        private readonly SwDocument assembly;

        public SwComponent(SwDocument assembly, ComponentData data)
        {
            this.assembly = assembly;
            Data = data;
        }

        public ComponentData Data { get; }

        public MathTransform Transform2
        {
            get { return new SwMathTransform(Data.Transform); }
            set { Data.Transform = (double[])value.ArrayData; assembly.Dirty = true; }
        }

        public override bool Equals(object obj) => obj is SwComponent other && other.Data == Data;

        public override int GetHashCode() => Data.GetHashCode();

        /// <summary>The component's model: the open document of its file, else opened from it.</summary>
        public object GetModelDoc()
        {
            SwDocument model = assembly.Application.Documents.FirstOrDefault(d => d.GetPathName() == Data.Path);
            if (model == null && System.IO.File.Exists(Data.Path))
                model = SwDocument.Load(assembly.Application, Data.Path);
            return model;
        }
    }
}
