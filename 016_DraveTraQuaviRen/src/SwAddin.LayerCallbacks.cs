/*
 * Gives the language layer flyout nine fixed entry points. Each show callback and each enable
 * callback does nothing but pass its own layer number, from 1 to 9, to the shared method.
 */
namespace DraveTra.QuaviRen
{
    public partial class SwAddin
    {
        // The language layer flyout names one callback and one enable method per layer
        // ("ShowLayerCB_{n}_CallBack", "Enable_ShowLayerCB_{n}", n from 1); each hands its number
        // to ShowSprachlayer / EnableSprachlayer.
        public void ShowLayerCB_1_CallBack() { ShowSprachlayer(1); }
        public void ShowLayerCB_2_CallBack() { ShowSprachlayer(2); }
        public void ShowLayerCB_3_CallBack() { ShowSprachlayer(3); }
        public void ShowLayerCB_4_CallBack() { ShowSprachlayer(4); }
        public void ShowLayerCB_5_CallBack() { ShowSprachlayer(5); }
        public void ShowLayerCB_6_CallBack() { ShowSprachlayer(6); }
        public void ShowLayerCB_7_CallBack() { ShowSprachlayer(7); }
        public void ShowLayerCB_8_CallBack() { ShowSprachlayer(8); }
        /// <summary>
        /// Methods exist only for numbers 1 to 9, so a layer beyond 9 needs a new pair of methods
        /// named the same way.
        /// </summary>
        public void ShowLayerCB_9_CallBack() { ShowSprachlayer(9); }

        /// <summary>
        /// Each enable method returns EnableSprachlayer's int unchanged as the enable state of its
        /// flyout entry.
        /// </summary>
        public int Enable_ShowLayerCB_1() { return EnableSprachlayer(1); }
        public int Enable_ShowLayerCB_2() { return EnableSprachlayer(2); }
        public int Enable_ShowLayerCB_3() { return EnableSprachlayer(3); }
        public int Enable_ShowLayerCB_4() { return EnableSprachlayer(4); }
        public int Enable_ShowLayerCB_5() { return EnableSprachlayer(5); }
        public int Enable_ShowLayerCB_6() { return EnableSprachlayer(6); }
        public int Enable_ShowLayerCB_7() { return EnableSprachlayer(7); }
        public int Enable_ShowLayerCB_8() { return EnableSprachlayer(8); }
        public int Enable_ShowLayerCB_9() { return EnableSprachlayer(9); }
    }
}
