/*
 * Helpers for PropertyControl that test names against an INI section's keys or values, pull
 * delimited substrings out of text, and assemble a property string from parts. The matching
 * methods either compare case-insensitively by lowering both sides or treat the section entry as a
 * Visual Basic Like pattern compared as text. FindKeyIndices records the positions of matching
 * keys, and ContainsValueAtIndices then checks values only at such positions, so keys and values
 * are paired by index. Dispose releases the designer components container.
 */
using System.Windows.Forms;

namespace QuaneNo
{
    public partial class PropertyControl : UserControl
    {
        /// <summary>
        /// Gives an empty result when baseText is empty. Otherwise it drops the last character of
        /// baseText and appends table strings with their parts in this order: primary, or secondary
        /// only when primary is empty; then extra if given; then a closing table string. For
        /// example, baseText "abc" with only extra set becomes "ab", then the extra separator and
        /// extra, then the closing string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] private void BuildPropertyString(string baseText, string extra, string primary, out string result, string secondary = "") { result = ""; if (baseText.Length > 0) { result = baseText.Substring(0, baseText.Length - 1); if (!string.IsNullOrEmpty(primary)) { result = result + global::StringResources.StringTable.LookupString(51288) + primary; } else if (!string.IsNullOrEmpty(secondary)) { result = result + global::StringResources.StringTable.LookupString(51296) + secondary; } if (!string.IsNullOrEmpty(extra)) { result = result + global::StringResources.StringTable.LookupString(51306) + extra; } result = result + global::StringResources.StringTable.LookupString(9888); } }
        /// <summary>
        /// Searches for the end delimiter only after the whole start delimiter. Each match keeps
        /// both delimiters, and the method recurses from just past the end delimiter, so matches
        /// never overlap. For "a[x]b[y]" with "[" and "]" from index 0, it finds 1..3, giving
        /// "[x]", then resumes at 4 and finds "[y]". A start with no later end stops the search.
        /// The returned count includes entries the list already held.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] private int ExtractDelimitedMatches(string startDelimiter, string endDelimiter, string text, int startIndex, ref System.Collections.Specialized.StringCollection matches) { if (matches == null) { return 0; } if (string.IsNullOrEmpty(text)) { return 0; } if (string.IsNullOrEmpty(startDelimiter)) { return 0; } if (string.IsNullOrEmpty(endDelimiter)) { return 0; } if (startIndex < 0) { return 0; } int startLength = startDelimiter.Length; int endLength = endDelimiter.Length; int startPos = text.IndexOf(startDelimiter, startIndex); if (startPos > -1) { int endPos = text.IndexOf(endDelimiter, startPos + startLength); if (endPos > -1) { string match = text.Substring(startPos, endPos - startPos + endLength); matches.Add(match); ExtractDelimitedMatches(startDelimiter, endDelimiter, text, endPos + endLength, ref matches); } } return matches.Count; }
        /// <summary>
        /// Returns false for a null or empty array. Otherwise it lowers value once and compares it
        /// with each lowered item, stopping at the first equal one.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] private bool ContainsIgnoreCase(string[] items, string value) { if (items == null) { return false; } if (items.GetLength(0) == 0) { return false; } string lowered = value.ToLower(); string[] list = items; int index = 0; for (; index < list.Length; index = index + 1) { if (list[index].ToLower() == lowered) { return true; } } return false; }
        /// <summary>
        /// With useWildcard, each key is a Like pattern that name (a document's property name) is
        /// tested against, compared as text so case is ignored; otherwise keys must equal name
        /// case-insensitively. Indices are appended to the caller's list, so the count returned
        /// includes any entries it already held.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] private int FindKeyIndices(cINISection section, string name, bool useWildcard, ref System.Collections.Generic.List<int> indices) { if (section == null) { return 0; } if (section.GetKeysExclude().GetLength(0) == 0) { return 0; } if (indices == null) { return 0; } if (string.IsNullOrEmpty(name)) { return 0; } string[] keys = section.GetKeysExclude(); int index = 0; for (; index < keys.GetLength(0); index = index + 1) { if (!useWildcard) { if (name.ToLower() == keys[index].ToLower()) { indices.Add(index); } } else if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, keys[index], Microsoft.VisualBasic.CompareMethod.Text)) { indices.Add(index); } } return indices.Count; }
        /// <summary>
        /// Returns false whenever propertyType is AllConfigs. With matchValues, values are read at
        /// each key index, so the values array is expected to be at least as long as the keys
        /// array. With useWildcard, the keys (or values) are the Like patterns and name, a
        /// configuration or cut-list item name, is tested against them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] private bool HasMatchingEntry(cINISection section, string name, bool useWildcard, bool matchValues) { if (section == null) { return false; } if (matchValues && section.GetValuesExclude().GetLength(0) == 0) { return false; } if (string.IsNullOrEmpty(name) || propertyType == PropertyControl.PropertyType_e.AllConfigs) { return false; } string[] keys = section.GetKeysExclude(); string[] values = section.GetValuesExclude(); int index = 0; for (; index < keys.GetLength(0); index = index + 1) { if (!useWildcard) { if (matchValues) { if (!(name.ToLower() == values[index].ToLower())) { continue; } return true; } if (!(name.ToLower() == keys[index].ToLower())) { continue; } return true; } if (matchValues) { if (!Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, values[index], Microsoft.VisualBasic.CompareMethod.Text)) { continue; } return true; } if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, keys[index], Microsoft.VisualBasic.CompareMethod.Text)) { return true; } } return false; }
        /// <summary>
        /// The indices are positions in the values array, matching the key positions FindKeyIndices
        /// records. Each value at those positions is compared with name case-insensitively, or used
        /// as a Like pattern when useWildcard is set. It returns true at the first match and false
        /// for an empty list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] private bool ContainsValueAtIndices(cINISection section, string name, bool useWildcard, ref System.Collections.Generic.List<int> indices) { if (section == null) { return false; } if (indices == null) { return false; } string[] values = section.GetValuesExclude(); foreach (int index in indices) { if (!useWildcard) { if (!(name.ToLower() == values[index].ToLower())) { continue; } return true; } if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, values[index], Microsoft.VisualBasic.CompareMethod.Text)) { return true; } } return false; }
        /// <summary>
        /// Disposes the designer components container only on an explicit dispose, then lets the
        /// base control release its own resources.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] protected override void Dispose(bool disposing) { if (disposing && components != null) { components.Dispose(); } base.Dispose(disposing); }
    }
}
