// Stand-in for a SolidWorks Annotation: its position.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAnnotation : Annotation
    {
        private readonly double[] position;

        public SwAnnotation(double[] position)
        {
            this.position = position;
        }

        public object GetPosition() => position;
    }
}
