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
    
        /// <summary>The ODBC database: the private MariaDB behind the DSN QuaviRenTest (.ci/run).</summary>
        private static void OdbcDatabase(Host host)
        {
            Microsoft.Win32.Registry.SetValue(Host.Options, "DSN", "QuaviRenTest");
            Microsoft.Win32.Registry.SetValue(Host.Options, "UserName", CryptHelper.Crypt("quaviren", "password", CryptHelper.CryptType.Encrypt));
            Microsoft.Win32.Registry.SetValue(Host.Options, "Password", CryptHelper.Crypt("quaviren", "password", CryptHelper.CryptType.Encrypt));
            using (var connection = new System.Data.Odbc.OdbcConnection("DSN=QuaviRenTest"))
            {
                connection.Open();
                foreach (string sql in new[] { "DROP TABLE IF EXISTS [TABLE_Translate_Data]", "CREATE TABLE [TABLE_Translate_Data] ([ID] INT, [TextDE] VARCHAR(200), [TextEN] VARCHAR(200))" })
                    new System.Data.Odbc.OdbcCommand(sql, connection).ExecuteNonQuery();
            }
        }

        [Fact]
        public void AnotherProgramAsksForTheLanguages()
        {
            using (var host = new Host("ODBC", OdbcDatabase))
            {
                DraveTra.QuaviRen.Interface.IQuaviRen api = new DraveTra.QuaviRen.Interface.icQuaviRen(host.App, true);
                Assert.True(api.GetLanguages(out string languages));
                Assert.Equal("DE,EN", languages);
            }
        }
    }
}
