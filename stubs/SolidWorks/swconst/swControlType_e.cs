// Stand-in for the SolidWorks API enumeration swControlType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swControlType_e
    {
        swControlType_Label = 1,
        swControlType_Checkbox = 2,
        swControlType_Button = 3,
        swControlType_Option = 4,
        swControlType_Textbox = 5,
        swControlType_Listbox = 6,
        swControlType_Combobox = 7,
        swControlType_Numberbox = 8,
        swControlType_Selectionbox = 9,
        swControlType_ActiveX = 10,
        swControlType_BitmapButton = 11,
        swControlType_Bitmap = 12,
        swControlType_Slider = 13,
        swControlType_CheckableBitmapButton = 14,
        swControlType_WindowFromHandle = 15,
    }
}
