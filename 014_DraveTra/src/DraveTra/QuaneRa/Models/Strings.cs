namespace DraveTra.QuaneRa.Models
{
    /// <summary>
    /// Texts of the ISO 21920 symbols: the sort prefix, the "max" rule and the profile angle.
    /// </summary>
    public static class Strings
    {
        public const string ISO_SORT_PREFIX = "Rz";
        public const string ISO_ROUGHNESS_MAX = "max";
        public const string ISO_PROFILE_ANGLE_FORMAT = "{0}°";
    }
}
