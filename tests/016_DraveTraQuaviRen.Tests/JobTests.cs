using System.Collections;
using System.Linq;
using DraveTra.QuaviRen;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace QuaviRen.Tests
{
    public class JobTests
    {
        [Fact]
        public void TheExcelDatabaseGivesTheLanguageLayers()
        {
            using (var host = new Host())
            {
                ArrayList links = host.Addin.QuaviRen.ODBC.ArrLNG_LayerLink;
                Assert.Equal(new[] { "DE", "EN" }, links.Cast<object[]>().Select(l => l[1].ToString()));
            }
        }

        [Fact]
        public void TheLayerFlyoutCreatesTheMissingLayersAndShowsOneLayer()
        {
            using (var host = new Host())
            {
                SwDocument drawing = host.Open(Host.Drawing());
                drawing.Data.Layers.Clear();
                host.Addin.Flyout_Sprachlayer();
                var flyout = ((SwCommandManager)host.App.GetCommandManager(1)).Flyouts.Values.Single();
                Assert.Equal(new[] { "TranslateAndExport", "ShowLayerCB_1_CallBack", "ShowLayerCB_2_CallBack" }, flyout.Items.Select(i => i.callback));
                Assert.Equal(new[] { "DE", "EN" }, drawing.Data.Layers.Select(l => l.Name));
                host.Addin.ShowLayerCB_2_CallBack();
                Assert.Equal(new[] { false, true }, drawing.Data.Layers.Select(l => l.Visible));
            }
        }
    }
}
