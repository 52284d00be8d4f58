// Stand-in for the SolidWorks API interface IPropertyManagerPageSelectionbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageSelectionbox
    {
        bool AllowMultipleSelectOfSameEntity { get; set; }
        bool AllowSelectInMultipleBoxes { get; set; }
        object Callout { get; set; }
        [System.Runtime.CompilerServices.IndexerName("Item")] object this[int Index] { get; }
        object GetSelectedItems();
        short Height { get; set; }
        int ItemCount { get; }
        int Mark { get; set; }
        bool SetCalloutLabel(string Label);
        void SetSelectionColor(bool UseSystemDefault, int Color);
        void SetSelectionFilters(object Filters);
        void SetSelectionFocus();
        bool SingleEntityOnly { get; set; }
        int Style { get; set; }
    }
}
