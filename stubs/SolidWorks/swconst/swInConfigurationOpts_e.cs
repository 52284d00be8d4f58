// Stand-in for the SolidWorks API enumeration swInConfigurationOpts_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swInConfigurationOpts_e
    {
        swConfigPropertySuppressFeatures = 0,
        swThisConfiguration = 1,
        swAllConfiguration = 2,
        swSpecifyConfiguration = 3,
    }
}
