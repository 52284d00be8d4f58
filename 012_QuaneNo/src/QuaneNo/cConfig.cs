using System.Collections.Generic;

namespace QuaneNo {
    public class cConfig {
        ///<summary>Configuration name</summary>
        public string Name;

        ///<summary>Configuration property names</summary>
        public List<string> ConfigPropertyNames;

        ///<summary>Configuration property values</summary>
        public List<cProperty> ConfigPropertyValues;

        ///<summary>Configuration cutlist item names</summary>
        public List<string> CutlistItemNames;

        ///<summary>Configuration cutlist item values</summary>
        public List<cCutlistItem> CutlistItemValues;
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="Name">Configuration name</param>
        public cConfig(string Name) {
            // Property names and values are parallel lists: the value for a name sits at the same
            // index. Both start with room for 1000 entries, so they grow without reallocating
            // until then.
            ConfigPropertyNames = new List<string>(1000);
            ConfigPropertyValues = new List<cProperty>(1000);
            // Cut-list names pair by index with cut-list items in the same way.
            CutlistItemNames = new List<string>();
            CutlistItemValues = new List<cCutlistItem>();
            this.Name = Name;
        }
    }
}
