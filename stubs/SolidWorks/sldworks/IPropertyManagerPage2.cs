// Stand-in for the SolidWorks API interface IPropertyManagerPage2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPage2
    {
        object AddGroupBox(int Id, string Caption, int Options);
        void Close(bool Okay);
        bool SetMessage3(string Message, int Visibility, int Expanded, string Caption);
        int Show();
        int Show2(int Options);
    }
}
