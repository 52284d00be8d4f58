namespace QuaneNo
{
    internal static class PathExtensions
    {
        /// <summary>A path with Windows separators: every "/" becomes "\".</summary>
        internal static string NormalizeWinPath(this string path)
        {
            return path?.Replace('/', '\\');
        }
    }
}
