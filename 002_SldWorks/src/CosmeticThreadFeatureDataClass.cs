/*
 * Wraps a COM class whose extern InternalCall members the runtime forwards to the native object,
 * keeping no managed state. Selection access comes in two forms taking the same two arguments: one
 * marshalled as IDispatch, one as typed ModelDoc2 and Component2 interfaces. Two further members
 * report an int count and return one MathTransform interface for an int argument.
 */
namespace SldWorks
{
#pragma warning disable 1591

    /// <summary>
    /// The Guid is the class identity the runtime uses when code creates this type with new, so
    /// editing it breaks creation. ClassInterfaceType.None means callers reach the members only
    /// through the two implemented interfaces.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("154778CB-11FC-40CC-94BE-B857632C499E")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class CosmeticThreadFeatureDataClass : ICosmeticThreadFeatureData, CosmeticThreadFeatureData
    {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public extern virtual bool AccessSelections([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object TopDoc, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Component);

        /// <summary>
        /// Same inputs as AccessSelections, but passed as typed interface pointers, so argument
        /// types are checked at compile time while the IDispatch form accepts any object that can
        /// be marshalled as IDispatch.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public extern virtual bool IAccessSelections([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ModelDoc2 TopDoc, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] Component2 Component);

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public extern virtual void ReleaseSelectionAccess();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        public extern virtual int GetPatternedTransformsCount();

        /// <summary>
        /// Count goes in by value, and the result comes back as one MathTransform interface pointer
        /// rather than a VARIANT array.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public extern virtual MathTransform IGetPatternedTransforms([System.Runtime.InteropServices.In] int Count);
    }

#pragma warning restore 1591
}
