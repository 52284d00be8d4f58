// The obfuscator's string accessor: the hidden texts are not in the repository. Returns a neutral
// placeholder made from the argument ("#" + text); nothing is decoded.
namespace DraveTra.QuaviRen
{
    internal static class SimpleCrypt
    {
        internal static string Decrypt(string text, string key)
        {
            return "#" + text;
        }
    }
}
