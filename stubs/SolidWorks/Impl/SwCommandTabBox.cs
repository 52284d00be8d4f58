// Stand-in for a SolidWorks CommandTabBox: the command ids shown in it.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwCommandTabBox : CommandTabBox
    {
        public List<int> CommandIds { get; } = new List<int>();

        public bool AddCommands(object CommandIDs, object TextDisplayStyles)
        {
            CommandIds.AddRange((int[])CommandIDs);
            return true;
        }
    }
}
