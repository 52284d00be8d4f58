/*
 * Exposes a COM class to managed code through extern members whose calls the runtime forwards to
 * the native object, so no managed state is kept between calls. The three members return a Feature
 * interface, an int count and a VARIANT-marshalled object.
 */
namespace SldWorks
{
#pragma warning disable 1591

    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("1E28978D-A1F9-4FD4-8BD0-7FFCA1D37168")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class CornerTreatmentGroupFolderClass : ICornerTreatmentGroupFolder, CornerTreatmentGroupFolder
    {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public extern virtual Feature GetFeature();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public extern virtual int GetCornerTreatmentCount();

        /// <summary>
        /// MarshalAs Struct means the result arrives as a VARIANT, so callers receive a plain
        /// object and must cast it to whatever the native side put inside.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public extern virtual object GetCornerTreatments();
    }

#pragma warning restore 1591
}
