namespace DraveTra.QuaviRen.Kernel
{
    /// <summary>
    /// What cQuaviRen.CheckLayer reports about the language layers: none = the user declined to
    /// create the missing layers (the "No" answer, swMbHitNo), so there is no layer to insert on.
    /// </summary>
    public enum SW_Layer
    {
        none = 3
    }
}
