namespace QuaneNo
{
    /// <summary>
    /// The names of the cut-list levels the rule grids know, and the unit labels of their headers.
    /// </summary>
    internal static class PropertyIDs
    {
        internal const string Closed = "Closed";
        internal const string Default = "Default";
        internal const string DefPerWeightLabel = "kg";
        internal const string DefUnitsLabel = "mm";
        internal const string Length = "Length";
        internal const string Open = "Open";
        internal const string Prismatic = "Prismatic";
        internal const string Prismatic_Metric = "Prismatic_Metric";
        internal const string Thin = "Thin";
        internal const string Tube = "Tube";
    }
}
