using System.Collections.Generic;

namespace QuaneNo {
    /// <summary>
    /// Names, values and editable flags are three parallel lists. One index addresses the same
    /// property in all three, so add and remove entries in step.
    /// </summary>
    public class cCutlistItem {
        ///<summary>Cut-list item name</summary>
        public string Name;

        ///<summary>Cut-list item property names</summary>
        public List<string> CutlistItemPropertyNames;

        ///<summary>Cut-list item property values</summary>
        public List<cProperty> CutlistItemPropertyValues;

        ///<summary>Cut-list item property editable flags</summary>
        public List<bool> CutlistItemPropertyEditable;
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="Name">Cut-list item name</param>
        public cCutlistItem(string Name) {
            // Each list reserves room for 1000 entries up front.
            CutlistItemPropertyNames = new List<string>(1000);
            CutlistItemPropertyValues = new List<cProperty>(1000);
            CutlistItemPropertyEditable = new List<bool>(1000);
            this.Name = Name;
        }
    }
}
