// Stand-in for a SolidWorks CommandTab of the command manager.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCommandTab : CommandTab
    {
        public SwCommandTab(int docType, string name)
        {
            DocType = docType;
            Name = name;
        }

        public bool AddSeparator(CommandTabBox Box, int Id)
        {
            Separators.Add(Id);
            return true;
        }

        public List<SwCommandTabBox> Boxes { get; } = new List<SwCommandTabBox>();

        /// <summary>Separators added, by the toolbar id they stand before.</summary>
        public List<int> Separators { get; } = new List<int>();
        public int DocType { get; }
        public string Name { get; set; }

        public CommandTabBox AddCommandTabBox()
        {
            var box = new SwCommandTabBox();
            Boxes.Add(box);
            return box;
        }
    }
}
