namespace ZalreDor
{
    /// <summary>The summary-information fields (swSummInfoField_e) under the names the pane reads
    /// them by.</summary>
    public static class CustomPropsNames
    {
        public const int Revision = 0;
        public const int PartNumber = 1;
        public const int Project = 2;
        public const int Description = 3;
        public const int CostCenter = 4;
        public const int Finish = 5;
        public const int Quantity = 6;
        public const int PWBeam = 7;
    }
}
