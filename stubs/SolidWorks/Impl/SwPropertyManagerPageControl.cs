// Stand-in for the controls of a SolidWorks PropertyManager page (text box, check box, option,
// button, bitmap button, label, combo box, selection box, number box, list box, window from
// handle): their state. Setting a
// value as the user does (Click, Type, Choose) calls the page handler as SolidWorks would.
using System;
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorks.Interop.swpublished;

namespace SolidWorks.Interop.Impl
{
    public class SwPropertyManagerPageControl : PropertyManagerPageTextbox, PropertyManagerPageCheckbox, PropertyManagerPageOption,
        PropertyManagerPageButton, PropertyManagerPageBitmapButton, PropertyManagerPageLabel, PropertyManagerPageCombobox,
        PropertyManagerPageSelectionbox, PropertyManagerPageNumberbox, PropertyManagerPageListbox, PropertyManagerPageBitmap, PropertyManagerPageWindowFromHandle, PropertyManagerPageControl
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

        public bool AllowSelectInMultipleBoxes { get; set; }
        public int BackgroundColor { get; set; }
        public string Bitmap { get; private set; }
        public object Callout { get; set; }
        public string CalloutLabel { get; private set; }
        public string Caption { get; set; }
        public bool Checked { get; set; }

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

        public short Height { get; set; }
        public int Id { get; }

        public List<string> Items { get; } = new List<string>();
        /// <summary>Number box: minimum, maximum and increment set with SetRange.</summary>
        public double[] Range { get; private set; }
        /// <summary>Selection box: the names of the entities the user selected into it, in order.</summary>
        public List<string> Selection { get; } = new List<string>();
        private readonly List<(SwSelectionMgr manager, object item)> selected = new List<(SwSelectionMgr, object)>();
        public bool SingleEntityOnly { get; set; }

        public bool SetPictureLabelByName(string ColorBitmap, string MaskBitmap)
        {
            Bitmap = ColorBitmap;
            return true;
        }

        public void SetSelectionColor(bool UseSystemDefault, int Color)
        {
        }

        public int Style { get; set; }
        private string text = "";
        /// <summary>A number box's text is the value it shows.</summary>
        public string Text
        {
            get => ControlType == (short)swPropertyManagerPageControlType_e.swControlType_Numberbox ? Value.ToString() : text;
            set => text = value;
        }

        public string Tip { get; set; }
        public double Value { get; set; }
        public short Width { get; set; }
        public long WindowHandle { get; private set; }

        /// <summary>Selection box: the entity selected at the index.</summary>
        object IPropertyManagerPageSelectionbox.this[int Index] => Index >= 0 && Index < Selection.Count ? Selection[Index] : null;

        /// <summary>Selection box: the page closes, its entities leave the document's selection.</summary>
        internal void ClearSelection()
        {
            selected.ForEach(s => s.manager.Remove(s.item));
            selected.Clear();
            Selection.Clear();
        }

        /// <summary>Selection box: the user picks an entity while the box has the focus. The handler
        /// may refuse it (OnSubmitSelection); else it is selected with the box's mark and listed.</summary>
        public void Pick(SwSelectionMgr selection, object item, int type, double[] point = null, View view = null)
        {
            bool accepted = true;
            string text = "";
            page.Raise(h => accepted = h.OnSubmitSelection(Id, item, type, ref text), h => accepted = h.OnSubmitSelection(Id, item, type, ref text), h => accepted = h.OnSubmitSelection(Id, item, type));
            if (!accepted)
                return;
            selection.Select(item, type, Mark, view, point);
            selected.Add((selection, item));
            Selection.Add(SwSelectionMgr.NameOf(item));
            page.Raise(h => h.OnSelectionboxListChanged(Id, Selection.Count), h => h.OnSelectionboxListChanged(Id, Selection.Count), h => h.OnSelectionboxListChanged(Id, Selection.Count));
        }

        public void AddItems(object Texts) => Items.AddRange(Texts is string text ? new[] { text } : (string[])Texts);

        /// <summary>The user chooses an item of a combo box.</summary>
        public void Choose(int item)
        {
            CurrentSelection = (short)item;
            page.Raise(h => h.OnComboboxSelectionChanged(Id, item), h => h.OnComboboxSelectionChanged(Id, item), h => h.OnComboboxSelectionChanged(Id, item));
        }

        /// <summary>The user clicks the control: a check box or checkable bitmap button toggles, an
        /// option is set, a button is pressed.</summary>
        public void Click()
        {
            switch ((swPropertyManagerPageControlType_e)ControlType)
            {
                case swPropertyManagerPageControlType_e.swControlType_Checkbox:
                    Checked = !Checked;
                    page.Raise(h => h.OnCheckboxCheck(Id, Checked), h => h.OnCheckboxCheck(Id, Checked), h => h.OnCheckboxCheck(Id, Checked));
                    break;
                case swPropertyManagerPageControlType_e.swControlType_CheckableBitmapButton:
                    Checked = !Checked;
                    page.Raise(h => h.OnButtonPress(Id), h => h.OnButtonPress(Id));
                    break;
                case swPropertyManagerPageControlType_e.swControlType_Option:
                    // as in the host, the others of its set clear: the options of its group box
                    // from the one styled first in group up to the next one so styled
                    var options = page.Groups.First(g => g.Controls.Contains(this)).Controls.Where(c => c.ControlType == ControlType).ToList();
                    int first = (int)swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup, start = Math.Max(0, options.FindLastIndex(options.IndexOf(this), c => c.Style == first));
                    for (int i = start; i < options.Count && (i == start || options[i].Style != first); i++)
                        options[i].Checked = options[i] == this;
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

        public bool SetWindowHandle(long Handle) => SetWindowHandlex64(Handle);

        /// <summary>A window-from-handle control shows the window with this handle.</summary>
        public bool SetWindowHandlex64(long Handle)
        {
            WindowHandle = Handle;
            return true;
        }

        /// <summary>The user types into a text box.</summary>
        public void Type(string text)
        {
            Text = text;
            page.Raise(h => h.OnTextboxChanged(Id, text), h => h.OnTextboxChanged(Id, text), h => h.OnTextboxChanged(Id, text));
        }

        public bool AllowMultipleSelectOfSameEntity { get; set; }
        public string EditText { get; set; } = "";
        public short ItemCount => (short)Items.Count;
        int IPropertyManagerPageSelectionbox.ItemCount => Selection.Count;
        public int Mark { get; set; }
        public object Maximum { get; private set; }
        public object Minimum { get; private set; }
        public List<short> SelectedItems { get; } = new List<short>();
        public object SelectionFilters { get; private set; }
        public short Left { get; set; }
        public int OptionsForResize { get; set; }
        public int SetLastSeparator { get; set; }
        public bool SpaceAfter { get; set; }
        public short Top { get; set; }
        string IPropertyManagerPageLabel.Value { get => Caption; set => Caption = value; }
        public bool Visible { get; set; } = true;

        public void Clear()
        {
            Items.Clear();
            SelectedItems.Clear();
            CurrentSelection = -1;
        }

        public dynamic GetSelectedItems() => SelectedItems.ToArray();

        public short GetSelectedItemsCount() => (short)SelectedItems.Count;

        [System.Runtime.CompilerServices.IndexerName("Entry")]
        public string this[short Index] => Item(Index);

        public string Item(short Index) => Index >= 0 && Index < Items.Count ? Items[Index] : "";

        public string ItemText(short Index) => Item(Index);

        public bool SetCalloutLabel(string Label)
        {
            CalloutLabel = Label;
            return true;
        }

        public bool SetBitmapByName(string ColorBitmap, string MaskBitmap)
        {
            Bitmap = ColorBitmap;
            return true;
        }

        public bool SetRange(int Units, double Minimum, double Maximum, double Increment, bool Inclusive)
        {
            Range = new[] { Minimum, Maximum, Increment };
            return true;
        }

        public bool SetRange2(int Units, double Minimum, double Maximum, bool Inclusive, double Increment, double fastIncrement, double slowIncrement)
        {
            this.Minimum = Minimum;
            this.Maximum = Maximum;
            return true;
        }

        public void SetSelectedItem(short Item, bool Selected)
        {
            SelectedItems.Remove(Item);
            if (Selected)
                SelectedItems.Add(Item);
            CurrentSelection = Selected ? Item : CurrentSelection;
        }

        public void SetSliderParameters(int PageIncrement, int TickFrequency)
        {
        }

        public void SetSelectionFilters(object Filters) => SelectionFilters = Filters;

        public void SetSelectionFocus() => page.FocusedSelectionbox = this;
    }
}
