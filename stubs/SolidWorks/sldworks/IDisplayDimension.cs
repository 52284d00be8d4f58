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
        object GetHoleCalloutVariables();
        DisplayDimension GetNext3();
        int GetPrimaryPrecision();
        int GetPrimaryPrecision2();
        string GetText(int WhichText);
        bool GetUseDocPrecision();
        bool IsHoleCallout();
        bool ShowDimensionValue { get; set; }
        int Type2 { get; }
    }
}
