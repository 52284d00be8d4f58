using System;
using System.Linq;
using System.Windows.Forms;
using SolidWorks.Interop.Impl;
using Xunit;
using Xunit.Abstractions;

namespace ZalreDor.Tests
{
    [Collection("registry")]
    public class Jobs
    {
        private readonly ITestOutputHelper output;

        public Jobs(ITestOutputHelper output)
        {
            this.output = output;
        }

        [Fact]
        public void PaneFollowsTheActiveDocument()
        {
            using (var host = new Host())
            {
                host.Open(Host.Part(Host.Property("Material", "S235")), "Bracket.sldprt");
                host.Dialogs.ForEach(output.WriteLine);
                Assert.Equal("Bracket", host.Control<TextBox>("Text_TitleValue").Text);
            }
        }
    }
}
