using System.Linq;
using DraveTra.QuaneRa.Interface;
using SolidWorks.Interop.Impl;
using Xunit;

namespace QuaneRa.Tests
{
    /// <summary>
    /// Another program drives the kernel through IQuaneRa, silently, with an INI of its own.
    /// </summary>
    [Collection("registry")]
    public class Interface
    {
        [Fact]
        public void AnotherProgramCreatesTheCollectiveNoteSilently()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((1, "6.3"), (1, "1.6")));
                IQuaneRa surfaceFinish = new icQuaneRa(host.App, true);
                Assert.True(surfaceFinish.CreateSymbols(host.IniFile, false));
                Assert.Equal(3, document.Data.Sheets[0].SFSymbols.Count);
                Assert.DoesNotContain(host.App.Messages, m => m.StartsWith("Für Demozwecke"));
                Assert.False(((IQuaneRa)new icQuaneRa(null)).RemoveSymbols(false));
            }
        }

        [Fact]
        public void AnotherProgramsMissingIniFailsTheCreateAndPlacesNoNote()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((1, "6.3"), (1, "1.6")));
                IQuaneRa surfaceFinish = new icQuaneRa(host.App, true);
                // the add-in's own INI was read at its start; the path given names no file
                Assert.False(surfaceFinish.CreateSymbols(System.IO.Path.Combine(host.Folder, "Other.ini"), false));
                Assert.Empty(document.Data.Sheets[0].SFSymbols);
            }
        }
    }
}
