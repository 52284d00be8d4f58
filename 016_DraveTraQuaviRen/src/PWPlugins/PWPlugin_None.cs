namespace PWPlugins.None
{
    /// <summary>
    /// Text helpers of the plug-in without a product type.
    /// </summary>
    public static class PWPlugin_None
    {
        /// <summary>
        /// The text without any white space (used to match column headers).
        /// </summary>
        public static string RemoveWhiteSpace(string text)
        {
            return new string(System.Array.FindAll(text.ToCharArray(), c => !char.IsWhiteSpace(c)));
        }
    }
}
