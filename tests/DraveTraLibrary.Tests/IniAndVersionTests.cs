/*
 * Checks cDraveTraLibrary's INI handling and its host version checks. One test writes values under
 * a fresh HKCU key, dumps that key to an INI file and reads it back through the INI lookups.
 * Others check that a missing key writes no file, and that a UTF-8 file with repeated keys is read
 * case-insensitively. The version tests set the host's Revision string and check the year and
 * validity answers, plus fixed mappings from numbers to version years and service pack text.
 */
using System;
using System.Collections;
using System.IO;
using DraveTraLibrary.Interface;
using System.Text;
using Microsoft.Win32;
using SolidWorks.Interop.Impl;
using Xunit;

namespace DraveTraLibrary.Tests
{
    public class IniAndVersionTests
    {
        private static cDraveTraLibrary NewLibrary()
        {
            // No host is passed and the temp folder is the fifth argument; the tests that call
            // this use only the INI and version-number helpers.
            return new cDraveTraLibrary(null, false, "Tests_1", "1.0", "Tests 1.0", Path.GetTempPath(), "");
        }

        [Fact]
        public void RegistryDumpReadsBackThroughTheIniCalls()
        {
            string regPath = @"Software\DraveTraTests\" + Guid.NewGuid().ToString("N");
            string iniFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".ini");
            try
            {
                using (RegistryKey root = Registry.CurrentUser.CreateSubKey(regPath))
                {
                    root.SetValue("HideWarningOptions1", 1, RegistryValueKind.DWord);
                    using (RegistryKey dxf = root.CreateSubKey(@"options\DXF"))
                    {
                        dxf.SetValue("IncludePart", 0, RegistryValueKind.DWord);
                        dxf.SetValue("PartPath", @"C:\Export\DXF");
                    }
                }
                cDraveTraLibrary library = NewLibrary();

                Assert.True(library.CreateINIFileFromRegistryPath(regPath, iniFile));
                Assert.True(library.LoadINIFile(iniFile));

                // Values written directly on the root key land in a section named after the last
                // segment of the path, here the GUID.
                Assert.Equal("1", library.GetINIFileEntryValue(regPath.Substring(regPath.LastIndexOf('\\') + 1), "HideWarningOptions1"));
                // The DWORD 0 under options\DXF comes back as the library's text for false, while
                // the root's DWORD 1 came back as plain 1.
                Assert.Equal(GeneralFunctions.BoolToString(false), library.GetINIFileEntryValue("DXF", "IncludePart"));
                Assert.Equal(@"C:\Export\DXF", library.GetINIFileEntryValue("DXF", "PartPath"));
                // Nested keys give one section per key name, so both options and DXF appear.
                Assert.Contains("options", library.GetINISections().ToArray());
                ArrayList keys = null, values = null;
                // The return value is the number of keys in the section, and keys and values are
                // filled as parallel lists.
                Assert.Equal(2, library.GetSectionKeysAndValues("DXF", ref keys, ref values));
                Assert.Equal(@"C:\Export\DXF", values[keys.IndexOf("PartPath")]);
            }
            finally
            {
                // The false argument keeps cleanup from throwing if the key was never created.
                Registry.CurrentUser.DeleteSubKeyTree(regPath, false);
                File.Delete(iniFile);
            }
        }

        [Fact]
        public void DumpOfAMissingKeyFails()
        {
            string iniFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".ini");
            // The GUID key was never created, so the dump returns false and leaves no file behind.
            Assert.False(NewLibrary().CreateINIFileFromRegistryPath(@"Software\DraveTraTests\" + Guid.NewGuid().ToString("N"), iniFile));
            Assert.False(File.Exists(iniFile));
        }

        [Fact]
        public void IniFileIsReadCaseInsensitivelyInUtf8WithDuplicateKeys()
        {
            string iniFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".ini");
            try
            {
                // The file is written as UTF-8 without a byte order mark, so ß reads back
                // correctly only if the file is decoded as UTF-8.
                File.WriteAllText(iniFile, "[Options]\r\nPrefix=alt\r\nPrefix=Maß\r\n", new UTF8Encoding(false));
                cDraveTraLibrary library = NewLibrary();
                Assert.True(library.LoadINIFile(iniFile));
                // Section and key are matched regardless of case, and of the two Prefix lines the
                // later one wins.
                Assert.Equal("Maß", library.GetINIFileEntryValue("options", "PREFIX"));
            }
            finally
            {
                File.Delete(iniFile);
            }
        }

        [Fact]
        public void HostVersionChecksFollowRevisionNumber()
        {
            var host = new SwApplication { Revision = "31.1.0" };
            cDraveTraLibrary library = new cDraveTraLibrary(host, true, "Tests_1", "1.0", "Tests 1.0", "", "");
            object[] errors = null;
            // A Revision with major number 31 maps to 2023.
            Assert.Equal(2023, library.GetSWXVersion());
            Assert.True(library.IsSWXVersion(2023));
            Assert.True(library.IsValidSWXVersion(ref errors, "Tests", false, 2));

            host.Revision = "18.0.0";
            // Major number 18 fails the check. The error names 2010, and the same text is the
            // host's last message.
            Assert.False(new DraveTra().IsValidSWXVersion(host, ref errors, "Tests", false, 2));
            Assert.Contains("2010", (string)errors[0]);
            Assert.Equal(errors[0], host.Messages[host.Messages.Count - 1]);
        }

        [Fact]
        public void VersionYearAndServicePackRules()
        {
            cDraveTraLibrary library = NewLibrary();
            // A small number such as 30 and a large one such as 15000 both map to 2022, while 5000
            // maps to 2012 and 1950 to 2001Plus.
            Assert.Equal("2022", library.GetVersionYear(30));
            Assert.Equal("2012", library.GetVersionYear(5000));
            Assert.Equal("2001Plus", library.GetVersionYear(1950));
            Assert.Equal("2022", library.GetVersionYear(15000));
            // The service pack text is trimmed and gets .0 when it has no fraction, and 1137
            // yields an empty string.
            Assert.Equal("2.0", library.GetServicePack2(5000, "2"));
            Assert.Equal("3.1", library.GetServicePack2(15000, " 3.1 "));
            Assert.Equal("", library.GetServicePack2(1137, "1"));
        }
    }
}
