namespace DraveTra.QuaneRa.Interface
{
    /// <summary>
    /// What other programs call on the surface finish kernel (implemented by icQuaneRa).
    /// </summary>
    public interface IQuaneRa
    {
        bool CreateSymbols(string INIFilename, bool AllSheets);

        bool UpdateSymbols(string INIFilename, bool AllSheets);

        bool RemoveSymbols(bool AllSheets);
    }
}
