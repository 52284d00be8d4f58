// Stand-in for a group box of a SolidWorks PropertyManager page: records its controls.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwPropertyManagerPageGroup : PropertyManagerPageGroup
    {
        private readonly SwPropertyManagerPage page;

        public SwPropertyManagerPageGroup(SwPropertyManagerPage page, int id, string caption)
        {
            this.page = page;
            Id = id;
            Caption = caption;
        }

        public int BackgroundColor { get; set; }
        public string Caption { get; }
        public bool Checked { get; set; }
        public List<SwPropertyManagerPageControl> Controls { get; } = new List<SwPropertyManagerPageControl>();
        public bool Expanded { get; set; } = true;
        public int Id { get; }
        public bool Visible { get; set; } = true;

        /// <summary>
        /// LeftAlign and Options are ignored, so a control always starts visible and enabled;
        /// SolidWorks applies the alignment and those option flags.
        /// </summary>
        public object AddControl(int Id, short ControlType, string Caption, short LeftAlign, int Options, string Tip)
        {
            var control = new SwPropertyManagerPageControl(page, Id, ControlType, Caption, Tip);
            Controls.Add(control);
            return control;
        }

        public object AddControl2(int Id, short ControlType, string Caption, short LeftAlign, int Options, string Tip) => AddControl(Id, ControlType, Caption, LeftAlign, Options, Tip);
    }
}
