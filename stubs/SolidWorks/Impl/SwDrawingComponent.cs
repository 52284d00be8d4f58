// Stand-in for a SolidWorks DrawingComponent: the component a drawing view shows; a view of a
// part or a whole assembly has no component (Component is null).
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwDrawingComponent : DrawingComponent
    {
        public SwDrawingComponent(Component2 component)
        {
            Component = component;
        }

        public Component2 Component { get; }
    }
}
