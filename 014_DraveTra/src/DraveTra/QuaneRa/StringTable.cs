// Hidden-string accessor of the obfuscator: its table is not in the repository. It decodes
// nothing and returns a neutral placeholder made from its argument ("#" and the id).
namespace DraveTra.QuaneRa.StringTable
{
    public static class StringTable
    {
        public static string Get(int id)
        {
            return "#" + id;
        }

        public static string OT6dmPHBZC(int id)
        {
            return "#" + id;
        }
    }
}
