// The obfuscator's string accessor: its table is not in the repository. Returns a neutral
// placeholder made from the argument ("#" + id); nothing is decoded.
namespace DraveTra.QuaviRen
{
    internal static class StringStore
    {
        internal static string Get(int id)
        {
            return "#" + id;
        }
    }
}
