// Stand-in for the SolidWorks API enumeration swCommands_e (namespace swcommands; see README.md:
// stubs/SolidWorks). The parts only name the enumeration (Enum.GetName of a command ID), no member.
namespace SolidWorks.Interop.swcommands
{
    public enum swCommands_e
    {
    }
}
