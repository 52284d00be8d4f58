using System.Globalization;

namespace DraveTraLibrary
{
    public static class SolidWorksHelper
    {
        /// <summary>Configuration-name markers of the tolerance configurations: the minimum
        /// (Cost), middle (Ultra) and maximum (Primary) of the tolerances. A custom percentage
        /// goes between CostSection and UltraSection.</summary>
        public const string CostSection = "_MIN";
        public const string UltraSection = "_MID";
        public const string PrimarySection = "_MAX";

        // File-version numbers ("major release codes") of the releases up to 2012; from 2013
        // (6000) on, each release adds 1000.
        private static readonly int[] FileVersions = { 1500, 1750, 1950, 2200, 2500, 2800, 3100, 3400, 3800, 4100, 4400, 4700, 5000 };
        private static readonly string[] FileVersionYears = { "2000", "2001", "2001Plus", "2003", "2004", "2005", "2006", "2007", "2008", "2009", "2010", "2011", "2012" };

        /// <summary>The release year of a version number: a major revision (RevisionNumber's
        /// first part, 8 = 2000, 30 = 2022) or a file version as the version history and the
        /// Document Manager give it (5000 = 2012, 15000 = 2022). "" for numbers before 2000.</summary>
        public static string GetVersionYear(int version)
        {
            if (version >= 8 && version < 100)
                return (1992 + version).ToString(CultureInfo.InvariantCulture);
            if (version >= 6000)
                return (2007 + version / 1000).ToString(CultureInfo.InvariantCulture);
            for (int i = FileVersions.Length - 1; i >= 0; i--)
            {
                if (version >= FileVersions[i])
                    return FileVersionYears[i];
            }
            return "";
        }

        /// <summary>The service pack of a minor release code of the version history ("2" ->
        /// "2.0", "2.1" -> "2.1"), or the code as given when it is no number. major is the
        /// release's file version; releases before 2000 (below 1500) give "".</summary>
        public static string GetServicePack2(int major, string sp)
        {
            string code = (sp ?? "").Trim();
            if (major < 1500)
                return "";
            decimal number;
            if (!decimal.TryParse(code, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out number))
                return code;
            return number.ToString("0.0##", CultureInfo.InvariantCulture);
        }
    }
}
