// Stand-in for the SolidWorks API interface TextFormat (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface TextFormat : ITextFormat
    {
    }
}
