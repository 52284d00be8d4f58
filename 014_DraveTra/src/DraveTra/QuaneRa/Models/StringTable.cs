// Hidden-string accessor of the obfuscator, as the models and the sheet writer call it: its table
// is not in the repository. It decodes nothing and returns the same neutral placeholder as
// DraveTra.QuaneRa.StringTable.StringTable ("#" and the id).
namespace DraveTra.QuaneRa.Models
{
    public static class StringTable
    {
        public static string Get(int id)
        {
            return DraveTra.QuaneRa.StringTable.StringTable.Get(id);
        }

        public static string OT6dmPHBZC(int id)
        {
            return DraveTra.QuaneRa.StringTable.StringTable.OT6dmPHBZC(id);
        }
    }
}
