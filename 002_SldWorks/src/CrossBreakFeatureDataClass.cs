/*
 * Wraps a COM class with just two runtime-forwarded extern members for selection access, keeping
 * no managed state. The arguments are marshalled as IDispatch, so any object that supports
 * IDispatch can be passed.
 */
namespace SldWorks
{
#pragma warning disable 1591

    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("5A169805-43AC-434D-B371-4B62C62D6F45")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class CrossBreakFeatureDataClass : ICrossBreakFeatureData, CrossBreakFeatureData
    {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public extern virtual bool AccessSelections([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object TopDoc, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Component);

        /// <summary>
        /// Takes no arguments and returns nothing, so a failing HRESULT from the native side can
        /// only surface as an exception raised by the interop layer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public extern virtual void ReleaseSelectionAccess();
    }

#pragma warning restore 1591
}
