// Stand-in for the SolidWorks add-in interface IPropertyManagerPage2Handler3 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    /// <summary>
    /// A plain interface without the COM attributes of the SolidWorks interop type; nothing in this
    /// stub raises these callbacks, unlike SolidWorks, which calls them.
    /// </summary>
    public interface IPropertyManagerPage2Handler3
    {
        void AfterClose();
        int OnActiveXControlCreated(int Id, bool Status);
        void OnButtonPress(int Id);
        void OnCheckboxCheck(int Id, bool Checked);
        void OnClose(int Reason);
        void OnComboboxEditChanged(int Id, string Text);
        void OnComboboxSelectionChanged(int Id, int Item);
        void OnGroupCheck(int Id, bool Checked);
        void OnGroupExpand(int Id, bool Expanded);
        bool OnHelp();
        void OnListboxSelectionChanged(int Id, int Item);
        bool OnNextPage();
        void OnNumberboxChanged(int Id, double Value);
        void OnOptionCheck(int Id);
        bool OnPreview();
        bool OnPreviousPage();
        void OnSelectionboxCalloutCreated(int Id);
        void OnSelectionboxCalloutDestroyed(int Id);
        void OnSelectionboxFocusChanged(int Id);
        void OnSelectionboxListChanged(int Id, int Count);
        void OnSliderPositionChanged(int Id, double Value);
        bool OnSubmitSelection(int Id, object Selection, int SelType);
        bool OnTabClicked(int Id);
        void OnTextboxChanged(int Id, string Text);
        void OnWhatsNew();
    }
}
