// Stand-in for a SolidWorks PropertyManagerPage2: records its groups and controls; Show does not
// block, and Close(okay) ends it as the user's OK or Cancel does, calling the handler's OnClose
// and AfterClose.
using System;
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

        public dynamic AddTab(int Id, string Label, string IconFileName, int Options)
        {
            var tab = new SwPropertyManagerPageTab(this, Id, Label);
            Tabs.Add(tab);
            return tab;
        }

        public IEnumerable<SwPropertyManagerPageControl> Controls => Groups.SelectMany(g => g.Controls);
        public List<SwPropertyManagerPageGroup> Groups { get; } = new List<SwPropertyManagerPageGroup>();
        public object Handler { get; }
        public string Message { get; private set; }

        public int Options { get; }
        public bool Pinned { get; set; }

        public bool SetMessage3(string Message, int Visibility, int Expanded, string Caption)
        {
            this.Message = Message;
            return true;
        }

        public int Show2(int Options) => Show();

        public bool Shown { get; private set; }
        public List<SwPropertyManagerPageTab> Tabs { get; } = new List<SwPropertyManagerPageTab>();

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
            int reason = (int)(okay ? swPropertyManagerPageClose_e.swPropertyManagerPageClose_Okay : swPropertyManagerPageClose_e.swPropertyManagerPageClose_Cancel);
            try
            {
                Raise(h => h.OnClose(reason), h => h.OnClose(reason), h => h.OnClose(reason));
            }
            catch (Exception error)
            {
                // As in SolidWorks, an error raised by OnClose keeps the page open.
                Shown = true;
                CloseError = error.Message;
                return;
            }
            try
            {
                Raise(h => h.AfterClose(), h => h.AfterClose(), h => h.AfterClose());
            }
            catch (Exception error)
            {
                // The host reports an error raised by AfterClose and goes on.
                Console.WriteLine("AfterClose of page " + Title + " failed: " + error.Message);
            }
            foreach (var control in Controls)
                control.ClearSelection();
        }

        /// <summary>The error the handler raised to keep the page open at the last Close.</summary>
        public string CloseError { get; private set; }

        public SwPropertyManagerPageControl Control(int id) => Controls.FirstOrDefault(c => c.Id == id);

        /// <summary>Calls the page's handler through the handler interface it implements.</summary>
        internal void Raise(Action<IPropertyManagerPage2Handler8> handler8, Action<IPropertyManagerPage2Handler9> handler9, Action<IPropertyManagerPage2Handler3> handler3 = null)
        {
            if (Handler is IPropertyManagerPage2Handler9 h9)
                handler9(h9);
            else if (Handler is IPropertyManagerPage2Handler8 h8)
                handler8(h8);
            else if (Handler is IPropertyManagerPage2Handler3 h3 && handler3 != null)
                handler3(h3);
        }

        public SwPropertyManagerPageControl FocusedSelectionbox { get; set; }

        public int Show()
        {
            Shown = true;
            Raise(h => h.AfterActivation(), h => h.AfterActivation());
            return 0;
        }

    }
}
