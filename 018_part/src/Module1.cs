/*
 * Forwards calls from native callers to a set of managed tool components. Each component lives
 * behind an 8-byte slot that holds a GCHandle value. A wrapper checks that its slot field is set,
 * gets the interface from the handle's Target, turns char* arguments into strings, and hands
 * strings back as caller-owned COM task-memory buffers. The Alloc*Handle helpers fill a slot, the
 * Get* helpers read it, and Cleanup frees each tool handle that is set, deletes its slot and nulls
 * the field. The rest supports module lifetime: a reference-counted lock object, setup of the exit
 * lists, a GCHandle that holds the current load-failure message, and unload handling that runs
 * once.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;
using DraveTra.PWBom.Interface;
using DraveTra.QuaneRa.Interface;
using DraveTra.QuaviRen.Interface;
using DraveTraLibrary.Interface;
using FenriTix.DraveTra.FenriTix.Interface;
using PWAutoExport.DraveTra.PWAutoExport.Interface;
using PWInspect.DraveTra.PWInspect.Interface;
using PWToleranceAssistant.DraveTra.PWToleranceAssistant.Interface;
using PWToleranceTable.DraveTra.PWToleranceTable.Interface;
using SolidWorks.Interop.sldworks;

internal partial class Module1
{
    /// <summary>
    /// DecodePointer reverses EncodePointer within the same process. The buffer addresses that
    /// _initatexit_m and _initatexit_app_domain store are encoded, so they must pass through this
    /// call before they are dereferenced or released.
    /// </summary>
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.Winapi)]
    [SuppressUnmanagedCodeSecurity]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    public static extern unsafe void* DecodePointer(void* _Ptr);

    /// <summary>
    /// Returns an encoded form of the pointer that is only usable after DecodePointer. The
    /// exit-list initializers store their freshly allocated buffer this way.
    /// </summary>
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.Winapi)]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SuppressUnmanagedCodeSecurity]
    [SecurityCritical]
    public static extern unsafe void* EncodePointer(void* _Ptr);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void _CxxThrowException(void* p0, _s__ThrowInfo* p1);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int ji(CWinApp* p0);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe void jj(void* p0, ulong p1);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe void delete(void* p0);

    /// <summary>
    /// Cleanup calls this overload with each tool slot and a size of 8, the width of the handle
    /// value that the Alloc*Handle helpers write into a slot.
    /// </summary>
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe void delete(void* p0, ulong p1);

    /// <summary>
    /// The @ prefix is needed because new is a C# keyword. The single argument is a byte count.
    /// </summary>
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe void* @new(ulong p0);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void jk(CWinApp* p0);

    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    internal static extern unsafe CWinApp* jl(CWinApp* p0, char* p1);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern unsafe uint GetTempPathW(uint p0, char* p1);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern unsafe void __CxxUnregisterExceptionObject(void* p0, int p1);

    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    internal static extern int __CxxQueryExceptionSize();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern unsafe int __CxxDetectRethrow(void* p0);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxRegisterExceptionObject(void* p0, void* p1);

    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    internal static extern unsafe int __CxxExceptionFilter(void* p0, void* p1, int p2, void* p3);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int jm(_RTL_CRITICAL_SECTION* p0, uint p1, uint p2);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe ATL.CAtlComModule* jn(ATL.CAtlComModule* p0);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void jo(ATL.CAtlComModule* p0);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe void jp(ATL.CAtlComModule* p0);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern unsafe void free(void* p0);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern int AfxIsModuleDll();

    /// <summary>
    /// AttachPostRawDllMain and DetachPostRawDllMain both call RawDllMain with a null module handle
    /// and a null reserved pointer, and pass only a different reason code.
    /// </summary>
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe int InternalDllMain(HINSTANCE__* p0, uint p1, void* p2);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern unsafe HINSTANCE__* AfxGetInstanceHandleHelper();

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int RawDllMain(HINSTANCE__* p0, uint p1, void* p2);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern void _Init_thread_wait_v2();

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern void _Init_thread_notify();

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void _Init_thread_unlock();

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void _Init_thread_lock();

    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    internal static extern unsafe int __FrameUnwindFilter(_EXCEPTION_POINTERS* p0);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    internal static extern unsafe void** __current_exception_context();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern void terminate();

    [SuppressUnmanagedCodeSecurity]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern unsafe void** __current_exception();

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern unsafe void* _getFiberPtrId();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern void _cexit();

    [MethodImpl(MethodImplOptions.Unmanaged)]
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void Sleep(uint p0);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal static extern void abort();

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    internal static extern void __security_init_cookie();

    /// <summary>
    /// FixedAddressValueType keeps each of these statics at one address for its whole lifetime, so
    /// native pointers to them stay valid. _initatexit_app_domain sets this end pointer and
    /// __onexitbegin_app_domain to the same encoded buffer address, so a list with begin equal to
    /// end is empty.
    /// </summary>
    [FixedAddressValueType] internal static unsafe delegate*<void>* __onexitend_app_domain;
    /// <summary>
    /// Raw GCHandle value read by GetLockHandle, where null means no handle. SetLockObject clears
    /// it before passing the new object to hf.
    /// </summary>
    [FixedAddressValueType] internal static unsafe void* lockHandlePtr;
    /// <summary>
    /// Count of outstanding InitializeLock calls. AddLockReference resets it to 0 when it creates a
    /// new lock object and then increments it. ReleaseLockReference calls hh when the count returns
    /// to 0.
    /// </summary>
    [FixedAddressValueType] internal static int lockRefCount;
    /// <summary>
    /// Capacity of the app-domain exit list in entries. It is set to 32 for a 256-byte buffer,
    /// which gives 8 bytes per entry.
    /// </summary>
    [FixedAddressValueType] internal static ulong __exit_list_size_app_domain;
    [FixedAddressValueType] internal static unsafe delegate*<void>* __onexitbegin_app_domain;
    /// <summary>
    /// Run-once latch for OnModuleUnload. The first Interlocked.Exchange from 0 to 1 wins, and
    /// later unload events see 1 and do nothing until ResetExitCallbackStarted sets it back to 0.
    /// </summary>
    [FixedAddressValueType] internal static int exitCallbackStarted;
    /// <summary>
    /// The four progress markers are only reset here, each to b.Progress.NotStarted by its own
    /// Reset method.
    /// </summary>
    [FixedAddressValueType] internal static b.Progress initProgressA;
    [FixedAddressValueType] internal static b.Progress initProgressB;
    /// <summary>
    /// OnModuleUnload does its work only while this is nonzero. ResetUninitializerRegistered sets
    /// it to 0.
    /// </summary>
    [FixedAddressValueType] internal static int uninitializerRegistered;
    [FixedAddressValueType] internal static bool startupFlag;
    [FixedAddressValueType] internal static b.Progress initProgressC;
    [FixedAddressValueType] internal static b.Progress initProgressD;

    /// <summary>
    /// Writes an entry log line, passes the app object to ji as a CWinApp*, writes an exit log line
    /// and returns 1. ji's int result is discarded, so this method never reports failure.
    /// </summary>
    internal static unsafe int InitInstance(CPWToolsCPPWrapperApp* t)
    {
        // Each log message in this class is assembled from literals. The number after "Line" is a
        // constant in the code and is not computed at run time.
        write_text_to_log_file("Line " + 302.ToString() + ": CPWToolsCPPWrapperApp::InitInstance" + " entry");
        ji((CWinApp*)t);
        write_text_to_log_file("Line " + 306.ToString() + ": CPWToolsCPPWrapperApp::InitInstance" + " out");
        return 1;
    }

    /// <summary>
    /// Every block below has the same form for one tool field. If the field is set, the block logs
    /// it, frees the GCHandle stored in the slot, deletes the slot with size 8 and nulls the field.
    /// Nulling the field is what makes the wrappers return false or null afterwards instead of
    /// reading a released slot. Fields that are already null are skipped, so calling Cleanup a
    /// second time only writes the entry and exit logs and runs the collection.
    /// </summary>
    internal static unsafe void Cleanup()
    {
        write_text_to_log_file("Line " + 348.ToString() + ": Cleanup" + " entry");
        if (m_pPWLib != null)
        {
            write_text_to_log_file("Line " + 352.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pPWLib");
            // delete receives the same slot address whose contents FreeLibraryHandle has just
            // zeroed.
            d* pwLib = (d*)m_pPWLib;
            if (m_pPWLib != null)
            {
                FreeLibraryHandle((d*)m_pPWLib);
                delete(pwLib, 8uL);
            }
            m_pPWLib = null;
        }

        if (m_pTolTab != null)
        {
            write_text_to_log_file("Line " + 361.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pTolTab");
            e* tolTab = (e*)m_pTolTab;
            if (m_pTolTab != null)
            {
                FreeToleranceTableHandle((e*)m_pTolTab);
                delete(tolTab, 8uL);
            }
            m_pTolTab = null;
        }

        if (m_pTolAssistant != null)
        {
            write_text_to_log_file("Line " + 370.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pTolAssistant");
            f* tolAssistant = (f*)m_pTolAssistant;
            if (m_pTolAssistant != null)
            {
                FreeToleranceAssistantHandle((f*)m_pTolAssistant);
                delete(tolAssistant, 8uL);
            }
            m_pTolAssistant = null;
        }

        if (m_pInspect != null)
        {
            write_text_to_log_file("Line " + 379.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pInspect");
            g* inspect = (g*)m_pInspect;
            if (m_pInspect != null)
            {
                FreeInspectHandle((g*)m_pInspect);
                delete(inspect, 8uL);
            }
            m_pInspect = null;
        }

        if (m_pTranslate != null)
        {
            write_text_to_log_file("Line " + 388.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pTranslate");
            h* translate = (h*)m_pTranslate;
            if (m_pTranslate != null)
            {
                FreeTranslateHandle((h*)m_pTranslate);
                delete(translate, 8uL);
            }
            m_pTranslate = null;
        }

        if (m_pSurfaceFinish != null)
        {
            write_text_to_log_file("Line " + 397.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pSurfaceFinish");
            i* surfaceFinish = (i*)m_pSurfaceFinish;
            if (m_pSurfaceFinish != null)
            {
                FreeSurfaceFinishHandle((i*)m_pSurfaceFinish);
                delete(surfaceFinish, 8uL);
            }
            m_pSurfaceFinish = null;
        }

        if (m_pBom != null)
        {
            write_text_to_log_file("Line " + 406.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pBom");
            j* bom = (j*)m_pBom;
            if (m_pBom != null)
            {
                FreeBomHandle((j*)m_pBom);
                delete(bom, 8uL);
            }
            m_pBom = null;
        }

        if (m_pAutoExport != null)
        {
            write_text_to_log_file("Line " + 414.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pAutoExport");
            k* autoExport = (k*)m_pAutoExport;
            if (m_pAutoExport != null)
            {
                FreeAutoExportHandle((k*)m_pAutoExport);
                delete(autoExport, 8uL);
            }
            m_pAutoExport = null;
        }

        if (m_pAutoDraw != null)
        {
            write_text_to_log_file("Line " + 422.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pAutoDraw");
            l* autoDraw = (l*)m_pAutoDraw;
            if (m_pAutoDraw != null)
            {
                FreeAutoDrawHandle((l*)m_pAutoDraw);
                delete(autoDraw, 8uL);
            }
            m_pAutoDraw = null;
        }

        // The application handle is released last, after every tool handle.
        if (m_pSwApp != null)
        {
            write_text_to_log_file("Line " + 430.ToString() + ": " + " PWToolsCPPWrapper::Cleanup" + " m_pSwApp");
            m* swApp = (m*)m_pSwApp;
            if (m_pSwApp != null)
            {
                FreeSwAppHandle((m*)m_pSwApp);
                delete(swApp, 8uL);
            }
            m_pSwApp = null;
        }

        write_text_to_log_file("Line " + 437.ToString() + ": Cleanup" + " out");
        // Forces a collection once all handles are freed, so objects kept alive only by those
        // handles become eligible. It then blocks until the queued finalizers have run, so Cleanup
        // does not return before that.
        global::System.GC.Collect();
        global::System.GC.WaitForPendingFinalizers();
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWLibraryShowLicenseForm(char** err_msg)
    {
        write_text_to_log_file("Line " + 609.ToString() + ": " + "PWLibraryShowLicenseForm" + " entry");
        if (m_pPWLib == null)
            return false;
        string message = "";
        // message starts empty. If ShowLicenseForm leaves it that way, the caller still receives a
        // valid buffer holding an empty string rather than a null pointer.
        bool result1 = GetLibrary((d*)m_pPWLib).ShowLicenseForm(ref message);
        *(long*)err_msg = Marshal.StringToCoTaskMemUni(message).ToInt64();
        write_text_to_log_file("Line " + 622.ToString() + ": " + "PWLibraryShowLicenseForm" + " out");
        return result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWLibraryCheckForLicense(char** err_msg)
    {
        write_text_to_log_file("Line " + 629.ToString() + ": " + "PWLibraryCheckForLicense" + " entry");
        if (m_pPWLib == null)
            return false;
        string message = "";
        bool result1 = GetLibrary((d*)m_pPWLib).CheckForLicense(ref message);
        *(long*)err_msg = Marshal.StringToCoTaskMemUni(message).ToInt64();
        write_text_to_log_file("Line " + 642.ToString() + ": " + "PWLibraryCheckForLicense" + " out");
        return result1;
    }

    /// <summary>
    /// Reports nothing to the caller. When no library is set it returns before the exit log, so
    /// only the entry log line appears.
    /// </summary>
    internal static unsafe void PWLibraryReturnFloatingLicense()
    {
        write_text_to_log_file("Line " + 649.ToString() + ": " + "PWLibraryReturnFloatingLicense" + " entry");
        if (m_pPWLib == null)
            return;
        GetLibrary((d*)m_pPWLib).ReturnFloatingLicense();
        write_text_to_log_file("Line " + 657.ToString() + ": " + "PWLibraryReturnFloatingLicense" + " out");
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWLibraryCreateINIFileFromRegistryPath(char* sRegistryPath, char* sINIFilename)
    {
        write_text_to_log_file("Line " + 664.ToString() + ": " + "PWLibraryCreateINIFileFromRegistryPath" + " entry");
        if (m_pPWLib == null)
            return false;
        if (sRegistryPath == null || sINIFilename == null)
            return false;
        bool result1 = GetLibrary((d*)m_pPWLib).CreateINIFileFromRegistryPath(new string(sRegistryPath), new string(sINIFilename));
        write_text_to_log_file("Line " + 673.ToString() + ": " + "PWLibraryCreateINIFileFromRegistryPath" + " out");
        return result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWLibraryLoadINIFile(char* sINIFilename)
    {
        write_text_to_log_file("Line " + 680.ToString() + ": " + "PWLibraryLoadINIFile" + " entry");
        if (m_pPWLib == null)
            return false;
        if (sINIFilename == null)
            return false;
        bool result1 = GetLibrary((d*)m_pPWLib).LoadINIFile(new string(sINIFilename));
        write_text_to_log_file("Line " + 689.ToString() + ": " + "PWLibraryLoadINIFile" + " out");
        return result1;
    }

    /// <summary>
    /// Returns null when no library is set or when either argument is null. Otherwise the value
    /// found is copied into a new CoTaskMem Unicode buffer that the caller must free with
    /// CoTaskMemFree. A null value from the library comes back as a null pointer, because
    /// StringToCoTaskMemUni maps null to zero.
    /// </summary>
    internal static unsafe void* PWLibraryGetINIFileEntryValue(char* sSection, char* sKey)
    {
        write_text_to_log_file("Line " + 696.ToString() + ": " + "PWLibraryGetINIFileEntryValue" + " entry");
        if (m_pPWLib == null)
            return null;
        if (sSection == null || sKey == null)
            return null;
        nint result1 = Marshal.StringToCoTaskMemUni(GetLibrary((d*)m_pPWLib).GetINIFileEntryValue(new string(sSection), new string(sKey)));
        write_text_to_log_file("Line " + 708.ToString() + ": " + "PWLibraryGetINIFileEntryValue" + " out");
        return (void*)(IntPtr)result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWLibraryGetDataPath(char* sKeyNameProduct, char** sDataPath)
    {
        write_text_to_log_file("Line " + 715.ToString() + ": " + "PWLibraryGetDataPath" + " entry");
        if (m_pPWLib == null)
            return false;
        if (sKeyNameProduct == null || sDataPath == null)
            return false;
        string dataPath = "";
        bool result1 = GetLibrary((d*)m_pPWLib).GetDataPath(new string(sKeyNameProduct), ref dataPath);
        *(long*)sDataPath = Marshal.StringToCoTaskMemUni(dataPath).ToInt64();
        write_text_to_log_file("Line " + 730.ToString() + ": " + "PWLibraryGetDataPath" + " out");
        return result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWLibraryIsBetaVersion(bool* bBeta_has_expired)
    {
        write_text_to_log_file("Line " + 737.ToString() + ": " + "PWLibraryIsBetaVersion" + " entry");
        if (m_pPWLib == null)
            return false;
        bool value = false;
        bool result1 = GetLibrary((d*)m_pPWLib).IsBetaVersion(ref value);
        if (bBeta_has_expired != null)
            *bBeta_has_expired = value;
        write_text_to_log_file("Line " + 751.ToString() + ": " + "PWLibraryIsBetaVersion" + " out");
        return result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWTolTabUpdateAllSheets(char* sINIFilename, [MarshalAs(UnmanagedType.U1)] bool forceupdate, [MarshalAs(UnmanagedType.U1)] bool bUseAnchor, double x, double y)
    {
        write_text_to_log_file("Line " + 762.ToString() + ": " + "PWTolTabUpdateAllSheets" + " entry");
        if (m_pTolTab == null)
            return false;
        e* tolTab = (e*)m_pTolTab;
        write_text_to_log_file("Line " + 767.ToString() + ": " + "PWTolTabUpdateAllSheets" + " out");
        return GetToleranceTable(tolTab).UpdateAllSheets(new string(sINIFilename), forceupdate, bUseAnchor, x, y);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWTolTabUpdateCurrentSheet(char* sINIFilename, [MarshalAs(UnmanagedType.U1)] bool forceupdate, [MarshalAs(UnmanagedType.U1)] bool bUseAnchor, double x, double y)
    {
        write_text_to_log_file("Line " + 781.ToString() + ": " + "PWTolTabUpdateCurrentSheet" + " entry");
        if (m_pTolTab == null)
            return false;
        e* tolTab = (e*)m_pTolTab;
        write_text_to_log_file("Line " + 786.ToString() + ": " + "PWTolTabUpdateCurrentSheet" + " out");
        return GetToleranceTable(tolTab).UpdateCurrentSheet(new string(sINIFilename), forceupdate, bUseAnchor, x, y);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWTolTabDeleteTable([MarshalAs(UnmanagedType.U1)] bool bAllSheets)
    {
        write_text_to_log_file("Line " + 800.ToString() + ": " + "PWTolTabDeleteTable" + " entry");
        if (m_pTolTab == null)
            return false;
        e* tolTab = (e*)m_pTolTab;
        write_text_to_log_file("Line " + 805.ToString() + ": " + "PWTolTabDeleteTable" + " out");
        return GetToleranceTable(tolTab).DeleteTable(bAllSheets);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWTolAssistantProcessDimension(char* sINIFilename, int nToleranceTypeValue, int nToleranceCustomPercent, int AllConfigs, int nCreateDerivedConf, int nRemoveTolerance)
    {
        write_text_to_log_file("Line " + 817.ToString() + ": " + "PWTolAssistantProcessDimension" + " entry");
        if (m_pTolAssistant == null)
            return false;
        f* tolAssistant = (f*)m_pTolAssistant;
        write_text_to_log_file("Line " + 822.ToString() + ": " + "PWTolAssistantProcessDimension" + " out");
        return GetToleranceAssistant(tolAssistant).ProcessDimension(new string(sINIFilename), nToleranceTypeValue, nToleranceCustomPercent, AllConfigs, nCreateDerivedConf, nRemoveTolerance);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWInspectInsertSymbols(char* sINIFilename)
    {
        write_text_to_log_file("Line " + 834.ToString() + ": " + "PWInspectInsertSymbols" + " entry");
        if (m_pInspect == null)
            return false;
        write_text_to_log_file("Line " + 838.ToString() + ": " + "PWInspectInsertSymbols" + " sINIFilename=" + new string(sINIFilename));
        g* inspect = (g*)m_pInspect;
        write_text_to_log_file("Line " + 841.ToString() + ": " + "PWInspectInsertSymbols" + " out");
        return GetInspect(inspect).InsertSymbols(new string(sINIFilename));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWInspectUpdateSymbolTable(char* sINIFilename)
    {
        write_text_to_log_file("Line " + 848.ToString() + ": " + "PWInspectUpdateSymbolTable" + " entry");
        if (m_pInspect == null)
            return false;
        g* inspect = (g*)m_pInspect;
        write_text_to_log_file("Line " + 853.ToString() + ": " + "PWInspectUpdateSymbolTable" + " out");
        return GetInspect(inspect).UpdateSymbolTable(new string(sINIFilename));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWInspectDeleteSymbols()
    {
        write_text_to_log_file("Line " + 860.ToString() + ": " + "PWInspectDeleteSymbols" + " entry");
        if (m_pInspect == null)
            return false;
        g* inspect = (g*)m_pInspect;
        write_text_to_log_file("Line " + 865.ToString() + ": " + "PWInspectDeleteSymbols" + " out");
        return GetInspect(inspect).DeleteSymbols();
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaviRenTranslate(char* sINIFilename, char* sSource_Language, char* sTarget_Language, [MarshalAs(UnmanagedType.U1)] bool bAnnotation_IN, [MarshalAs(UnmanagedType.U1)] bool bSheetFormat_IN, [MarshalAs(UnmanagedType.U1)] bool bBlock_IN, [MarshalAs(UnmanagedType.U1)] bool bBlockAttributes_IN, [MarshalAs(UnmanagedType.U1)] bool bTables_IN, [MarshalAs(UnmanagedType.U1)] bool bDimensions_IN, [MarshalAs(UnmanagedType.U1)] bool bSurfaceSymbols_IN, [MarshalAs(UnmanagedType.U1)] bool bFileProperties_IN, int TranslateElements, int TranslateSheets)
    {
        write_text_to_log_file("Line " + 879.ToString() + ": " + "QuaviRenTranslate" + " entry");
        if (m_pTranslate == null)
            return false;
        h* translate = (h*)m_pTranslate;
        write_text_to_log_file("Line " + 884.ToString() + ": " + "QuaviRenTranslate" + " out");
        return GetTranslate(translate).Translate(new string(sINIFilename), new string(sSource_Language), new string(sTarget_Language), bAnnotation_IN, bSheetFormat_IN, bBlock_IN, bBlockAttributes_IN, bTables_IN, bDimensions_IN, bSurfaceSymbols_IN, bFileProperties_IN, TranslateElements, TranslateSheets);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaviRenTranslate2(char* sINIFilename, char* sSource_Language, char* sTarget_Language, int filterMask, int TranslateElements, int TranslateSheets, char* sSourceLayer)
    {
        write_text_to_log_file("Line " + 896.ToString() + ": " + "QuaviRenTranslate2" + " entry");
        if (m_pTranslate == null)
            return false;
        h* translate = (h*)m_pTranslate;
        write_text_to_log_file("Line " + 901.ToString() + ": " + "QuaviRenTranslate2" + " out");
        return GetTranslate(translate).Translate2(new string(sINIFilename), new string(sSource_Language), new string(sTarget_Language), filterMask, TranslateElements, TranslateSheets, new string(sSourceLayer));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaviRenTranslateAndExport(char* sINIFilename, char* exportformats)
    {
        write_text_to_log_file("Line " + 910.ToString() + ": " + "QuaviRenTranslateAndExport" + " entry");
        if (m_pTranslate == null)
            return false;
        h* translate = (h*)m_pTranslate;
        write_text_to_log_file("Line " + 915.ToString() + ": " + "QuaviRenTranslateAndExport" + " out");
        return GetTranslate(translate).TranslateAndExport(new string(sINIFilename), new string(exportformats));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaviRenGetLanguages(char** languages)
    {
        write_text_to_log_file("Line " + 922.ToString() + ": " + "QuaviRenGetLanguages" + " entry");
        if (m_pTranslate == null)
            return false;
        h* translate = (h*)m_pTranslate;
        string languageList = "";
        bool result1 = GetTranslate(translate).GetLanguages(ref languageList);
        *(long*)languages = Marshal.StringToCoTaskMemUni(languageList).ToInt64();
        write_text_to_log_file("Line " + 934.ToString() + ": " + "QuaviRenGetLanguages" + " out");
        return result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaneRaCreateSymbols(char* sINIFilename, [MarshalAs(UnmanagedType.U1)] bool bAllSheets)
    {
        write_text_to_log_file("Line " + 945.ToString() + ": " + "QuaneRaCreateSymbols" + " entry");
        if (m_pSurfaceFinish == null)
            return false;
        i* surfaceFinish = (i*)m_pSurfaceFinish;
        write_text_to_log_file("Line " + 950.ToString() + ": " + "QuaneRaCreateSymbols" + " out");
        return GetSurfaceFinish(surfaceFinish).CreateSymbols(new string(sINIFilename), bAllSheets);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaneRaUpdateSymbols(char* sINIFilename, [MarshalAs(UnmanagedType.U1)] bool bAllSheets)
    {
        write_text_to_log_file("Line " + 957.ToString() + ": " + "QuaneRaUpdateSymbols" + " entry");
        if (m_pSurfaceFinish == null)
            return false;
        i* surfaceFinish = (i*)m_pSurfaceFinish;
        write_text_to_log_file("Line " + 962.ToString() + ": " + "QuaneRaUpdateSymbols" + " out");
        return GetSurfaceFinish(surfaceFinish).UpdateSymbols(new string(sINIFilename), bAllSheets);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool QuaneRaRemoveSymbols([MarshalAs(UnmanagedType.U1)] bool bAllSheets)
    {
        write_text_to_log_file("Line " + 969.ToString() + ": " + "QuaneRaRemoveSymbols" + " entry");
        if (m_pSurfaceFinish == null)
            return false;
        i* surfaceFinish = (i*)m_pSurfaceFinish;
        write_text_to_log_file("Line " + 974.ToString() + ": " + "QuaneRaRemoveSymbols" + " out");
        return GetSurfaceFinish(surfaceFinish).RemoveSymbols(bAllSheets);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWBomShowBOMTable(char* sINIFilename, char** sError, char* sBomNames, [MarshalAs(UnmanagedType.U1)] bool bClearLog)
    {
        write_text_to_log_file("Line " + 985.ToString() + ": " + "PWBomShowBOMTable" + " entry");
        if (m_pBom == null)
            return false;
        j* bom = (j*)m_pBom;
        string errorText = "";
        bool result1 = GetBom(bom).ShowBOMTable(new string(sINIFilename), ref errorText, new string(sBomNames), bClearLog);
        *(long*)sError = Marshal.StringToCoTaskMemUni(errorText).ToInt64();
        write_text_to_log_file("Line " + 997.ToString() + ": " + "PWBomShowBOMTable" + " out");
        return result1;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PWAutoExportExport(char* sINIFilename)
    {
        write_text_to_log_file("Line " + 1009.ToString() + ": " + "PWAutoExportExport" + " entry");
        if (m_pAutoExport == null)
            return false;
        k* autoExport = (k*)m_pAutoExport;
        write_text_to_log_file("Line " + 1014.ToString() + ": " + "PWAutoExportExport" + " out");
        return GetAutoExport(autoExport).Export(new string(sINIFilename));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool FenriTixExportDrawing(char* sINIFilename)
    {
        write_text_to_log_file("Line " + 1025.ToString() + ": " + "FenriTixExportDrawing" + " entry");
        if (m_pAutoDraw == null)
            return false;
        l* autoDraw = (l*)m_pAutoDraw;
        write_text_to_log_file("Line " + 1030.ToString() + ": " + "FenriTixExportDrawing" + " out");
        return GetAutoDraw(autoDraw).ExportDrawing(new string(sINIFilename));
    }

    /// <summary>
    /// Reads the 64-bit handle value stored in the slot, frees that GCHandle and zeroes the slot. A
    /// second call on the same slot finds zero there, which is not a valid handle, so Cleanup nulls
    /// the field right after this call.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeSwAppHandle(m* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    /// <summary>
    /// Allocates a normal, non-pinned GCHandle so the object stays reachable while native code
    /// holds only the slot. The handle value is written as 64 bits into x, and x is returned. The
    /// slot must have room for 8 bytes, and Cleanup later deletes it with that size.
    /// </summary>
    internal static unsafe m* AllocSwAppHandle(m* x, ISldWorks t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Turns the stored value back into a GCHandle and casts its Target. The slot must hold a live
    /// handle from AllocAutoDrawHandle; a Target of another type makes the cast throw
    /// InvalidCastException.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IFenriTix GetAutoDraw(l* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IFenriTix)((GCHandle)intPtr).Target;
    }

    /// <summary>
    /// Same free-and-zero steps as FreeSwAppHandle, for the auto-draw slot.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeAutoDrawHandle(l* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    /// <summary>
    /// Same allocation as AllocSwAppHandle, for an IFenriTix instance.
    /// </summary>
    internal static unsafe l* AllocAutoDrawHandle(l* x, IFenriTix t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup as GetAutoDraw, casting the Target to IPWAutoExport.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IPWAutoExport GetAutoExport(k* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IPWAutoExport)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeAutoExportHandle(k* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe k* AllocAutoExportHandle(k* x, IPWAutoExport t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IPWBom. The BOM wrapper is its only caller here.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IPWBom GetBom(j* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IPWBom)((GCHandle)intPtr).Target;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeBomHandle(j* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe j* AllocBomHandle(j* x, IPWBom t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IQuaneRa for the three QuaneRa wrappers.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IQuaneRa GetSurfaceFinish(i* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IQuaneRa)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeSurfaceFinishHandle(i* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe i* AllocSurfaceFinishHandle(i* x, IQuaneRa t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IQuaviRen for the four QuaviRen wrappers.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IQuaviRen GetTranslate(h* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IQuaviRen)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeTranslateHandle(h* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe h* AllocTranslateHandle(h* x, IQuaviRen t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IPWInspect.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IPWInspect GetInspect(g* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IPWInspect)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeInspectHandle(g* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe g* AllocInspectHandle(g* x, IPWInspect t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IPWToleranceAssistant.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IPWToleranceAssistant GetToleranceAssistant(f* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IPWToleranceAssistant)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeToleranceAssistantHandle(f* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe f* AllocToleranceAssistantHandle(f* x, IPWToleranceAssistant t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IPWToleranceTable for the three PWTolTab wrappers.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IPWToleranceTable GetToleranceTable(e* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IPWToleranceTable)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeToleranceTableHandle(e* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe e* AllocToleranceTableHandle(e* x, IPWToleranceTable t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same lookup pattern, casting to IDraveTraLibrary. Every PWLibrary wrapper goes through this.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe IDraveTraLibrary GetLibrary(d* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (IDraveTraLibrary)((GCHandle)intPtr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeLibraryHandle(d* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    internal static unsafe d* AllocLibraryHandle(d* x, IDraveTraLibrary t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(t);
        *(long*)x = intPtr.ToInt64();
        return x;
    }

    /// <summary>
    /// Same slot pattern, holding a ResolveEventHandler delegate instead of a tool interface.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe ResolveEventHandler GetResolveHandler(c* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (ResolveEventHandler)((GCHandle)intPtr).Target;
    }

    /// <summary>
    /// Frees the delegate's handle and zeroes its slot. Unlike Cleanup, this deletes no memory.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeResolveHandlerHandle(c* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    /// <summary>
    /// Each of these returns a fixed value whatever t points to: 5000, a null pointer and 0.
    /// </summary>
    internal static unsafe uint GetWaitTimeout(CWinApp* t) => 5000u;
    internal static unsafe void* GetAppExtraData(CWinApp* t) => null;
    internal static unsafe uint GetAppFlags(CWinApp* t) => 0u;

    /// <summary>
    /// Dump, AssertValid and Serialize do nothing with their arguments.
    /// </summary>
    internal static unsafe void Dump(CObject* t, CDumpContext* dc)
    {
    }

    internal static unsafe void AssertValid(CObject* t)
    {
    }

    internal static unsafe void Serialize(CObject* t, CArchive* ar)
    {
    }

    /// <summary>
    /// Always reports 0.
    /// </summary>
    internal static int _AfxInitManaged() => 0;

    /// <summary>
    /// Passes gu's address to _atexit_m as a parameterless function pointer.
    /// </summary>
    internal static unsafe void RegisterExitCallback()
    {
        _atexit_m((delegate*<void>)(&gu));
    }

    /// <summary>
    /// Calls RawDllMain with reason 1, the Win32 process-attach code, and returns t unchanged.
    /// </summary>
    internal static unsafe PostRawDllMain* AttachPostRawDllMain(PostRawDllMain* t)
    {
        RawDllMain(null, 1u, null);
        return t;
    }

    /// <summary>
    /// Calls RawDllMain with reason 0, the Win32 process-detach code.
    /// </summary>
    internal static unsafe void DetachPostRawDllMain()
    {
        RawDllMain(null, 0u, null);
    }

    /// <summary>
    /// Returns a boxed GCHandle built from lockHandlePtr, or null when no handle value is stored.
    /// Callers must unbox the result to use it.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe ValueType GetLockHandle()
    {
        if (lockHandlePtr != null)
        {
            IntPtr intPtr = new IntPtr(lockHandlePtr);
            return GCHandle.FromIntPtr(intPtr);
        }

        return null;
    }

    /// <summary>
    /// Clears lockHandlePtr before passing value to hf, so GetLockHandle reports null from that
    /// point on.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void SetLockObject(object value)
    {
        lockHandlePtr = null;
        hf(value);
    }

    /// <summary>
    /// The lock counts as initialized when hg returns a non-null object. That same object is the
    /// monitor that EnterLock and ExitLock use.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsLockInitialized() => hg() != null;

    /// <summary>
    /// A new lock object is created only when none exists, and that case starts the count from 0.
    /// For example, the first call gives a count of 1 and a second call gives 2.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void AddLockReference()
    {
        if (!IsLockInitialized())
        {
            SetLockObject(new object());
            lockRefCount = 0;
        }

        lockRefCount++;
    }

    /// <summary>
    /// hh runs on the release that brings the count back to 0. After two InitializeLock calls, the
    /// first UninitializeLock leaves 1 and the second reaches 0 and calls hh.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void ReleaseLockReference()
    {
        lockRefCount--;
        if (lockRefCount == 0)
            hh();
    }

    /// <summary>
    /// Monitor.Enter blocks until the lock is acquired. Each call must be paired with ExitLock on
    /// the same thread.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void EnterLock() => Monitor.Enter(hg());

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void ExitLock() => Monitor.Exit(hg());

    /// <summary>
    /// Not a timed attempt. When a lock object exists it blocks in EnterLock and then returns true;
    /// it returns false only when no lock object exists.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool TryEnterLock()
    {
        bool result = false;
        if (IsLockInitialized())
        {
            EnterLock();
            result = true;
        }

        return result;
    }

    /// <summary>
    /// Mirrors TryEnterLock. It exits only when a lock object exists, which assumes the calling
    /// thread holds that monitor.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool TryExitLock()
    {
        bool result = false;
        if (IsLockInitialized())
        {
            ExitLock();
            result = true;
        }

        return result;
    }

    /// <summary>
    /// Adds a reference, creating the lock object on first use, and reports whether a lock object
    /// now exists. Each call must be balanced by UninitializeLock so the count can reach 0.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool InitializeLock()
    {
        AddLockReference();
        return IsLockInitialized();
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void UninitializeLock() => ReleaseLockReference();

    /// <summary>
    /// Sets up the list held in dm, dr and dn. It returns 1 after allocating and 0 when
    /// InitializeLock reports no lock, in which case nothing is allocated. Either way a lock
    /// reference has been added.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe int _initatexit_m()
    {
        bool flag = true;
        int result = 0;
        if (InitializeLock() == flag)
        {
            // 256 bytes hold 32 entries of 8 bytes each, which is the 32 stored in dn. dm and dr
            // start at the same encoded address, so the list begins empty.
            IntPtr intPtr = Marshal.AllocHGlobal(256);
            dm = (delegate*<void>*)EncodePointer(intPtr.ToPointer());
            dr = dm;
            dn = 32uL;
            result = 1;
        }

        return result;
    }

    /// <summary>
    /// Same setup for the app-domain list fields. Unlike _initatexit_m, it returns 1 even when
    /// InitializeLock fails and nothing was allocated.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe int _initatexit_app_domain()
    {
        bool flag = true;
        if (InitializeLock() == flag)
        {
            IntPtr intPtr = Marshal.AllocHGlobal(256);
            __onexitbegin_app_domain = (delegate*<void>*)EncodePointer(intPtr.ToPointer());
            __onexitend_app_domain = __onexitbegin_app_domain;
            __exit_list_size_app_domain = 32uL;
        }

        return 1;
    }

    /// <summary>
    /// Carries both the original load failure and the exception raised while cleaning up after it,
    /// with a fixed message.
    /// </summary>
    internal static void ThrowNestedModuleLoadException(Exception innerException, Exception nestedException)
    {
        throw new b.ModuleLoadExceptionHandlerException("A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n", innerException, nestedException);
    }

    /// <summary>
    /// Raises b.ModuleLoadException with the given text and no inner exception.
    /// </summary>
    internal static void ThrowModuleLoadException(string errorMessage)
    {
        throw new b.ModuleLoadException(errorMessage);
    }

    /// <summary>
    /// Same exception, keeping innerException as the cause.
    /// </summary>
    internal static void ThrowModuleLoadException(string errorMessage, Exception innerException)
    {
        throw new b.ModuleLoadException(errorMessage, innerException);
    }

    /// <summary>
    /// Adds the handler to b.ModuleUninitializer's list. InitializeUninitializer uses this to hook
    /// OnModuleUnload.
    /// </summary>
    internal static void RegisterModuleUninitializer(EventHandler handler)
    {
        b.ModuleUninitializer._ModuleUninitializer.AddHandler(handler);
    }

    /// <summary>
    /// Returns false while __scrt_native_dllmain_reason is 0 or 1, the DllMain process-detach and
    /// process-attach codes, and true for any other value.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool __scrt_is_safe_for_managed_code()
    {
        uint _scrt_native_dllmain_reason = __scrt_native_dllmain_reason;
        switch (_scrt_native_dllmain_reason)
        {
            default:
                return true;
            case 0u:
            case 1u:
                return false;
        }
    }

    /// <summary>
    /// Ignores cookie and always returns 0. Its only action is GC.KeepAlive on a boxed
    /// int.MaxValue.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe int KeepAliveCallback(void* cookie)
    {
        GC.KeepAlive(int.MaxValue);
        return 0;
    }

    /// <summary>
    /// True if either branch holds: hy() with dz false, or hz() with ef false while the native
    /// startup state is still uninitialized. DomainExitCallback clears dz and ef, which can make
    /// this true again afterwards.
    /// </summary>
    [SecuritySafeCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool NeedsInitialization()
    {
        return (hy() && !dz) || (hz() && !ef && __scrt_current_native_startup_state == __scrt_native_startup_state.uninitialized);
    }

    /// <summary>
    /// Reports dx unchanged.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool GetInitializedFlag() => dx;

    /// <summary>
    /// Each of the following Reset methods returns one field to its starting value, 0, false or
    /// NotStarted.
    /// </summary>
    internal static void ResetUninitializerRegistered()
    {
        uninitializerRegistered = 0;
    }

    internal static void ResetExitCallbackStarted()
    {
        exitCallbackStarted = 0;
    }

    internal static void ResetStartupFlag()
    {
        startupFlag = false;
    }

    internal static void ResetInitProgressC()
    {
        initProgressC = b.Progress.NotStarted;
    }

    internal static void ResetInitProgressA()
    {
        initProgressA = b.Progress.NotStarted;
    }

    internal static void ResetInitProgressD()
    {
        initProgressD = b.Progress.NotStarted;
    }

    internal static void ResetInitProgressB()
    {
        initProgressB = b.Progress.NotStarted;
    }

    /// <summary>
    /// Stores the failure text before calling ic, so that if ic throws while
    /// InitializeLanguageSupport is on the stack, its handlers report this default-appdomain
    /// message.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe void InitializeDefaultDomain(b.LanguageSupport* t)
    {
        SetErrorMessage((ac*)t, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
        ic();
    }

    /// <summary>
    /// Same pattern: the unload-registration message is stored first, then OnModuleUnload is added
    /// as an uninitializer handler.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void InitializeUninitializer(b.LanguageSupport* t)
    {
        SetErrorMessage((ac*)t, "The C++ module failed to load during registration for the unload events.\n");
        RegisterModuleUninitializer(OnModuleUnload);
    }

    /// <summary>
    /// Runs _app_exit_callback directly. OnModuleUnload and CleanupAfterFailure both go through
    /// this.
    /// </summary>
    [SecurityCritical]
    internal static void InvokeAppExitCallback() => _app_exit_callback();

    /// <summary>
    /// Runs _exit_callback and clears dz. Only when ec is set does it also call _cexit, put the
    /// native startup state back to uninitialized and clear ec. It always clears ef and returns 0,
    /// and cookie is ignored.
    /// </summary>
    [SecurityCritical]
    internal static unsafe int DomainExitCallback(void* cookie)
    {
        _exit_callback();
        dz = false;
        if (ec)
        {
            _cexit();
            __scrt_current_native_startup_state = __scrt_native_startup_state.uninitialized;
            ec = false;
        }

        ef = false;
        return 0;
    }

    /// <summary>
    /// Acts at most once while uninitializerRegistered is nonzero, because only the caller that
    /// swaps exitCallbackStarted from 0 to 1 gets past the check. PrePrepareMethod and the
    /// reliability contract let it be prepared ahead of time and run as a constrained region.
    /// </summary>
    [SecurityCritical]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [PrePrepareMethod]
    internal static void OnModuleUnload(object A_0, EventArgs A_1)
    {
        if (uninitializerRegistered != 0 && Interlocked.Exchange(ref exitCallbackStarted, 1) == 0)
        {
            // ea is decremented before the app exit callback, but iw runs after it and only for
            // the caller that brought ea to 0. For example, ea going from 1 to 0 runs iw, while 2
            // to 1 does not.
            var num = Interlocked.Decrement(ref ea) == 0;
            InvokeAppExitCallback();
            if (num)
                iw();
        }
    }

    /// <summary>
    /// Undoes the ea increment made by InitializeLanguageSupport and runs the exit callback. Any
    /// failure here becomes a nested ModuleLoadExceptionHandlerException that keeps the original
    /// innerException. A throw that is not an Exception is passed on as null.
    /// </summary>
    [DebuggerStepThrough]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    internal static unsafe void CleanupAfterFailure(b.LanguageSupport* t, Exception innerException)
    {
        try
        {
            var num = Interlocked.Decrement(ref ea) == 0;
            InvokeAppExitCallback();
            if (num)
                iw();
        }
        catch (Exception primaryException)
        {
            ThrowNestedModuleLoadException(innerException, primaryException);
        }
        catch
        {
            ThrowNestedModuleLoadException(innerException, null);
        }
    }

    /// <summary>
    /// Gives the error-message slot a fresh GCHandle with a null target. This must run before
    /// SetErrorMessage or GetErrorMessage touch t.
    /// </summary>
    [SecurityCritical]
    internal static unsafe b.LanguageSupport* ConstructLanguageSupport(b.LanguageSupport* t)
    {
        AllocErrorMessageHandle((ac*)t);
        return t;
    }

    /// <summary>
    /// Frees the error-message handle and zeroes the slot, so t must not be used for messages
    /// afterwards.
    /// </summary>
    [SecurityCritical]
    internal static unsafe void DestructLanguageSupport(b.LanguageSupport* t)
    {
        FreeErrorMessageHandle((ac*)t);
    }

    /// <summary>
    /// Stores a generic failure message, increments ea and then calls it(t). If anything throws,
    /// the increment is undone when it happened, and the failure is raised again as
    /// ModuleLoadException carrying the message last stored in t's handle.
    /// </summary>
    [DebuggerStepThrough]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    internal static unsafe void InitializeLanguageSupport(b.LanguageSupport* t)
    {
        bool value = false;
        // The increment sits in the finally of an empty try under a constrained region. A finally
        // block is not cut short by a thread abort, so ea and value always change together, and
        // the handlers can trust value.
        RuntimeHelpers.PrepareConstrainedRegions();
        try
        {
            SetErrorMessage((ac*)t, "The C++ module failed to load.\n");
            RuntimeHelpers.PrepareConstrainedRegions();
            try
            {
            }
            finally
            {
                Interlocked.Increment(ref ea);
                value = true;
            }

            // Any exception from it(t) reaches the handlers below, which report whatever message
            // was last stored through SetErrorMessage.
            it(t);
        }
        catch (Exception primaryException)
        {
            // Cleanup runs only if ea was actually incremented. If CleanupAfterFailure itself
            // throws, its nested exception replaces the ModuleLoadException on the next line,
            // which is then never reached.
            if (value)
                CleanupAfterFailure(t, primaryException);
            ThrowModuleLoadException(GetErrorMessage((ac*)t), primaryException);
        }
        catch
        {
            // Same handling for a throw that is not an Exception, with no inner exception
            // available.
            if (value)
                CleanupAfterFailure(t, null);
            ThrowModuleLoadException(GetErrorMessage((ac*)t), null);
        }
    }

    /// <summary>
    /// Reads the handle from the slot and returns its Target as a string, which may be null if no
    /// message was stored yet.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe string GetErrorMessage(ac* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        return (string)((GCHandle)intPtr).Target;
    }

    /// <summary>
    /// Retargets the existing handle instead of allocating a new one. Setting Target on the local
    /// GCHandle copy updates the shared handle, so the slot keeps its value and later
    /// GetErrorMessage calls see the new text.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe ac* SetErrorMessage(ac* x, string t)
    {
        IntPtr intPtr = new IntPtr(*(long*)x);
        GCHandle handle = (GCHandle)intPtr;
        handle.Target = t;
        return x;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeErrorMessageHandle(ac* t)
    {
        IntPtr intPtr = new IntPtr(*(long*)t);
        ((GCHandle)intPtr).Free();
        *(long*)t = 0L;
    }

    /// <summary>
    /// The handle starts with a null target, and SetErrorMessage fills it in later. The handle
    /// value is written as 64 bits into t.
    /// </summary>
    [DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static unsafe ac* AllocErrorMessageHandle(ac* t)
    {
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
        *(long*)t = intPtr.ToInt64();
        return t;
    }

    /// <summary>
    /// Returns the handle of the module that declares b.ThisModule, the module in which
    /// ResolveFunctionPointer resolves tokens.
    /// </summary>
    [DebuggerStepThrough]
    internal static ModuleHandle GetThisModuleHandle() => typeof(b.ThisModule).Module.ModuleHandle;

    /// <summary>
    /// Treats the function-pointer value as a metadata token, keeping only its low 32 bits through
    /// the int cast. It resolves that token to a method in this module and returns the method's
    /// native entry point as a function pointer.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe delegate*<void*> ResolveFunctionPointer(delegate*<void*> methodToken)
    {
        RuntimeMethodHandle methodHandle = GetThisModuleHandle().ResolveMethodHandle((int)(nint)methodToken);
        return (delegate*<void*>)methodHandle.GetFunctionPointer().ToPointer();
    }
}
