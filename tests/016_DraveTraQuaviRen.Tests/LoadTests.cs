using System.Linq;
using System.Reflection;
using DraveTra.QuaviRen;
using SolidWorks.Interop.Impl;
using Xunit;

namespace QuaviRen.Tests
{
    public class LoadTests
    {
        private static bool HasCallback(object addin, string name) =>
            addin.GetType().GetMethods().Any(m => m.Name == name && m.GetParameters().Length == 0);

        [Fact]
        public void ConnectRegistersCommandsWhoseCallbacksExistAndCreatesTheTaskPane()
        {
            using (var host = new Host())
            {
                var manager = (SwCommandManager)host.App.GetCommandManager(1);
                var callbacks = manager.Groups.Values.SelectMany(g => g.Items).SelectMany(i => new[] { i.callback, i.enable })
                    .Concat(manager.Flyouts.Values.Select(f => f.Callback))
                    .Concat(host.App.MenuItems.Select(m => m.Split('|')[3])).ToList();
                Assert.Contains("ShowTranslateDrawing", callbacks);
                Assert.All(callbacks, c => Assert.True(HasCallback(host.Addin, c), c));
                Assert.IsType<InsertTextCtrl>(host.App.TaskpaneViews.Single().Control);
            }
        }
    }
}
