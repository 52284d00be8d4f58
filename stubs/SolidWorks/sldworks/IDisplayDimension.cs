// Stand-in for the SolidWorks API interface IDisplayDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayDimension
    {
        int ArrowSide { get; set; }
        bool Diametric { get; set; }
        Annotation GetAnnotation();
        int GetArrowHeadStyle2(ref int Arrow1, ref int Arrow2);
        object GetDimension();
        Dimension GetDimension2(int Index);
        object GetDisplayData();
        object GetHoleCalloutVariables();
        DisplayDimension GetNext3();
        bool GetOverride();
        int GetPrimaryPrecision();
        int GetPrimaryPrecision2();
        int GetPrimaryTolPrecision2();
        string GetText(int WhichText);
        bool GetUseDocPrecision();
        bool Inspection { get; set; }
        bool IsHoleCallout();
        bool IsReferenceDim();
        bool ShowDimensionValue { get; set; }
        int Type2 { get; }
    }
}
