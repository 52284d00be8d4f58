// Stand-in for a tab of a SolidWorks PropertyManager page: its groups belong to the page.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwPropertyManagerPageTab : PropertyManagerPageTab
    {
        private readonly SwPropertyManagerPage page;

        public SwPropertyManagerPageTab(SwPropertyManagerPage page, int id, string label)
        {
            this.page = page;
            Id = id;
            Label = label;
        }

        public int Id { get; }

        public string Label { get; }

        public dynamic AddGroupBox(int Id, string Caption, int Options) => page.AddGroupBox(Id, Caption, Options);
    }
}
