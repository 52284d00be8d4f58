/*
 * Refreshes the add-in's task page from the document SolidWorks reports as active. ReloadIT reads
 * the read-only setting from the registry, then fills only the selected tab: summary fields,
 * custom properties, configuration data or cut-list data. On the configuration and cut-list tabs,
 * a single selected component switches the shared selectMgr and ConfigMgr fields to that
 * component's model. ClearTaskPage empties every control and drops that shared document state.
 * destroy and OpenSettings run one of these two routines at the right moment.
 */
using Microsoft.CSharp.RuntimeBinder;
using DraveTraLibrary;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace ZalreDor
{
	public partial class Form1 : Form
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ReloadIT()
		{
			try
			{
				this.activeDoc = (ModelDoc2)swApp.ActiveDoc;
				ModelDoc2 activeDoc = GetActiveDoc();
				// A missing registry value falls back to 0, which converts to false, so the grids
				// stay editable unless the setting is present and non-zero.
				readOnlyMode = Convert.ToBoolean(uAddin.regKey.GetValue(StringResources.Get(678), 0));
				dataGridViewCustom.ReadOnly = readOnlyMode;
				dataGridViewConfiguration.ReadOnly = readOnlyMode;
				dataGridViewItem.ReadOnly = readOnlyMode;
				// Adding is only switched when the grid currently shows its new-row placeholder.
				// Once ClearTaskPage has turned AllowUserToAddRows off, the placeholder is gone
				// and this test no longer finds it.
				if (dataGridViewCustom.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => row.IsNewRow).Count() > 0)
				{
					dataGridViewCustom.AllowUserToAddRows = !readOnlyMode;
				}
				if (dataGridViewConfiguration.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => row.IsNewRow).Count() > 0)
				{
					dataGridViewConfiguration.AllowUserToAddRows = !readOnlyMode;
				}
				if (dataGridViewItem.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => row.IsNewRow).Count() > 0)
				{
					dataGridViewItem.AllowUserToAddRows = !readOnlyMode;
				}
				// Deleting is only switched when the grid holds at least one real row. A grid
				// showing just the placeholder leaves AllowUserToDeleteRows as it was.
				if (dataGridViewCustom.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => !row.IsNewRow).Count() > 0)
				{
					dataGridViewCustom.AllowUserToDeleteRows = !readOnlyMode;
				}
				if (dataGridViewConfiguration.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => !row.IsNewRow).Count() > 0)
				{
					dataGridViewConfiguration.AllowUserToDeleteRows = !readOnlyMode;
				}
				if (dataGridViewItem.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => !row.IsNewRow).Count() > 0)
				{
					dataGridViewItem.AllowUserToDeleteRows = !readOnlyMode;
				}
				// The null test uses the local document returned by GetActiveDoc, while the
				// blocking test uses the field read from swApp.ActiveDoc. Any state other than
				// swNoBlock clears the page and stops, so no tab is filled while SolidWorks is
				// busy.
				if (activeDoc == null || this.activeDoc.GetBlockingState() != (int)swBlockingStates_e.swNoBlock)
				{
					ClearTaskPage();
					return;
				}
				if (tabControl1.SelectedTab.Name == StringResources.Get(700))
				{
					// The flag is held true only while the summary fields are written, bracketing
					// these programmatic writes.
					bSkipSummaryEvent = true;
					Text_AuthorValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoAuthor];
					Text_CommentsValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoComment];
					lbl_CreateDateValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoCreateDate];
					Text_KeywordsValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoKeywords];
					lbl_SaveDateValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSaveDate];
					lbl_SavedByValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSavedBy];
					Text_SubjectValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSubject];
					Text_TitleValue.Text = activeDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoTitle];
					Text_TitleValue.Select();
					// The start index equals the text length, so nothing is selected and the caret
					// sits after the last character.
					Text_TitleValue.Select(Text_TitleValue.Text.Length, Text_TitleValue.Text.Length + 1);
					bSkipSummaryEvent = false;
				}
				if (tabControl1.SelectedTab.Name == StringResources.Get(720))
				{
					ReloadCustomProperties();
				}
				if (tabControl1.SelectedTab.Name == StringResources.Get(740))
				{
					// A configuration already chosen in the combo box wins. Otherwise exactly one
					// selected object, and that object being a component, is needed to load a
					// component.
					if (comboBoxConfiguration.SelectedItem != null)
					{
						ReadConfig(activeDoc);
					}
					else if (((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObjectCount2(-1) == 1 && ((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelCOMPONENTS)
					{
						Component2 component = null;
						// This is the SolidWorks document-type call returning an int, not
						// object.GetType. A drawing selection yields a DrawingComponent, which has
						// to be unwrapped to reach its Component2.
						if (this.activeDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
						{
							component = ((DrawingComponent)((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObject6(1, -1)).Component;
						}
						else
						{
							component = (Component2)((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObject6(1, -1);
						}
						if (component != null)
						{
							ModelDoc2 componentDoc = (ModelDoc2)component.GetModelDoc2();
							if (componentDoc != null)
							{
								// From here the shared selection and configuration managers point
								// at the component's model rather than the active document. They
								// stay that way until the next load or ClearTaskPage.
								selectMgr = (SelectionMgr)componentDoc.SelectionManager;
								ConfigMgr = componentDoc.ConfigurationManager;
								SetConfigListData(componentDoc);
								bSkipSummaryEvent = true;
								Text_AuthorValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoAuthor];
								Text_CommentsValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoComment];
								lbl_CreateDateValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoCreateDate];
								Text_KeywordsValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoKeywords];
								lbl_SaveDateValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSaveDate];
								lbl_SavedByValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSavedBy];
								Text_SubjectValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSubject];
								Text_TitleValue.Text = componentDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoTitle];
								Text_TitleValue.Select();
								Text_TitleValue.Select(Text_TitleValue.Text.Length, Text_TitleValue.Text.Length + 1);
								bSkipSummaryEvent = false;
								ReloadCustomProperties();
								ReadConfig(componentDoc);
							}
							else
							{
								// A component whose model returns null, which can happen when it
								// is not loaded, leaves the whole page empty.
								ClearTaskPage();
							}
						}
						else
						{
							// With no usable component, DocOpen rebuilds the page from the
							// application instead.
							DocOpen(swApp);
						}
					}
					else
					{
						DocOpen(swApp);
					}
				}
				if (tabControl1.SelectedTab.Name == StringResources.Get(760))
				{
					// Same order as the configuration tab, with a cut-list item in the combo box
					// taking priority over the current selection.
					if (comboBoxItem.SelectedItem != null)
					{
						ReadCutlist(activeDoc);
					}
					else if (((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObjectCount2(-1) == 1 && ((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelCOMPONENTS)
					{
						Component2 selectedComponent = null;
						if (this.activeDoc.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
						{
							selectedComponent = ((DrawingComponent)((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObject6(1, -1)).Component;
						}
						else
						{
							selectedComponent = (Component2)((SelectionMgr)this.activeDoc.SelectionManager).GetSelectedObject6(1, -1);
						}
						if (selectedComponent != null)
						{
							ModelDoc2 selectedDoc = (ModelDoc2)selectedComponent.GetModelDoc2();
							if (selectedDoc != null)
							{
								selectMgr = (SelectionMgr)selectedDoc.SelectionManager;
								ConfigMgr = selectedDoc.ConfigurationManager;
								SetConfigListData(selectedDoc);
								// The cut-list path also calls SetCutlistListData before filling the
								// fields, which the configuration path does not.
								SetCutlistListData(selectedDoc);
								bSkipSummaryEvent = true;
								Text_AuthorValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoAuthor];
								Text_CommentsValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoComment];
								lbl_CreateDateValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoCreateDate];
								Text_KeywordsValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoKeywords];
								lbl_SaveDateValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSaveDate];
								lbl_SavedByValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSavedBy];
								Text_SubjectValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoSubject];
								Text_TitleValue.Text = selectedDoc.SummaryInfo[(int)swSummInfoField_e.swSumInfoTitle];
								Text_TitleValue.Select();
								Text_TitleValue.Select(Text_TitleValue.Text.Length, Text_TitleValue.Text.Length + 1);
								bSkipSummaryEvent = false;
								ReloadCustomProperties();
								ReadConfig(selectedDoc);
								ReadCutlist(selectedDoc);
							}
							else
							{
								ClearTaskPage();
							}
						}
						else
						{
							DocOpen(swApp);
						}
					}
					else
					{
						DocOpen(swApp);
					}
				}
			}
			catch (Exception ex)
			{
				// Every failure in the refresh ends here, and the message and stack trace are
				// shown rather than passed to the caller.
				MessageBox.Show(StringResources.Get(780) + ex.Message + ex.StackTrace);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ClearTaskPage()
		{
			// Resets all three tabs and the shared document fields, so a later ReloadIT starts
			// with no leftover component context.
			Text_AuthorValue.Text = "";
			Text_CommentsValue.Text = "";
			lbl_CreateDateValue.Text = "";
			Text_KeywordsValue.Text = "";
			lbl_SaveDateValue.Text = "";
			lbl_SavedByValue.Text = "";
			Text_SubjectValue.Text = "";
			Text_TitleValue.Text = "";
			lbl_CustomPropPage.Text = "";
			text_cutboxCount.Text = "";
			Text_CustomFilter.Text = "";
			labelCustom5.Text = "";
			dataGridViewCustom.Rows.Clear();
			// NewRowIndex is -1 when no placeholder row exists. The add setting is only turned off
			// when a placeholder is present and the grid is visible.
			if (dataGridViewCustom.NewRowIndex != -1 && dataGridViewCustom.Visible)
			{
				dataGridViewCustom.AllowUserToAddRows = false;
			}
			comboBoxConfiguration.Items.Clear();
			labelConfiguration3.Text = "";
			labelConfiguration5.Text = "";
			labelConfiguration2.Text = "";
			textBoxConfiguration.Text = "";
			labelConfiguration7.Text = "";
			dataGridViewConfiguration.Rows.Clear();
			if (dataGridViewConfiguration.NewRowIndex != -1 && dataGridViewConfiguration.Visible)
			{
				dataGridViewConfiguration.AllowUserToAddRows = false;
			}
			comboBoxItem.Items.Clear();
			labelItem3.Text = "";
			textBoxItem.Text = "";
			labelItem6.Text = "";
			labelItem2.Text = "";
			labelItem7.Text = "";
			dataGridViewItem.Rows.Clear();
			if (dataGridViewItem.NewRowIndex != -1 && dataGridViewItem.Visible)
			{
				dataGridViewItem.AllowUserToAddRows = false;
			}
			// Nulling these fields makes code that reads lastDoc, activeDoc, selectMgr, ConfigMgr
			// or customProperties see no document until the next load.
			lastDoc = null;
			this.activeDoc = null;
			selectMgr = null;
			ConfigMgr = null;
			customProperties = null;
			viewPickedByGeometry = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void destroy()
		{
			// The page is emptied only once the add-in's open-document list is empty. While other
			// documents remain, their data stays shown.
			if (uAddin.OpenDocs.Count == 0)
			{
				ClearTaskPage();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OpenSettings(string value)
		{
			(new FormSettings(uAddin, sRegPath)).ShowDialog();
			// ShowDialog blocks until the settings window closes. ReloadIT then rereads the
			// read-only value from the registry, and ApplyFilter runs afterwards, on the freshly
			// loaded data.
			ReloadIT();
			ApplyFilter(value);
		}
	}
}
