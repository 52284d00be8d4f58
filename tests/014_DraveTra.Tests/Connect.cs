/*
 * Checks that connecting the add-in registers one command group titled PT SurfaceFinish with seven
 * callbacks in this order, one tab of that name for document type 3, and two process menu items.
 */
using System.Linq;
using SolidWorks.Interop.Impl;
using Xunit;

namespace QuaneRa.Tests
{
    [Collection("registry")]
    public class Connect
    {
        [Fact]
        public void ConnectRegistersTheCommandsTabAndMenus()
        {
            using (var host = new Host())
            {
                // Host's constructor has already connected the add-in, so the command manager
                // holds what ConnectToSW registered.
                var manager = (SwCommandManager)host.App.GetCommandManager(1);
                var group = manager.Groups.Values.Single();
                Assert.Equal("PT SurfaceFinish", group.Title);
                Assert.Equal(new[] { "CreateSymbols", "Update", "RefreshWKSammelangabe", "Settings", "ShowWST", "ShowEditWST", "ShowWstRemove" }, group.Items.Select(i => i.callback));
                Assert.Single(manager.Tabs, t => t.Name == "PT SurfaceFinish" && t.DocType == 3);
                Assert.Contains(host.App.MenuItems, m => m.EndsWith("|ProcessMenuItem4"));
                Assert.Contains(host.App.MenuItems, m => m.EndsWith("|ProcessMenuItem9"));
            }
        }
    }
}
