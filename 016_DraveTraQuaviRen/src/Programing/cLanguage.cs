namespace DraveTra.QuaviRen.Programing
{
    /// <summary>
    /// Status texts of the setup wizard's database steps.
    /// </summary>
    public static class cLanguage
    {
        public const string strCreateDBFile_done = "Tabelle '";
        public const string strCreateDBFile_fail = "Tabelle '";
        public const string strDBExists = "' ist vorhanden.";
        public const string strDBTable_fail = "' konnte nicht angelegt werden.";
        public const string strNotOpenDBFile = "Die Datenbank kann nicht geöffnet werden.";
    }
}
