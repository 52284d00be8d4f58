// Stand-in for the SolidWorks API interface IPropertyManagerPageCombobox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageCombobox
    {
        void AddItems(object Texts);
        void Clear();
        short CurrentSelection { get; set; }
        [System.Runtime.CompilerServices.IndexerName("Item")] string this[short Index] { get; }
    }
}
