/*
 * Declares a managed wrapper for a COM class, with no managed method bodies; the runtime forwards
 * each call, matched by its dispatch id, to the COM object, which also raises the
 * DFeatMgrViewEvents events.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace SldWorks {
    /// <summary>
    /// ComImport with this Guid means constructing the class creates the registered COM class with
    /// that id.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [global::System.Runtime.InteropServices.GuidAttribute("83A33D77-27C5-11CE-BFD4-00400513BB57")]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute(typeof(DFeatMgrViewEvents))]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    public class FeatMgrViewClass : IFeatMgrView, FeatMgrView, DFeatMgrViewEvents_Event {
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern int GetFeatMgrViewWnd();
        /// <summary>
        /// Marshaled as an IDispatch pointer, so the result supports late-bound calls.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern object GetControl();
        /// <summary>
        /// Marshaled as a plain IUnknown pointer instead.
        /// </summary>
        [return: MarshalAsAttribute(UnmanagedType.IUnknown)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern object IGetControl();
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern int ActivateView();
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool DeActivateView();
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern bool DeleteView();
        /// <summary>
        /// Returns a 64-bit long, so its result is not limited to the range of an int.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern long GetFeatMgrViewWndx64();
    }
}
