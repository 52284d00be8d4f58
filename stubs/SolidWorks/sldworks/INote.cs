// Stand-in for the SolidWorks API interface INote (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface INote
    {
        Annotation GetAnnotation();
        object GetAttachPos();
        object GetExtent();
        object GetLeaderInfo();
        string GetName();
        object GetNext();
        string GetText();
        object GetTextPoint();
        object GetTextPoint2();
        bool SetBalloon(int Style, int Size);
        bool SetName(string NameIn);
        bool SetText(string TextIn);
        bool SetTextJustification(int Justification);
        bool SetTextPoint(double X, double Y, double Z);
        bool TextRightToLeft { get; set; }
    }
}
