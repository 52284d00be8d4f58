namespace ZalreDor
{
    // Placeholder for the obfuscator's hidden-string accessor: its string table is not in the
    // repository, so each string reads as "#" and its number; nothing is decoded.
    public static class StringResources
    {
        public static string Get(int id)
        {
            return "#" + id;
        }
    }
}
