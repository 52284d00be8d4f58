// Stand-in for the SolidWorks API interface IPropertyManagerPageTab (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageTab
    {
        dynamic AddGroupBox(int Id, string Caption, int Options);
    }
}
