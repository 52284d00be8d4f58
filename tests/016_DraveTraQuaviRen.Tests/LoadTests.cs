/*
 * Runs the add-in inside a simulated SolidWorks host and checks what it registers and how it copes
 * with bad input. One test gathers every callback name from the command manager's groups and
 * flyouts and from the menu item strings, then uses reflection to check each against the add-in's
 * parameterless public methods. Another opens a drawing stripped of layers while console output is
 * captured. The last sets registry values and runs the stand-alone host program on its own thread.
 */
using System.Linq;
using System.Reflection;
using DraveTra.QuaviRen;
using SolidWorks.Interop.Impl;
using Xunit;

namespace QuaviRen.Tests
{
    public class LoadTests
    {
        /// <summary>
        /// Only a public method with that exact name and no parameters counts, so an overload that
        /// takes arguments does not satisfy a callback.
        /// </summary>
        private static bool HasCallback(object addin, string name) =>
            addin.GetType().GetMethods().Any(m => m.Name == name && m.GetParameters().Length == 0);

        [Fact]
        public void ConnectRegistersCommandsWhoseCallbacksExistAndCreatesTheTaskPane()
        {
            using (var host = new Host())
            {
                var manager = (SwCommandManager)host.App.GetCommandManager(1);
                // Each command item gives two names, its callback and its enable callback; menu
                // items are pipe-separated strings whose fourth field, index 3, is the callback
                // name.
                var callbacks = manager.Groups.Values.SelectMany(g => g.Items).SelectMany(i => new[] { i.callback, i.enable })
                    .Concat(manager.Flyouts.Values.Select(f => f.Callback))
                    .Concat(host.App.MenuItems.Select(m => m.Split('|')[3])).ToList();
                Assert.Contains("ShowTranslateDrawing", callbacks);
                // The name is passed as the failure message, so a callback with no matching method
                // is named in the output.
                Assert.All(callbacks, c => Assert.True(HasCallback(host.Addin, c), c));
                Assert.IsType<InsertTextCtrl>(host.App.TaskpaneViews.Single().Control);
            }
        }

        [Fact]
        public void ADrawingWithoutLayersOpensThoughTheAddinsDocumentHandlerFails()
        {
            using (var host = new Host())
            {
                // the workbook links languages to layers; the add-in's OnDocChange reads the drawing's
                // layer list, which is null, and fails: reported, as SolidWorks does, and the drawing opens
                var drawing = Host.Drawing();
                drawing.Layers.Clear();
                var output = new System.IO.StringWriter();
                System.IO.TextWriter console = System.Console.Out;
                // The host reports event failures on the console, so output is redirected to catch
                // the message; the finally restores the real writer even if the open throws.
                System.Console.SetOut(output);
                try { Assert.Same(host.Open(drawing), host.App.ActiveDoc); }
                finally { System.Console.SetOut(console); }
                Assert.Contains("event ActiveDocChangeNotify failed: ", output.ToString());
            }
        }

        [Fact]
        public void SwHostOkAnswersTheSetupWizardOnceAndGoesOn()
        {
            // With ODBC chosen and no database found, connecting starts the setup wizard, which
            // shows a message on closing.
            string folder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "QuaviRen.Tests", System.Guid.NewGuid().ToString("N"));
            System.IO.Directory.CreateDirectory(folder);
            // A fresh temporary data folder and the ODBC setting leave no database to find, which
            // makes connecting start the setup wizard.
            Microsoft.Win32.Registry.SetValue(@"HKEY_CURRENT_USER\Software\DraveTra\DataPath", "DraveTra", folder);
            Microsoft.Win32.Registry.SetValue(Host.Options, "DatabaseType", "ODBC");
            int result = -1;
            // Windows Forms dialogs need a single-threaded apartment, hence the STA thread; being
            // a background thread, a hung wizard cannot keep the test process alive.
            var thread = new System.Threading.Thread(() => result = SwHost.Program.Main(new[] { typeof(SwAddin).Assembly.Location, "--ok" })) { IsBackground = true };
            thread.SetApartmentState(System.Threading.ApartmentState.STA);
            thread.Start();
            // The 30-second join turns a wizard left waiting for input into a failed assertion
            // instead of a hung run.
            Assert.True(thread.Join(30000));
            Assert.Equal(0, result);
            System.IO.Directory.Delete(folder, true);
        }
    }
}
