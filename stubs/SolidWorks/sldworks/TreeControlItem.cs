// Stand-in for the SolidWorks API interface TreeControlItem (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface TreeControlItem
    {
        TreeControlItem GetFirstChild();
        TreeControlItem GetNext();
        object Object { get; }
        int ObjectType { get; }
    }
}
