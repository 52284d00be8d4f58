// The obfuscator's string accessor: its table is not in the repository. Returns a neutral
// placeholder made from the argument ("#" + id); nothing is decoded.
namespace fsHxYJ9bNao1FEpHl3Z
{
    internal static class CvYjRQ9UpcbjFEOEJKs
    {
        internal static string GHrHpH9O2M(int id)
        {
            return "#" + id;
        }
    }
}
