namespace QuaneNo
{
    /// <summary>
    /// The program's shared members, imported with "using static" by the start-up code, the main
    /// form and the grid filter; none of them reads a member of it.
    /// </summary>
    internal static class clsMain
    {
    }
}
