// Stand-in for the SolidWorks add-in interface SwManipulatorHandler2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    public interface SwManipulatorHandler2 : ISwManipulatorHandler2
    {
    }
}
