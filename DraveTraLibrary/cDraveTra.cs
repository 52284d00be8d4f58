namespace DraveTraLibrary
{
    public class cDraveTra
    {
        /// <summary>Licence modules that an add-in asks the version and licence checks for.</summary>
        public enum LicenseModules
        {
            PT_USER = 0
        }
    }
}
