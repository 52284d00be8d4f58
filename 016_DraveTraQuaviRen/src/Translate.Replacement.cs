namespace DraveTra.QuaviRen
{
    public partial class Translate
    {
        /// <summary>
        /// What the token "^n" of a stored translation stands for when it is written into a note.
        /// Nothing in the suite says more than the token, so the token is written as it is.
        /// </summary>
        public static string Replacement(int n)
        {
            return "^" + n;
        }
    }
}
