// Stand-in for the SolidWorks API interface INote (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks INote interface, without any behavior.
    /// </summary>
    public interface INote
    {
        Annotation GetAnnotation();
        dynamic GetAttachPos();
        dynamic GetExtent();
        object GetLeaderInfo();
        string GetName();
        dynamic GetNext();
        string GetText();
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        double GetTextLineSpacingAtIndex(int Index);
        object GetTextPoint();
        object GetTextPoint2();
        object GetTextPositionAtIndex(int Index);
        bool IsAttached();
        string PropertyLinkedText { get; set; }
        bool SetBalloon(int Style, int Size);
        bool SetName(string NameIn);
        bool SetText(string Text);
        bool SetTextJustification(int Justification);
        bool SetTextPoint(double X, double Y, double Z);
        string TagName { get; set; }
        bool TextRightToLeft { get; set; }
    }
}
