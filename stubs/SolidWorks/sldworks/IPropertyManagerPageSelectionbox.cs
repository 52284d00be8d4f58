// Stand-in for the SolidWorks API interface IPropertyManagerPageSelectionbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageSelectionbox
    {
        bool AllowMultipleSelectOfSameEntity { get; set; }
        bool AllowSelectInMultipleBoxes { get; set; }
        short Height { get; set; }
        int ItemCount { get; }
        int Mark { get; set; }
        void SetSelectionColor(bool UseSystemDefault, int Color);
        bool SetSelectionFilters(object Filters);
        void SetSelectionFocus();
        bool SingleEntityOnly { get; set; }
    }
}
