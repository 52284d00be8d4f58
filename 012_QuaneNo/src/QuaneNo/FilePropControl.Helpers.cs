using System;
using System.Data;
using System.Windows.Forms;

namespace QuaneNo
{
    public partial class FilePropControl : UserControl
    {
        /// <summary>True for a cell value that holds nothing: null, DBNull or an empty text.</summary>
        private static bool IfNull(object value)
        {
            return value == null || value == DBNull.Value || value.ToString().Length == 0;
        }

        /// <summary>
        /// The column of the configuration table being filled, and the name tests that find its
        /// property among the configuration's or cut-list item's property names (case-insensitive).
        /// </summary>
        private sealed class ConfigColumnState
        {
            public DataColumn TargetColumn;

            internal bool MatchesTargetColumn1(string name)
            {
                return name.ToLower().Equals(TargetColumn.ColumnName.ToLower());
            }

            internal bool MatchesTargetColumn2(string name)
            {
                return name.ToLower().Equals(TargetColumn.ColumnName.ToLower());
            }

            internal bool MatchesTargetColumn3(string name)
            {
                return name.ToLower().Equals(TargetColumn.ColumnName.ToLower());
            }

            internal bool MatchesTargetColumn4(string name)
            {
                return name.ToLower().Equals(TargetColumn.ColumnName.ToLower());
            }

            internal bool MatchesTargetColumn5(string name)
            {
                return name.ToLower().Equals(TargetColumn.ColumnName.ToLower());
            }
        }
    }
}
