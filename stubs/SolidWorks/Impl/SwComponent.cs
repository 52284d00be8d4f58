// Stand-in for a SolidWorks Component2 of an assembly: the root component (no data, its children
// are the assembly's components) or one component with its visibility and suppression state.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwComponent : Component2
    {
        private readonly SwDocument document;

        public SwComponent(SwDocument document, ComponentData data)
        {
            this.document = document;
            Data = data;
        }

        /// <summary>The component's data; null for the root component.</summary>
        public ComponentData Data { get; }

        public string Name2
        {
            get => Data?.Name ?? "";
            set
            {
                if (Data == null)
                    return;
                Data.Name = value;
                document.Dirty = true;
            }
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
                document.Dirty = true;
            }
        }

        public object GetChildren()
        {
            List<ComponentData> children = Data == null ? document.Data.Components : Data.Components;
            return children.Select(c => (object)new SwComponent(document, c)).ToArray();
        }

        /// <summary>The open document the component shows, or null.</summary>
        public object GetModelDoc() => Data == null ? document : document.Application.Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), Data.Path, System.StringComparison.OrdinalIgnoreCase));

        public bool IsSuppressed() => Data != null && Data.Suppressed;

        public bool Select(bool Append)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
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
            document.Dirty = true;
            return 1;
        }
    }
}
