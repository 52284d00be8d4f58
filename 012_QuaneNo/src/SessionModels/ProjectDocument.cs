using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using QuaneNo;
namespace SessionModels {
    /// <summary>
    /// File-level property names and values pair by index, as do configuration names and
    /// configurations.
    /// </summary>
    internal class ProjectDocument {
        /// <summary>Filename</summary>
        public string FilePath;
        /// <summary>
        /// Date that the file property information was last text updated
        /// </summary>
        public DateTime LastModified;

        public bool IsEditable;

        public bool IsLocked;

        /// <summary>
        /// Index of the selected configuration
        /// </summary>
        public int SelectedIndex;
        public List<string> PropertyNames;
        public List<cProperty> PropertyValues;
        public List<string> ConfigNames;
        public List<cConfig> Configurations;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public ProjectDocument(string filePath, bool isEditable, bool isLocked) {
            // A value of -1 means no configuration is selected. Check it before indexing
            // Configurations, because the list starts empty.
            SelectedIndex = -1;
            // Room for 1000 file-level properties is reserved up front.
            PropertyNames = new List<string>(1000);
            PropertyValues = new List<cProperty>(1000);
            ConfigNames = new List<string>();
            Configurations = new List<cConfig>();
            FilePath = filePath;
            IsEditable = isEditable;
            IsLocked = isLocked;
        }

        /// <summary>
        /// True where two paths name the same file: the same text with either separator, in any
        /// letter case (as Windows compares paths).
        /// </summary>
        public static bool PathEquals(string first, string second) {
            return string.Equals(first?.Replace('/', '\\'), second?.Replace('/', '\\'), StringComparison.OrdinalIgnoreCase);
        }
    }
} // End Namespace
