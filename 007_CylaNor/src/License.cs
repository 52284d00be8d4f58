/*
 * Wraps a native license library behind a disposable object. The constructor picks an embedded
 * resource that matches the process bitness, extracts it to get a DLL name and passes that name to
 * Native.Init. mServer is a native handle created lazily: Initialize builds it once from the
 * license file path, and CheckOut, Return and the borrow-expiration methods call Initialize first,
 * returning any nonzero code without going on. Dispose and Initialize(true) destroy the handle and
 * reset it to zero, so the next Initialize creates a fresh one.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Globalization;

namespace CylaNor
{
    public class License : IDisposable
    {
        /// <summary>
        /// Native handle; zero means not yet created or already destroyed, and methods that use it
        /// either test for zero or call Initialize first.
        /// </summary>
        private IntPtr mServer;
        private string lic;
        private string host;
        private string dllName;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public License(string licenseFile)
        {
            mServer = IntPtr.Zero;
            lic = string.Empty;
            host = string.Empty;
            dllName = string.Empty;
            lic = licenseFile;
            // Captured once here and later passed to Native.Return.
            host = Environment.MachineName;
            string text = string.Empty;
            // IntPtr.Size is 8 only in a 64-bit process, so the extracted resource matches the
            // bitness of the process that loads it.
            if (IntPtr.Size == 8)
            {
                text = ThisAssembly.Resources._64.Base64Decode();
            }
            else
            {
                text = ThisAssembly.Resources._86.Base64Decode();
            }
            // When extraction fails, Native.Init is skipped and dllName stays empty.
            if (new Embedded().Extract(text, out dllName))
            {
                Native.Init(dllName);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CheckIn(string feature)
        {
            // With no handle this does nothing; it never creates one.
            if (mServer != IntPtr.Zero)
            {
                Native.CheckIn(mServer, feature, 0);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int CheckOut(string feature, string version)
        {
            int num = 0;
            // A nonzero code from creating the handle is returned unchanged, so callers get the
            // same codes from CheckOut as from Initialize.
            num = Initialize();
            if (num != 0)
            {
                return num;
            }
            // Each option goes to SetConfig and then to SetConfigU with 0, in this order, before
            // the checkout call.
            Native.SetConfig(mServer, 78);
            Native.SetConfigU(mServer, 78, 0);
            Native.SetConfig(mServer, 71);
            Native.SetConfigU(mServer, 71, 0);
            num = Native.CheckOut(mServer, feature, version, 1, 0);
            return num;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int ClearBorrowExpiration()
        {
            int result = 0;
            result = Initialize();
            if (result != 0)
            {
                return result;
            }
            // Writes an empty ANSI string to option 93, the option SetBorrowExpiration fills with
            // a date; the unmanaged buffer is freed after the call.
            IntPtr intPtr = Marshal.StringToHGlobalAnsi("");
            result = Native.ConfigFeat(mServer, 93, intPtr);
            Marshal.FreeHGlobal(intPtr);
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Dispose()
        {
            if (mServer != IntPtr.Zero)
            {
                // Resetting to zero makes a second Dispose do nothing and lets Initialize create a
                // new handle.
                Native.Destroy(mServer);
                mServer = IntPtr.Zero;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetLastError()
        {
            string result = string.Empty;
            if (mServer != IntPtr.Zero)
            {
                try
                {
                    IntPtr intPtr = Native.GetError(mServer);
                    if (intPtr != IntPtr.Zero)
                    {
                        // The message is split on newlines with empty lines dropped, and lines
                        // starting with "FEATURE" in any case are skipped; for example "Cannot
                        // connect\nFEATURE x\n" yields just "Cannot connect".
                        string[] array = Marshal.PtrToStringAnsi(intPtr).Split(new string[1]
                        {
                        "\n"
                        }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (string text in array)
                        {
                            if (!text.StartsWith("FEATURE", StringComparison.OrdinalIgnoreCase) && !text.StartsWith("Feature", StringComparison.OrdinalIgnoreCase))
                            {
                                if (!string.IsNullOrEmpty(result))
                                {
                                    result += Environment.NewLine;
                                }
                                result += text;
                            }
                        }
                    }
                    else
                    {
                        // A null error pointer from a live handle is reported as a stopped server.
                        result = "License server: Server is not running ...";
                    }
                }
                catch (Exception ex)
                {
                    // Exceptions become their message, so the caller gets text instead of a throw.
                    result = ex.Message;
                }
            }
            // With no handle the result is an empty string.
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool GetStatus(out List<FlexlmBorrowItem> status)
        {
            status = new List<FlexlmBorrowItem>();
            // The text is copied into managed memory before FreeStatus releases the native buffer,
            // so this order must stay.
            IntPtr pstr = Native.GetStatusX(mServer);
            string text = Marshal.PtrToStringAnsi(pstr);
            Native.FreeStatus(pstr);
            if (text.Length > 0)
            {
                // Records are split on "START_BORROW: " and then on '|'; for example
                // "START_BORROW: A|x|B|C" gives an item from fields 0, 2 and 3, that is A, B and
                // C, while records with fewer than four fields are dropped.
                string[] array = text.Split(new string[1]
                {
                "START_BORROW: "
                }, StringSplitOptions.RemoveEmptyEntries);
                if (array.Length != 0)
                {
                    string[] array2 = array;
                    foreach (string text2 in array2)
                    {
                        string[] array3 = text2.Split(new char[1]
                        {
                        '|'
                        }, StringSplitOptions.RemoveEmptyEntries);
                        if (array3.Length >= 4)
                        {
                            status.Add(new FlexlmBorrowItem(array3[0], array3[2], array3[3]));
                        }
                    }
                }
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Initialize()
        {
            int result = 0;
            if (mServer == IntPtr.Zero)
            {
                // The registry value is removed only when a new handle is about to be created.
                RemoveRegistryValue();
                result = Native.Create(out mServer, lic);
                return result;
            }
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Initialize(bool force)
        {
            // Forcing discards an existing handle so a fresh one is built from the same license
            // file.
            if (mServer != IntPtr.Zero)
            {
                RemoveRegistryValue();
                Native.Destroy(mServer);
                mServer = IntPtr.Zero;
            }
            return Initialize();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void RemoveRegistryValue()
        {
            try
            {
                // If the key is missing, OpenSubKey returns null and the call throws; if the value
                // is missing, DeleteValue throws; the empty catch absorbs both.
                Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Run", true).DeleteValue("CylaNor");
            }
            catch
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int Return(string feature)
        {
            int result = 0;
            result = Initialize();
            if (result != 0)
            {
                return result;
            }
            // Returns the feature under the machine name captured in the constructor.
            result = Native.Return(mServer, feature, host);
            return result;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int SetBorrowExpiration(string feature, DateTime until)
        {
            int result = 0;
            result = Initialize();
            if (result != 0)
            {
                return result;
            }
            // Dates use the fr-BE culture, so the month abbreviation follows that culture, with a
            // two-digit day, four-digit year and 24-hour time.
            CultureInfo provider = new CultureInfo("fr-BE");
            IntPtr value = Marshal.StringToHGlobalAnsi(until.ToString("dd-MMM-yyyy HH:mm:ss", provider));
            result = Native.ConfigFeat(mServer, 93, value);
            Marshal.FreeHGlobal(value);
            return result;
        }
    }
}
