/*
 * Holds the English texts the rule dialogs show, as read-only static tables built once when each
 * holder class is first used. KeyedTexts wraps a key-to-text dictionary and answers a lookup with
 * the stored text, or with the key itself when no entry exists. NumberedTexts builds its text from
 * the number alone. GlobalsTexts is a bag of named strings: Globals.General, Multi and Single each
 * fill only some of its properties, so whichever ones a holder leaves out stay null. STR and
 * Global.Static hold further keyed tables.
 */
using System.Collections.Generic;

namespace QuaneNo
{
    /// <summary>
    /// The texts of the rule dialogs, in the several localisation helpers their files name: keyed
    /// tables (texts worked out from their keys), a numbered table (whose table is not in the
    /// repository: it returns a neutral placeholder made from the number), and the separators the
    /// dialogs split their entries on.
    /// </summary>
    internal class KeyedTexts
    {
        /// <summary>
        /// Holds the caller's dictionary by reference: the constructor does not copy it, so later
        /// changes to that dictionary show through.
        /// </summary>
        private readonly Dictionary<string, string> texts;

        internal KeyedTexts(Dictionary<string, string> texts)
        {
            this.texts = texts;
        }

        /// <summary>
        /// Delegates to GetString, so STR.COMMON["ATTENTION"] and STR.COMMON.GetString("ATTENTION")
        /// both give "Attention".
        /// </summary>
        internal string this[string key] => GetString(key);

        internal string GetString(string key)
        {
            string text;
            // The lookup uses the dictionary's default, case-sensitive comparer. A missing key
            // comes back unchanged, so STR.COMMON["attention"] returns "attention", not
            // "Attention". A null key makes TryGetValue throw ArgumentNullException.
            return texts.TryGetValue(key, out text) ? text : key;
        }
    }

    /// <summary>A numbered text table that is not in the repository: "#" and the number.</summary>
    internal class NumberedTexts
    {
        internal string GetString(int id)
        {
            // The text is "#" followed by the number, for example GetString(12) gives "#12" and
            // GetString(-3) gives "#-3".
            return "#" + id;
        }
    }

    internal static class Global
    {
        internal static class Static
        {
            /// <summary>
            /// Keys not listed here fall back to the key text through GetString, so
            /// Resource_Instance["strMsg05"] would return "strMsg05".
            /// </summary>
            internal static readonly KeyedTexts Resource_Instance = new KeyedTexts(new Dictionary<string, string>
            {
                { "MESSAGE_TITLE", "File Properties" },
                { "strFormText_AllPropertiesInAllCfgs", "Copy a property in all configurations" },
                { "strFormText_AllPropertiesNoCfg", "Copy a file property" },
                { "strFormText_PropertyInConfig", "Copy a property in a configuration" },
                { "strFormText_PropInCutList", "Copy a property in a cut-list item" },
                { "strMsg01_AllFieldsEmptyExcludeListMustBeFilled", "All fields are empty: the exclude list must be filled." },
                { "strMsg02_PropertyNameCantBeEmpty", "The property name can't be empty." },
                { "strMsg03_CutListNameCantBeEmpty", "The cut-list item name can't be empty." },
                { "strMsg04_ConfigNameCantBeEmpty", "The configuration name can't be empty." },
                { "strMsg7_EntryMustContainEqualSign", "Each entry must contain an equal sign (configuration=property)." },
                { "strMsg9_EntryMustContainEqualSignWithCLs", "Each entry must contain an equal sign (cut-list item=property)." },
            });
        }
    }

    internal static class GlobalVariablesRW
    {
        /// <summary>Encloses the text put between merged property values.</summary>
        internal const string PropertySeparator = "\"";
    }

    /// <summary>
    /// Every property starts as null, and only the initialisers below set any of them.
    /// </summary>
    internal class GlobalsTexts
    {
        internal string boxWarning { get; set; }
        internal string getPropertyValue_Name { get; set; }
        internal string listSplitter { get; set; }
        internal string posOnCutLists { get; set; }
        internal string posOnFileConfigurations { get; set; }
        internal string warn_allFieldsIsEmpty { get; set; }
        internal string warn_ConfigNameIsEmpty { get; set; }
        internal string warn_CutListNameIsEmpty { get; set; }
        internal string warn_excludeConfigsAreEmpty { get; set; }
        internal string warn_propertyNameIsEmpty { get; set; }
        internal string warn_propertyValueIsEmpty { get; set; }
    }

    internal static class Globals
    {
        internal static class General
        {
            /// <summary>
            /// Only this holder sets listSplitter to ";", so Multi.Default.listSplitter and
            /// Single.Default.listSplitter are null.
            /// </summary>
            internal static readonly GlobalsTexts Default = new GlobalsTexts
            {
                boxWarning = "Warning",
                getPropertyValue_Name = "Property value",
                listSplitter = ";",
                warn_allFieldsIsEmpty = "All fields are empty.",
                warn_propertyNameIsEmpty = "The property name is empty.",
                warn_propertyValueIsEmpty = "The property value is empty.",
            };
        }

        internal static class Multi
        {
            /// <summary>
            /// Sets three of the eleven properties. Its warn_excludeConfigsAreEmpty has the same
            /// text as the one in Single.
            /// </summary>
            internal static readonly GlobalsTexts Default = new GlobalsTexts
            {
                posOnCutLists = " (cut-list items)",
                warn_CutListNameIsEmpty = "The cut-list item name is empty.",
                warn_excludeConfigsAreEmpty = "The exclude list is empty",
            };
        }

        internal static class Single
        {
            /// <summary>
            /// getPropertyValue_Name here differs from the one in General ("Property value in the
            /// configuration" versus "Property value"), so which holder a caller reads decides the
            /// label.
            /// </summary>
            internal static readonly GlobalsTexts Default = new GlobalsTexts
            {
                getPropertyValue_Name = "Property value in the configuration",
                posOnFileConfigurations = " (configurations)",
                warn_ConfigNameIsEmpty = "The configuration name is empty.",
                warn_excludeConfigsAreEmpty = "The exclude list is empty",
            };
        }
    }

    internal static class sloc1
    {
        /// <summary>
        /// One shared instance with no state, so any caller can use it.
        /// </summary>
        internal static readonly NumberedTexts lx = new NumberedTexts();
    }

    internal static class STR
    {
        internal static readonly KeyedTexts COMMON = new KeyedTexts(new Dictionary<string, string>
        {
            { "ATTENTION", "Attention" },
        });

        /// <summary>
        /// The four keys all begin with "TA_MESSAGE_". Any other key falls back to itself.
        /// </summary>
        internal static readonly KeyedTexts QUANENO = new KeyedTexts(new Dictionary<string, string>
        {
            { "TA_MESSAGE_NO_CONFIG_NAME", "Enter a configuration name." },
            { "TA_MESSAGE_NO_ENTRY_AVAILABLE", "No entry available." },
            { "TA_MESSAGE_NO_REPLACE_TEXT", "Enter the replacement text." },
            { "TA_MESSAGE_NO_SEARCH_TEXT", "Enter the text to search for." },
        });
    }
}
