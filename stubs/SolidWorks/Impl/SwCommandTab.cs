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

        public List<SwCommandTabBox> Boxes { get; } = new List<SwCommandTabBox>();
        public int DocType { get; }
        public string Name { get; set; }

        public CommandTabBox AddCommandTabBox()
        {
            var box = new SwCommandTabBox();
            Boxes.Add(box);
            return box;
        }

        /// <summary>Command ids before which a separator stands.</summary>
        public List<int> Separators { get; } = new List<int>();

        public bool AddSeparator(CommandTabBox Box, int ID)
        {
            Separators.Add(ID);
            return true;
        }
    }
}
