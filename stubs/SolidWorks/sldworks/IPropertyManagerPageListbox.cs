// Stand-in for the SolidWorks API interface IPropertyManagerPageListbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageListbox
    {
        void AddItems(object Texts);
        void Clear();
        short CurrentSelection { get; set; }
        object GetSelectedItems();
        short GetSelectedItemsCount();
        string Item(short Index);
        short ItemCount { get; }
        string ItemText(short Index);
        void SetSelectedItem(short Item, bool Selected);
        int Style { get; set; }
    }
}
