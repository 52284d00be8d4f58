// Stand-in for the SolidWorks API interface IDisplayDimension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayDimension
    {
        bool Diametric { get; set; }
        Annotation GetAnnotation();
        object GetDimension();
        object GetHoleCalloutVariables();
        string GetLowerText();
        DisplayDimension GetNext3();
        DisplayDimension GetNext5();
        int GetPrimaryPrecision2();
        string GetText(int WhichText);
        int GetTextFormatItems(int WhichText, out object TokensDefinition, out object TokensEvaluated);
        bool IsHoleCallout();
        bool SetLowerText(string Text);
        void SetText(int WhichText, string Text);
        int Type2 { get; }
    }
}
