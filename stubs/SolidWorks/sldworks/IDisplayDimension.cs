// Stand-in for the SolidWorks API interface IDisplayDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayDimension
    {
        bool Diametric { get; set; }
        Annotation GetAnnotation();
        object GetDimension();
        object GetHoleCalloutVariables();
        DisplayDimension GetNext3();
        int GetPrimaryPrecision2();
        string GetText(int WhichText);
        bool IsHoleCallout();
        int Type2 { get; }
    }
}
