namespace DraveTra.QuaneRa
{
    /// <summary>
    /// Texts of the settings' rule grid and its INI switch question. The object texts are
    /// compared with lower-cased cell values, so they are lower case.
    /// </summary>
    public static class RenderResource
    {
        public const string 对象_无对象 = "kein objekt";
        public const string 对象_带弯折的引线_不带基准 = "hinweislinie: ";
        public const string 看符方式_带线 = "Mit Linie";
        public const string 切换INI参数需要重启SW = "Die INI-Datei wird erst nach einem Neustart von SOLIDWORKS gewechselt. Wechseln?";
        public const string 是否切换INI参数 = "INI-Datei wechseln";
    }
}
