namespace DraveTraLibrary
{
    /// <summary>The data folders that GetDataPath hands out by kind; the name of a member is
    /// its folder under the product's data path (without the leading "e").</summary>
    public enum eDataPath
    {
        eTemplate
    }
}
