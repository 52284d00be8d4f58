// Stand-in for the controls of a SolidWorks PropertyManager page (text box, check box, option,
// button, bitmap button, label, combo box, selection box, number box, list box, window from
// handle): their state. Setting a
// value as the user does (Click, Type, Choose) calls the page handler as SolidWorks would.
using System.Collections.Generic;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;

namespace SolidWorks.Interop.Impl
{
    public class SwPropertyManagerPageControl : PropertyManagerPageTextbox, PropertyManagerPageCheckbox, PropertyManagerPageOption,
        PropertyManagerPageButton, PropertyManagerPageBitmapButton, PropertyManagerPageLabel, PropertyManagerPageCombobox,
        PropertyManagerPageSelectionbox, PropertyManagerPageNumberbox, PropertyManagerPageListbox, PropertyManagerPageWindowFromHandle,
        PropertyManagerPageControl
    {
        private readonly SwPropertyManagerPage page;

        public SwPropertyManagerPageControl(SwPropertyManagerPage page, int id, short controlType, string caption, string tip)
        {
            this.page = page;
            Id = id;
            ControlType = controlType;
            Caption = caption;
            Tip = tip;
        }

        public bool AllowMultipleSelectOfSameEntity { get; set; }

        public bool AllowSelectInMultipleBoxes { get; set; }

        public string Bitmap { get; private set; }
        public string Caption { get; set; }
        public bool Checked { get; set; }
        public void Clear()
        {
            Items.Clear();
            CurrentSelection = -1;
        }

        public short ControlType { get; }
        public short CurrentSelection { get; set; } = -1;
        /// <summary>Removes the item; answers the number of items left, -1 for no such item.</summary>
        public int DeleteItem(short Item)
        {
            if (Item < 0 || Item >= Items.Count)
                return -1;
            Items.RemoveAt(Item);
            return Items.Count;
        }

        public bool Enabled { get; set; } = true;
        /// <summary>The selected list items (the current selection), null when none is.</summary>
        public dynamic GetSelectedItems() => CurrentSelection < 0 ? null : new short[] { CurrentSelection };

        public short Height { get; set; }
        public int Id { get; }
        public int ItemCount => Items.Count;

        public List<string> Items { get; } = new List<string>();
        public int Mark { get; set; }

        public int[] SelectionFilters { get; private set; }

        public bool SetPictureLabelByName(string ColorBitmap, string MaskBitmap)
        {
            Bitmap = ColorBitmap;
            return true;
        }

        public void SetSelectionColor(bool UseSystemDefault, int Color)
        {
        }

        public bool SetSelectionFilters(object Filters)
        {
            SelectionFilters = (int[])Filters;
            return true;
        }

        public void SetSelectionFocus()
        {
        }

        /// <summary>Shows the window of the handle in the control (the host lists it).</summary>
        public bool SetWindowHandlex64(long Handle)
        {
            WindowHandle = Handle;
            return true;
        }

        public bool SingleEntityOnly { get; set; }

        public int Style { get; set; }

        public string Text { get; set; } = "";
        /// <summary>The text of a combo box item.</summary>
        public string this[short Item] => Item >= 0 && Item < Items.Count ? Items[Item] : "";

        public string Tip { get; set; }
        public double Value { get; set; }
        public short Width { get; set; }

        public void AddItems(object Texts) => Items.AddRange(Texts as string[] ?? new[] { (string)Texts });

        int IPropertyManagerPageListbox.AddItems(object Texts)
        {
            AddItems(Texts);
            return Items.Count;
        }

        /// <summary>The user chooses an item of a combo box.</summary>
        public void Choose(int item)
        {
            CurrentSelection = (short)item;
            page.Raise(h => h.OnComboboxSelectionChanged(Id, item), h => h.OnComboboxSelectionChanged(Id, item), h => h.OnComboboxSelectionChanged(Id, item));
        }

        /// <summary>The user clicks the control: a check box toggles, an option is set, a button is pressed.</summary>
        public void Click()
        {
            switch ((swPropertyManagerPageControlType_e)ControlType)
            {
                case swPropertyManagerPageControlType_e.swControlType_Checkbox:
                    Checked = !Checked;
                    page.Raise(h => h.OnCheckboxCheck(Id, Checked), h => h.OnCheckboxCheck(Id, Checked), h => h.OnCheckboxCheck(Id, Checked));
                    break;
                case swPropertyManagerPageControlType_e.swControlType_Option:
                    Checked = true;
                    page.Raise(h => h.OnOptionCheck(Id), h => h.OnOptionCheck(Id), h => h.OnOptionCheck(Id));
                    break;
                default:
                    page.Raise(h => h.OnButtonPress(Id), h => h.OnButtonPress(Id), h => h.OnButtonPress(Id));
                    break;
            }
        }

        public bool SetBitmapsByName2(string ColorBitmap, string MaskBitmap)
        {
            Bitmap = ColorBitmap;
            return true;
        }

        public bool SetLineTypeColorsByName2(string Bitmap, string MaskBitmap)
        {
            this.Bitmap = Bitmap;
            return true;
        }

        /// <summary>The user types into a text box.</summary>
        public void Type(string text)
        {
            Text = text;
            page.Raise(h => h.OnTextboxChanged(Id, text), h => h.OnTextboxChanged(Id, text), h => h.OnTextboxChanged(Id, text));
        }

        public long WindowHandle { get; private set; }
    }
}
