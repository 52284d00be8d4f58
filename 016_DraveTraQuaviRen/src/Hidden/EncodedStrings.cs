// The obfuscator's string accessor: its table is not in the repository. Returns a neutral
// placeholder made from the argument ("#" + id); nothing is decoded.
namespace DraveTra.QuaviRen.EncodedStrings
{
    internal static class Table
    {
        internal static string Get(int id)
        {
            return "#" + id;
        }
    }
}
