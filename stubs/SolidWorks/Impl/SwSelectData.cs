// Stand-in for a SolidWorks SelectData: the drawing view a selection is made in.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSelectData : SelectData
    {
        public object View { get; set; }
    }
}
