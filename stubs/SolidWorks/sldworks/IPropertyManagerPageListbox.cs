// Stand-in for the SolidWorks API interface IPropertyManagerPageListbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageListbox
    {
        int AddItems(object Texts);
        void Clear();
        dynamic GetSelectedItems();
        short Height { get; set; }
        int ItemCount { get; }
        int Style { get; set; }
        string this[short Item] { get; }
    }
}
