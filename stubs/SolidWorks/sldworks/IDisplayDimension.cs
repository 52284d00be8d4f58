// Stand-in for the SolidWorks API interface IDisplayDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayDimension
    {
        bool Diametric { get; set; }
        Annotation GetAnnotation();
        object GetDimension();
        Dimension GetDimension2(int Index);
        object GetDisplayData();
        object GetHoleCalloutVariables();
        DisplayDimension GetNext3();
        bool GetOverride();
        int GetPrimaryPrecision2();
        int GetPrimaryTolPrecision2();
        string GetText(int WhichText);
        bool Inspection { get; set; }
        bool IsHoleCallout();
        bool IsReferenceDim();
        int Type2 { get; }
    }
}
