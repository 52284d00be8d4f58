// Stand-in for the SolidWorks API interface IPropertyManagerPage2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPage2
    {
        object AddGroupBox(int Id, string Caption, int Options);
        void Close(bool Okay);
        int Show();
    }
}
