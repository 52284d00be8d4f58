// Stand-in for SolidWorksTools.SwAddinAttribute of the SolidWorks add-in template: title,
// description and start-up flag that registration writes.
using System;

namespace SolidWorksTools
{
    [AttributeUsage(AttributeTargets.Class)]
    public class SwAddinAttribute : Attribute
    {
        public string Description { get; set; }
        public bool LoadAtStartup { get; set; }
        public string Title { get; set; }
    }
}
