// Stand-in for the SolidWorks API interface IDisplayData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks IDisplayData interface, with no implementation.
    /// </summary>
    public interface IDisplayData
    {
        object GetArcAtIndex2(int Index);
        int GetArcCount();
        int GetArrowHeadCount();
        int GetEllipseCount();
        object GetLineAtIndex3(int Index);
        int GetLineCount();
        int GetParabolaCount();
        int GetPolygonCount();
        int GetPolyLineCount();
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        double GetTextInBoxWidthAtIndex(int Index);
        double GetTextLineSpacingAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
        int GetTriangleCount();
    }
}
