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

        /// <summary>Removes it with its dimension values; the active configuration stays.</summary>
        internal bool Delete()
        {
            if (document.Data.ActiveConfiguration == Data.Name || !document.Data.Configurations.Remove(Data))
                return false;
            foreach (DimensionData dimension in SwDocument.DimensionsOf(document.Data.Features))
                dimension.ConfigurationValues.RemoveAll(v => v.Name == Data.Name);
            document.Dirty = true;
            return true;
        }

        /// <summary>The stand-in's configurations are plain ones (0).</summary>
        public int Get3DExperienceType() => 0;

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

        public bool Select2(bool Append, object Data)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(this, 0);
            return true;
        }
    }
}
