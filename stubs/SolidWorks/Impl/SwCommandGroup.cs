// Stand-in for a SolidWorks CommandGroup: the command items (name, callback, enable method)
// that an add-in registers.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCommandGroup : CommandGroup
    {
        public SwCommandGroup(int userId, string title)
        {
            UserId = userId;
            Title = title;
        }

        public bool Activated { get; private set; }
        public int AddCommandItem(string Name, int Position, string HintString, string ToolTip, int ImageListIndex, string CallbackFunction, string EnableMethod, int UserID) => AddCommandItem2(Name, Position, HintString, ToolTip, ImageListIndex, CallbackFunction, EnableMethod, UserID, 3);

        public IndexedProperty<int> CommandID => new IndexedProperty<int>((index, unused) => get_CommandID(index), (index, unused, value) => throw new System.NotSupportedException());
        public bool HasMenu { get; set; }
        public bool HasToolbar { get; set; }
        public object IconList { get; set; }
        public List<(string name, string callback, string enable)> Items { get; } = new List<(string, string, string)>();
        public string LargeIconList { get; set; }
        public string LargeMainIcon { get; set; }
        public object MainIconList { get; set; }
        public int ShowInDocumentType { get; set; }
        public string SmallIconList { get; set; }
        public string SmallMainIcon { get; set; }
        public string Title { get; }
        /// <summary>The group's toolbar: its user id.</summary>
        public int ToolbarId => UserId;
        public int UserId { get; }

        /// <summary>
        /// Only records the call and returns true; unlike SolidWorks, no menu or toolbar is built.
        /// </summary>
        public bool Activate()
        {
            Activated = true;
            return true;
        }

        /// <summary>
        /// Only the name, callback and enable method are kept. Position, hint, tooltip, image
        /// index, user id and menu/toolbar option are ignored, and the result is the item's index
        /// in Items.
        /// </summary>
        public int AddCommandItem2(string Name, int Position, string HintString, string ToolTip, int ImageListIndex, string CallbackFunction, string EnableMethod, int UserID, int MenuTBOption)
        {
            Items.Add((Name, CallbackFunction, EnableMethod));
            return Items.Count - 1;
        }

        /// <summary>Command ids are numbered from the group's id, 1000 apart per group.</summary>
        public int get_CommandID(int Index) => (UserId + 1) * 1000 + Index;
    }
}
