// Stand-in for the SolidWorks API interface IDisplayDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks IDisplayDimension interface. As an interface, it holds
    /// no behavior.
    /// </summary>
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
        string GetLowerText();
        DisplayDimension GetNext3();
        DisplayDimension GetNext5();
        bool GetOverride();
        int GetPrimaryPrecision();
        int GetPrimaryPrecision2();
        int GetPrimaryTolPrecision2();
        string GetText(int WhichText);
        int GetTextFormatItems(int WhichText, out object TokensDefinition, out object TokensEvaluated);
        bool GetUseDocPrecision();
        bool Inspection { get; set; }
        bool IsHoleCallout();
        bool IsReferenceDim();
        bool SetLowerText(string Text);
        void SetText(int WhichText, string Text);
        bool ShowDimensionValue { get; set; }
        int Type2 { get; }
    }
}
