// Stand-in for a SolidWorks Configuration of a document.
using System.IO;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwConfiguration : Configuration
    {
        private readonly SwDocument document;

        public SwConfiguration(SwDocument document, ConfigurationData data)
        {
            this.document = document;
            Data = data;
        }

        public CustomPropertyManager CustomPropertyManager => new SwCustomPropertyManager(document, Data.Properties);

        public ConfigurationData Data { get; }

        /// <summary>The assembly's root component (whose children are its components).</summary>
        public object GetRootComponent() => new SwComponent(document, null);

        /// <summary>The root component: the document itself, whose children are its components.</summary>
        public dynamic GetRootComponent3(bool Resolve) => new SwComponent(document, new ComponentData { Path = document.PathName, Name = Path.GetFileNameWithoutExtension(document.PathName), Configuration = Data.Name }, null);

        public string Name
        {
            get => Data.Name;
            set
            {
                if (document.Data.ActiveConfiguration == Data.Name)
                    document.Data.ActiveConfiguration = value;
                Data.Name = value;
                document.Dirty = true;
            }
        }
    }
}
