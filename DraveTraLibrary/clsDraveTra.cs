namespace DraveTraLibrary
{
    /// <summary>Registry places of the tools (paths under HKEY_CURRENT_USER).</summary>
    public static class clsDraveTra
    {
        /// <summary>The key under which the AutoExport add-in keeps its options.</summary>
        public const string sREGISTRY_PATH_AUTOEXPORT = @"SOFTWARE\DraveTra\PWTools\PWAutoExport";
    }
}
