namespace DraveTraLibrary
{
    public static class GeneralFunctions
    {
        /// <summary>A flag in the form the tools keep it in the registry (DWORD 1/0) and so in
        /// the INI files dumped from there: "1" or "0".</summary>
        public static string BoolToString(bool value)
        {
            return value ? "1" : "0";
        }
    }
}
