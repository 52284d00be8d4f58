// Stand-in for the SolidWorks API interface IPropertyManagerPageGroup (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageGroup
    {
        object AddControl(int Id, short ControlType, string Caption, short LeftAlign, int Options, string Tip);
        object AddControl2(int Id, short ControlType, string Caption, short LeftAlign, int Options, string Tip);
        int BackgroundColor { get; set; }
        bool Checked { get; set; }
        bool Expanded { get; set; }
        bool Visible { get; set; }
    }
}
