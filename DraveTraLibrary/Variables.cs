namespace DraveTraLibrary
{
    /// <summary>Shared values of the library's dialogs.</summary>
    public static class Variables
    {
        /// <summary>The library's numbered text table. The table itself is not in the
        /// repository, so Get returns a neutral placeholder made from the number ("#1574"), not
        /// the text.</summary>
        public static class Language
        {
            public static string Get(int id)
            {
                return "#" + id;
            }
        }
    }
}
