/*
 * Names the four property groups a PropertyControl works on: custom, all configurations, a
 * configuration, and cut list.
 */
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {

        public enum PropertyType_e
        {
            Custom,
            AllConfigs,
            Config,
            CutList
        }
    }
}
