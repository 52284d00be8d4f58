namespace DraveTra.QuaneRa
{
    /// <summary>
    /// Messages of the settings dialog by id; {0} is the INI file.
    /// </summary>
    public static class PWLocalizer
    {
        public static string GetStringById(string id)
        {
            switch (id)
            {
                case "E_QUANERA_02":
                    return "Die INI-Datei {0} wurde nicht gefunden.";
                case "E_QUANERA_06":
                    return "Die INI-Datei {0} ist schreibgeschützt.";
                default:
                    return id;
            }
        }
    }
}
