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
				lI96RX0mnM = (ModelDoc2)OJi6wYDOAn.ActiveDoc;
				ModelDoc2 activeDoc = GetActiveDoc();
				// A missing registry value falls back to 0, which converts to false, so the grids
				// stay editable by default.
				ix06Gjr8hG = Convert.ToBoolean(gWR6eVdaGo.regKey.GetValue(dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(678), 0));
				WM9rPsObEj.ReadOnly = ix06Gjr8hG;
				SeoT64sc5O.ReadOnly = ix06Gjr8hG;
				ggxTdedEul.ReadOnly = ix06Gjr8hG;
				// The add-row flag is changed only when a new row is already present, and the
				// delete flag only when real rows exist, so empty grids keep their current flags.
				if (WM9rPsObEj.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => row.IsNewRow).Count() > 0)
				{
					WM9rPsObEj.AllowUserToAddRows = !ix06Gjr8hG;
				}
				if (SeoT64sc5O.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => row.IsNewRow).Count() > 0)
				{
					SeoT64sc5O.AllowUserToAddRows = !ix06Gjr8hG;
				}
				if (ggxTdedEul.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => row.IsNewRow).Count() > 0)
				{
					ggxTdedEul.AllowUserToAddRows = !ix06Gjr8hG;
				}
				if (WM9rPsObEj.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => !row.IsNewRow).Count() > 0)
				{
					WM9rPsObEj.AllowUserToDeleteRows = !ix06Gjr8hG;
				}
				if (SeoT64sc5O.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => !row.IsNewRow).Count() > 0)
				{
					SeoT64sc5O.AllowUserToDeleteRows = !ix06Gjr8hG;
				}
				if (ggxTdedEul.Rows.Cast<DataGridViewRow>().Where((DataGridViewRow row) => !row.IsNewRow).Count() > 0)
				{
					ggxTdedEul.AllowUserToDeleteRows = !ix06Gjr8hG;
				}
				// Clear the pane when no document is active or the application is in a blocking
				// state, because reading properties then is not possible.
				if (activeDoc == null || lI96RX0mnM.GetBlockingState() != (int)swBlockingStates_e.swNoBlock)
				{
					ClearTaskPage();
					return;
				}
				if (tabControl1.SelectedTab.Name == dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(700))
				{
					// This flag is true only while the fields are filled from the document and is
					// set back to false right after.
					k506xcMSJL = true;
					rNZrM5p2S4.Text = activeDoc[2];
					MjyrTrnb6k.Text = activeDoc[4];
					tbdrdOonDN.Text = activeDoc[6];
					zMBrIpDBlS.Text = activeDoc[3];
					bsGrKfPwIx.Text = activeDoc[7];
					tmyrlnsYyS.Text = activeDoc[5];
					np8rflBOfN.Text = activeDoc[1];
					H6traRhx8v.Text = activeDoc[0];
					// Focus the first field and put the caret at the end of its text.
					H6traRhx8v.Select();
					H6traRhx8v.Select(H6traRhx8v.Text.Length, H6traRhx8v.Text.Length + 1);
					k506xcMSJL = false;
				}
				if (tabControl1.SelectedTab.Name == dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(720))
				{
					ReloadCustom2();
				}
				if (tabControl1.SelectedTab.Name == dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(740))
				{
					// A configuration already picked in the list is read from the active document,
					// and a component selection is followed only when nothing is picked there.
					if (nEsru7Nudn.SelectedItem != null)
					{
						ReadConfig(activeDoc);
					}
					else if (((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObjectCount2(-1) == 1 && ((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelCOMPONENTS)
					{
						Component2 component = null;
						// In a drawing the selection is a DrawingComponent wrapping the component,
						// while in an assembly it is the Component2 itself.
						if (((IModelDoc2)lI96RX0mnM).GetType() == (int)swDocumentTypes_e.swDocDRAWING)
						{
							component = ((DrawingComponent)((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObject6(1, -1)).Component;
						}
						else
						{
							component = (Component2)((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObject6(1, -1);
						}
						if (component != null)
						{
							ModelDoc2 componentDoc = (ModelDoc2)component.GetModelDoc2();
							if (componentDoc != null)
							{
								// Point the selection and configuration managers at the
								// component's own document so the reads below use it and not the
								// assembly or drawing.
								ydH6UkqSMI = (SelectionMgr)componentDoc.SelectionManager;
								Frk6Q8hEbh = componentDoc.ConfigurationManager;
								WbdiXITme(componentDoc);
								k506xcMSJL = true;
								rNZrM5p2S4.Text = componentDoc[2];
								MjyrTrnb6k.Text = componentDoc[4];
								tbdrdOonDN.Text = componentDoc[6];
								zMBrIpDBlS.Text = componentDoc[3];
								bsGrKfPwIx.Text = componentDoc[7];
								tmyrlnsYyS.Text = componentDoc[5];
								np8rflBOfN.Text = componentDoc[1];
								H6traRhx8v.Text = componentDoc[0];
								H6traRhx8v.Select();
								H6traRhx8v.Select(H6traRhx8v.Text.Length, H6traRhx8v.Text.Length + 1);
								k506xcMSJL = false;
								ReloadCustom2();
								ReadConfig(componentDoc);
							}
							else
							{
								// A component with no loaded model clears the pane instead of
								// showing the host document's data.
								ClearTaskPage();
							}
						}
						else
						{
							// With no component behind the selection, fall back to the normal
							// open-document load.
							DocOpen(OJi6wYDOAn);
						}
					}
					else
					{
						DocOpen(OJi6wYDOAn);
					}
				}
				if (tabControl1.SelectedTab.Name == dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(760))
				{
					if (lMJTjkB3vm.SelectedItem != null)
					{
						ReadCutlist(activeDoc);
					}
					else if (((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObjectCount2(-1) == 1 && ((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObjectType3(1, -1) == (int)swSelectType_e.swSelCOMPONENTS)
					{
						Component2 selectedComponent = null;
						if (((IModelDoc2)lI96RX0mnM).GetType() == (int)swDocumentTypes_e.swDocDRAWING)
						{
							selectedComponent = ((DrawingComponent)((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObject6(1, -1)).Component;
						}
						else
						{
							selectedComponent = (Component2)((SelectionMgr)lI96RX0mnM.SelectionManager).GetSelectedObject6(1, -1);
						}
						if (selectedComponent != null)
						{
							ModelDoc2 selectedDoc = (ModelDoc2)selectedComponent.GetModelDoc2();
							if (selectedDoc != null)
							{
								ydH6UkqSMI = (SelectionMgr)selectedDoc.SelectionManager;
								Frk6Q8hEbh = selectedDoc.ConfigurationManager;
								WbdiXITme(selectedDoc);
								// The cut-list path also calls fGKEqXfUT before filling the
								// fields, which the configuration path does not.
								fGKEqXfUT(selectedDoc);
								k506xcMSJL = true;
								rNZrM5p2S4.Text = selectedDoc[2];
								MjyrTrnb6k.Text = selectedDoc[4];
								tbdrdOonDN.Text = selectedDoc[6];
								zMBrIpDBlS.Text = selectedDoc[3];
								bsGrKfPwIx.Text = selectedDoc[7];
								tmyrlnsYyS.Text = selectedDoc[5];
								np8rflBOfN.Text = selectedDoc[1];
								H6traRhx8v.Text = selectedDoc[0];
								H6traRhx8v.Select();
								H6traRhx8v.Select(H6traRhx8v.Text.Length, H6traRhx8v.Text.Length + 1);
								k506xcMSJL = false;
								ReloadCustom2();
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
							DocOpen(OJi6wYDOAn);
						}
					}
					else
					{
						DocOpen(OJi6wYDOAn);
					}
				}
			}
			catch (Exception ex)
			{
				// Any failure during reload is shown to the user and not passed to the caller.
				MessageBox.Show(dw0Xf7wHRLBfc2dd3Q.sMPWWIeMGNtJBrHJgF.WNmfUsGpAZ(780) + ex.Message + ex.StackTrace);
			}
		}

		/// <summary>
		/// Empties every field, list and grid and drops the held document, selection and
		/// configuration references.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ClearTaskPage()
		{
			rNZrM5p2S4.Text = "";
			MjyrTrnb6k.Text = "";
			tbdrdOonDN.Text = "";
			zMBrIpDBlS.Text = "";
			bsGrKfPwIx.Text = "";
			tmyrlnsYyS.Text = "";
			np8rflBOfN.Text = "";
			H6traRhx8v.Text = "";
			ALqrcxDoqB.Text = "";
			U8Zr1kuELV.Text = "";
			uf2rCMIsWd.Text = "";
			kcHrVPcjFD.Text = "";
			WM9rPsObEj.Rows.Clear();
			// The placeholder new row is turned off only on a visible grid that still shows one,
			// so the empty grid offers no blank row.
			if (WM9rPsObEj.NewRowIndex != -1 && WM9rPsObEj.Visible)
			{
				WM9rPsObEj.AllowUserToAddRows = false;
			}
			nEsru7Nudn.Items.Clear();
			LuJr5c8WvB.Text = "";
			XSSrRHfcVY.Text = "";
			BDar7Ugu3E.Text = "";
			LKmrtAmTyZ.Text = "";
			XvjrgR9Gtr.Text = "";
			SeoT64sc5O.Rows.Clear();
			if (SeoT64sc5O.NewRowIndex != -1 && SeoT64sc5O.Visible)
			{
				SeoT64sc5O.AllowUserToAddRows = false;
			}
			lMJTjkB3vm.Items.Clear();
			l2yTSQQ2kR.Text = "";
			P8HTZ4ff0K.Text = "";
			qIeTp90QDN.Text = "";
			DJqTEOrvwV.Text = "";
			XvjrgR9Gtr.Text = "";
			ggxTdedEul.Rows.Clear();
			if (ggxTdedEul.NewRowIndex != -1 && ggxTdedEul.Visible)
			{
				ggxTdedEul.AllowUserToAddRows = false;
			}
			// Release the document references so a later reload starts fresh and nothing points at
			// a closed model.
			BuD6vlkrcZ = null;
			lI96RX0mnM = null;
			ydH6UkqSMI = null;
			Frk6Q8hEbh = null;
			K3Y6s8Joro = null;
			V3u6J8sQqR = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void destroy()
		{
			// The pane is cleared only when the last document is closed, and it keeps its contents
			// while others stay open.
			if (gWR6eVdaGo.OpenDocs.Count == 0)
			{
				ClearTaskPage();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OpenSettings(string value)
		{
			(new FormSettings(gWR6eVdaGo, dMs6O879Jl)).ShowDialog();
			// Reload after the modal dialog closes so a changed read-only setting is applied to
			// the grids at once.
			ReloadIT();
			zwhpPNSDx(value);
		}
	}
}
