// Stand-in for the SolidWorks CommandManager of one add-in: its command groups and tabs.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCommandManager : CommandManager
    {
        public Dictionary<int, SwCommandGroup> Groups { get; } = new Dictionary<int, SwCommandGroup>();

        public List<SwCommandTab> Tabs { get; } = new List<SwCommandTab>();

        public CommandTab AddCommandTab(int DocType, string Name)
        {
            var tab = new SwCommandTab(DocType, Name);
            Tabs.Add(tab);
            return tab;
        }

        public ICommandGroup CreateCommandGroup2(int UserID, string Title, string ToolTip, string Hint, int Position, bool IgnorePreviousVersion, ref int Errors)
        {
            var group = new SwCommandGroup(UserID, Title);
            Groups[UserID] = group;
            Errors = 0;
            return group;
        }

        public CommandTab GetCommandTab(int DocType, string Name) => Tabs.FirstOrDefault(t => t.DocType == DocType && t.Name == Name);

        /// <summary>Nothing is kept between runs, so no earlier group is found.</summary>
        public bool GetGroupDataFromRegistry(int UserID, out object IdObject)
        {
            IdObject = null;
            return false;
        }

        public bool RemoveCommandGroup(int UserID) => Groups.Remove(UserID);

        public bool RemoveCommandGroup2(int UserID, bool RuntimeOnly) => Groups.Remove(UserID);

        public bool RemoveCommandTab(ICommandTab Tab) => Tabs.Remove(Tab as SwCommandTab);
    }
}
