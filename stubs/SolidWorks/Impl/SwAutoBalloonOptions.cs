// Stand-in for the SolidWorks AutoBalloonOptions: how AutoBalloon5 numbers and lays out balloons.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwAutoBalloonOptions : AutoBalloonOptions
    {
        /// <summary>swBalloonItemNumbersOrder_e: 1 follows the assembly order.</summary>
        public int ItemOrder { get; set; }

        /// <summary>swBalloonLayoutType_e.</summary>
        public int Layout { get; set; }
    }
}
