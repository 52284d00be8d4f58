// Stand-in for the SolidWorks add-in interface IPropertyManagerPage2Handler8 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    /// <summary>
    /// A plain interface without the COM attributes of the SolidWorks interop type; nothing in this
    /// stub raises these callbacks, unlike SolidWorks, which calls them while a page is shown.
    /// </summary>
    public interface IPropertyManagerPage2Handler8
    {
        void AfterActivation();
        void AfterClose();
        int OnActiveXControlCreated(int Id, bool Status);
        void OnButtonPress(int Id);
        void OnCheckboxCheck(int Id, bool Checked);
        void OnClose(int Reason);
        void OnComboboxEditChanged(int Id, string Text);
        void OnComboboxSelectionChanged(int Id, int Item);
        void OnGainedFocus(int Id);
        void OnGroupCheck(int Id, bool Checked);
        void OnGroupExpand(int Id, bool Expanded);
        bool OnHelp();
        bool OnKeystroke(int Wparam, int Message, int Lparam, int Id);
        void OnListboxRMBUp(int Id, int PosX, int PosY);
        void OnListboxSelectionChanged(int Id, int Item);
        void OnLostFocus(int Id);
        bool OnNextPage();
        void OnNumberboxChanged(int Id, double Value);
        void OnOptionCheck(int Id);
        void OnPopupMenuItem(int Id);
        void OnPopupMenuItemUpdate(int Id, ref int retval);
        bool OnPreview();
        bool OnPreviousPage();
        void OnRedo();
        void OnSelectionboxCalloutCreated(int Id);
        void OnSelectionboxCalloutDestroyed(int Id);
        void OnSelectionboxFocusChanged(int Id);
        void OnSelectionboxListChanged(int Id, int Count);
        void OnSliderPositionChanged(int Id, double Value);
        void OnSliderTrackingCompleted(int Id, double Value);
        bool OnSubmitSelection(int Id, object Selection, int SelType, ref string ItemText);
        bool OnTabClicked(int Id);
        void OnTextboxChanged(int Id, string Text);
        void OnUndo();
        void OnWhatsNew();
        int OnWindowFromHandleControlCreated(int Id, bool Status);
    }
}
