namespace DraveTra.QuaneRa
{
    /// <summary>
    /// INI section and value names, and the columns of the settings' rule grid.
    /// </summary>
    public static class Constants
    {
        public const string KantenAngaben = "Kantenangaben";
        // Compared with lower-cased section names.
        public const string VerhaltensSymbolHeader = "verhaltenssymbol";
        public const string UNSPEZIFIZIERT = "unspezifiziert";
        public const string BEARBEITUNGSPFLICHTIG = "bearbeitungspflichtig";
        public const string ISACTIVE_NO = "0";
        public const string ISACTIVE_YES = "1";
        public const string MESSAGE_ISACTIVE_NO = "Nein";
        public const string MESSAGE_ISACTIVE_YES = "Ja";
        // Columns of the rule grid (ruleEnabledColumn, ruleTextColumn, ruleActiveColumn).
        public const int KLAMMER = 7;
        public const int HOEHE = 8;
        public const int VISIBLE = 9;
    }
}
