/*
 * Checks that the licence queries refuse when no valid licence exists. Each test uses a random
 * product name ending in _1, so no earlier registry entry matches. One test writes a Serial and
 * Key pair that fails verification, and another runs a licence server on a local port and counts
 * its requests.
 */
using System;
using DraveTraLibrary.Interface;
using Microsoft.Win32;
using Xunit;

namespace DraveTraLibrary.Tests
{
    /// <summary>The licence checks refuse without a licence; no key is made here.</summary>
    public class LicenceTests
    {
        private static string NewProduct()
        {
            // Eight hex digits from a fresh GUID keep product names from clashing between runs.
            return "DraveTraTests" + Guid.NewGuid().ToString("N").Substring(0, 8) + "_1";
        }

        [Fact]
        public void SilentCheckWithoutLicenceRefuses()
        {
            string msg = "";
            Assert.False(new cDraveTraLibrary(null, true, NewProduct(), "1.0", "Tests 1.0", "", "").CheckForLicenseSilent(ref msg));
            Assert.Contains("No license found", msg);
        }

        [Fact]
        public void SilentCheckRefusesAKeyThatFailsTheHash()
        {
            string product = NewProduct();
            // The licence entry lives under HKCU at REGISTRY_LICENSES plus the product name.
            string regPath = cDraveTraLibrary.REGISTRY_LICENSES + product;
            try
            {
                using (RegistryKey key = Registry.CurrentUser.CreateSubKey(regPath))
                {
                    key.SetValue("Serial", "4711");
                    key.SetValue("Key", "not the hash of the serial");
                }
                string msg = "";
                Assert.False(new cDraveTraLibrary(null, true, product, "1.0", "Tests 1.0", "", "").CheckForLicenseSilent(ref msg));
                Assert.Contains("can not be verified", msg);
            }
            finally
            {
                Registry.CurrentUser.DeleteSubKeyTree(regPath, false);
            }
        }

        [Fact]
        public void AddinCheckAsksTheLicenceServerWhichRefuses()
        {
            using (var server = new LicenseServer.Server(18088))
            {
                var addin = new DraveTra();
                addin.Init(true, NewProduct(), "1.0", "Tests 1.0", "", "");
                // Init runs before the server starts, so only the check itself reaches the server.
                server.Start();
                string msg = "";
                Assert.False(addin.CheckForLicense(ref msg));
                // The message carries the third semicolon-separated field of the server's refusal
                // answer.
                Assert.Contains(LicenseServer.Server.Answer("0", "true").Split(';')[2], msg);
                Assert.Equal(1, server.Requests);
                addin.ReturnFloatingLicense();
                // Returning the licence after a refusal sends no further request.
                Assert.Equal(1, server.Requests);
            }
        }
    }
}
