// Stand-in for the SolidWorks API interface IPropertyManagerPageNumberbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageNumberbox
    {
        void AddItems(object Texts);
        bool SetRange(int Units, double Minimum, double Maximum, double Increment, bool Inclusive);
        bool SetRange2(int Units, double Minimum, double Maximum, bool Inclusive, double Increment, double fastIncrement, double slowIncrement);
        void SetSliderParameters(int PageIncrement, int TickFrequency);
        int Style { get; set; }
        string Text { get; set; }
        double Value { get; set; }
    }
}
