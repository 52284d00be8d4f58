// Stand-in for the SolidWorks API interface IPropertyManagerPageCombobox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageCombobox
    {
        void AddItems(object Texts);
        void Clear();
        short CurrentSelection { get; set; }
        string EditText { get; set; }
        string Item(short Index);
        string ItemText(short Item);
        int Style { get; set; }
        [System.Runtime.CompilerServices.IndexerName("Entry")]
        string this[short Index] { get; }
    }
}
