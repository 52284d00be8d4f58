// Stand-in for the SolidWorks API interface IParameter (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IParameter
    {
        string GetStringValue();
        bool SetStringValue(string StringValue);
    }
}
