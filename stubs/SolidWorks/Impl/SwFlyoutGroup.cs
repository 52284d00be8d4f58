// Stand-in for a SolidWorks FlyoutGroup of the command manager: its command items.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwFlyoutGroup : FlyoutGroup
    {
        public SwFlyoutGroup(int userId, string title, string callback)
        {
            UserId = userId;
            Title = title;
            Callback = callback;
        }

        public string Callback { get; }

        /// <summary>Flyout command ids follow the command groups' numbering (see SwCommandGroup).</summary>
        public int CmdID => (UserId + 1) * 1000;

        public int FlyoutType { get; set; }

        public List<(string name, string callback, string enable)> Items { get; } = new List<(string, string, string)>();

        public string Title { get; }

        public int UserId { get; }

        /// <summary>
        /// Hint and ImageIndex are dropped in this stub; SolidWorks uses them for the item's
        /// tooltip and icon.
        /// </summary>
        public int AddCommandItem(string Name, string Hint, int ImageIndex, string CallbackFunction, string UpdateCallbackFunction)
        {
            Items.Add((Name, CallbackFunction, UpdateCallbackFunction));
            return Items.Count - 1;
        }

        public bool RemoveAllCommandItems()
        {
            Items.Clear();
            return true;
        }

        public bool RemoveCommandItem(int Index)
        {
            if (Index < 0 || Index >= Items.Count)
                return false;
            Items.RemoveAt(Index);
            return true;
        }
    }
}
