namespace QuaneNo
{
    /// <summary>Pairs of a file path and the item read from that file.</summary>
    internal static class FileItemPairs
    {
        internal class FileItemPair<TFile, TItem>
        {
            public FileItemPair(TFile file, TItem item)
            {
                File = file;
                Item = item;
            }

            public TFile File { get; }

            public TItem Item { get; }
        }
    }
}
