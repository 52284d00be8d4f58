namespace DraveTra.QuaviRen.Kernel
{
    /// <summary>
    /// Registry values of the add-in (cQuaviRen.RVal); nothing reads a member of it.
    /// </summary>
    public class RegValues
    {
    }
}
