// Stand-in for the SolidWorks API interface IPropertyManagerPageSelectionbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageSelectionbox
    {
        bool AllowMultipleSelectOfSameEntity { get; set; }
        object Callout { get; set; }
        object GetSelectedItems();
        int ItemCount { get; }
        int Mark { get; set; }
        bool SetCalloutLabel(string Label);
        void SetSelectionFilters(object Filters);
        void SetSelectionFocus();
        bool SingleEntityOnly { get; set; }
        int Style { get; set; }
    }
}
