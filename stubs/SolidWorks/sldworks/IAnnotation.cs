// Stand-in for the SolidWorks API interface IAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAnnotation
    {
        int GetArrowHeadStyleAtIndex(int Index);
        dynamic GetLeaderPointsAtIndex(int Index);
        int GetLeaderStyle();
        string GetName();
        object GetPosition();
        dynamic GetTextFormat(int Index);
        new int GetType();
        bool GetUseDocTextFormat(int Index);
        string Layer { get; set; }
        dynamic Owner { get; }
        int OwnerType { get; }
        bool Select2(bool AppendFlag, int Mark);
        bool SetPosition(double X, double Y, double Z);
        bool SetTextFormat(int Index, bool UseDoc, object TextFormat);
        int Visible { get; set; }
    }
}
