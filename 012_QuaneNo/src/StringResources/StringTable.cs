// The obfuscator's string table accessor: its table is not in the repository. It decodes
// nothing and returns a neutral placeholder made from its argument ("#" and the id).
namespace StringResources
{
    internal static class StringTable
    {
        internal static string LookupString(int id)
        {
            return "#" + id;
        }
    }
}
