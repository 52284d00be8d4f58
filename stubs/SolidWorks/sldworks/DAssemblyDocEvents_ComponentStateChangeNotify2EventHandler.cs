// Stand-in for the SolidWorks API event delegate DAssemblyDocEvents_ComponentStateChangeNotify2EventHandler (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public delegate int DAssemblyDocEvents_ComponentStateChangeNotify2EventHandler(object componentModel, string CompName, short oldCompState, short newCompState);
}
