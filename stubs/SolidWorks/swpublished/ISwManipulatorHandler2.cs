// Stand-in for the SolidWorks add-in interface ISwManipulatorHandler2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    /// <summary>
    /// Lacks the COM attributes of the interop interface; no code here invokes these callbacks.
    /// </summary>
    public interface ISwManipulatorHandler2
    {
        bool OnDelete(object pManipulator);
        void OnDirectionFlipped(object pManipulator);
        bool OnDoubleValueChanged(object pManipulator, int handleIndex, ref double Value);
        void OnEndDrag(object pManipulator, int handleIndex);
        void OnEndNoDrag(object pManipulator, int handleIndex);
        bool OnHandleLmbSelected(object pManipulator);
        void OnHandleRmbSelected(object pManipulator, int handleIndex);
        void OnHandleSelected(object pManipulator, int handleIndex);
        void OnItemSetFocus(object pManipulator, int handleIndex);
        bool OnStringValueChanged(object pManipulator, int handleIndex, ref string Value);
        void OnUpdateDrag(object pManipulator, int handleIndex, object newPosMathPt);
    }
}
