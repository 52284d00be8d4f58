// Stand-in for a SolidWorks PropertyManagerPage2: records its groups and controls; Show does not
// block, and Close(okay) ends it as the user's OK or Cancel does, calling the handler's OnClose
// and AfterClose.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;

namespace SolidWorks.Interop.Impl
{
    public class SwPropertyManagerPage : PropertyManagerPage2
    {
        public SwPropertyManagerPage(string title, int options, object handler)
        {
            Title = title;
            Options = options;
            Handler = handler;
        }

        public IEnumerable<SwPropertyManagerPageControl> Controls => Groups.SelectMany(g => g.Controls);
        public List<SwPropertyManagerPageGroup> Groups { get; } = new List<SwPropertyManagerPageGroup>();
        public object Handler { get; }
        public int Options { get; }
        public bool Shown { get; private set; }
        public string Title { get; }

        public object AddGroupBox(int Id, string Caption, int Options)
        {
            var group = new SwPropertyManagerPageGroup(this, Id, Caption);
            Groups.Add(group);
            return group;
        }

        public void Close(bool okay)
        {
            if (!Shown)
                return;
            Shown = false;
            var handler = Handler as IPropertyManagerPage2Handler8;
            int reason = (int)(okay ? swPropertyManagerPageClose_e.swPropertyManagerPageClose_Okay : swPropertyManagerPageClose_e.swPropertyManagerPageClose_Cancel);
            handler?.OnClose(reason);
            handler?.AfterClose();
        }

        public SwPropertyManagerPageControl Control(int id) => Controls.FirstOrDefault(c => c.Id == id);

        public int Show()
        {
            Shown = true;
            (Handler as IPropertyManagerPage2Handler8)?.AfterActivation();
            return 0;
        }
    }
}
