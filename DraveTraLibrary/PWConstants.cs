namespace DraveTraLibrary
{
    public static class PWConstants
    {
        /// <summary>Separates a dimension's name from its feature and document in a full
        /// dimension name ("D1@Sketch1@Part1.SLDPRT").</summary>
        public const string DraveTra_TolTable_FirstSeperator = "@";
    }
}
