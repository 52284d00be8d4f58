/*
 * Class-only attribute holding a description, a title and a load-at-startup flag as public fields.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using Attribute = System.Attribute;
using Process = System.Diagnostics.Process;

namespace DraveTra.QuaneRa
{
    [System.AttributeUsage(System.AttributeTargets.Class)]
    public class SwAddinAttribute : System.Attribute
    {
        [MethodImpl(MethodImplOptions.NoInlining)] public SwAddinAttribute() 
        { 
            // Both strings start empty rather than null, unless a user of the attribute assigns
            // null.
            Description = "";
            Title = "";
        }
        public string Description;
        public string Title;
        /// <summary>
        /// The constructor leaves this unset, so it defaults to false.
        /// </summary>
        public bool LoadAtStartup;
    }
}
