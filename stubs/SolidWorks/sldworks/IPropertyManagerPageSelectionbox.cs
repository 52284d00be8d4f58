// Stand-in for the SolidWorks API interface IPropertyManagerPageSelectionbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageSelectionbox
    {
        bool AllowMultipleSelectOfSameEntity { get; set; }
        int ItemCount { get; }
        int Mark { get; set; }
        void SetSelectionFilters(object Filters);
        void SetSelectionFocus();
        int Style { get; set; }
    }
}
