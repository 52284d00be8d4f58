using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;



namespace DraveTra.QuaviRen
{
	public partial class LayerCustomNotes : Form
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Init()
		{
			if (aVG96u9g15.ODBC.bDBDataLoaded == false)
			{
			    aVG96u9g15.SwApp.SendMsgToUser(Resources.ShowEditDB_Error1_1 + aVG96u9g15.getoptions.sDatabaseType + Resources.ShowEditDB_Error1_2);
			}
			else 
			{
				LoadOptions();
				U2e246UNac.Checked = aVG96u9g15.LayerCustomNotes_SkipFollowing;
				ArrayList layerLinks = null;
				bCC9IkOeyZ.Rows.Clear();
				if (aVG96u9g15.ODBC != null)
				{
					layerLinks = aVG96u9g15.ODBC.ArrLNG_LayerLink;
				}
				else 
				{
					Close();
				}
				DataTable table = new DataTable();
				table.Columns.Add("Layer", typeof(String));
				table.Columns.Add("Text", typeof(String));
				String defaultLayer = "";
				if (RSX9nTjQpb != String.Empty)
				{
				    String text = RSX9nTjQpb;
					// The default layer is always added first and the other layers follow, so the
					// grid's first row is the default layer.
					for (int i = 0; i < layerLinks.Count; i++)
					{
						// Each layer link is an object array: index 0 is the layer name shown in
						// the grid, index 1 the drawing layer name compared with annotations, and
						// index 2 a flag whose string form "True" marks the default layer.
						object[] link = (object[])layerLinks[i];
						if (link[2].ToString() == "True")
						{
							defaultLayer = link[0].ToString();
							// The text goes into the default row only when the check against that
							// layer name accepts it; otherwise the cell stays empty.
							table.Rows.Add(link[0], Nq39FbZt8d(text, link[0].ToString()) ? text : "");
							break;
						}
					}
					if (table.Rows.Count > 0)
					{
						for (int i = 0; i < layerLinks.Count; i++)
						{
							object[] link = (object[])layerLinks[i];
							// The later rows skip the layer that was already added as the default.
							if (link[0].ToString() != cQuaviRen.CnvrtString(table.Rows[0].ItemArray[0]))
							{
								table.Rows.Add(
									link[0],
									"");
							}
						}
					}
				}
				else if (tpX9V7bKRS != null)
				{
				    for (int i = 0; i < layerLinks.Count; i++)
					{
					    object[] link = (object[])layerLinks[i];
						
						if (link[2].ToString() == "True")
						{
							int columnIndex = 1;
							
							DataGridViewColumnCollection columns = (DataGridViewColumnCollection)tpX9V7bKRS[0];
							
							for (int j = 0; j < columns.Count; j++)
							{
							    DataGridViewColumn column = columns[j];
								
								// A grid column matches a layer either by its plain name or by the
								// name with a "TLS_" prefix; if none matches, column 1 is used.
								if (link[0].ToString() == column.HeaderText || 
									"TLS_" + link[0].ToString() == column.HeaderText)
								{
									columnIndex = column.Index;
									break;
								}
							}
							
							DataGridViewRow sourceRow = (DataGridViewRow)tpX9V7bKRS[1];
							defaultLayer = link[0].ToString();
							table.Rows.Add(
								link[0],
								sourceRow.Cells[columnIndex].Value.ToString());
							break;
						}
					}
					if (table.Rows.Count > 0)
					{
						for (int i = 0; i < layerLinks.Count; i++)
						{
							object[] link = (object[])layerLinks[i];
							if (link[0].ToString() != cQuaviRen.CnvrtString(table.Rows[0].ItemArray[0]))
							{
								int columnIndex = 1;
								DataGridViewColumnCollection columns = (DataGridViewColumnCollection)tpX9V7bKRS[0];
								for (int j = 0; j < columns.Count; j++)
								{
									DataGridViewColumn column = columns[j];
									if (link[0].ToString() == column.HeaderText || 
										"TLS_" + link[0].ToString() == column.HeaderText)
									{
										columnIndex = column.Index;
										break;
									}
								}
								DataGridViewRow sourceRow = (DataGridViewRow)tpX9V7bKRS[1];
								table.Rows.Add(
									link[0],
									sourceRow.Cells[columnIndex].Value.ToString());
							}
						}
					}
				}
				else 
				{
				    for (int i = 0; i < layerLinks.Count; i++)
					{
						object[] link = (object[])layerLinks[i];
						if (link[2].ToString() == "True")
						{
							defaultLayer = link[0].ToString();
							table.Rows.Add(
								link[0],
								"");
							break;
						}
					}
					if (table.Rows.Count > 0)
					{
						for (int i = 0; i < layerLinks.Count; i++)
						{
							object[] link = (object[])layerLinks[i];
							if (link[0].ToString() != cQuaviRen.CnvrtString(table.Rows[0].ItemArray[0]))
							{
								table.Rows.Add(
									link[0],
									"");
							}
						}
					}
				}
				if (table.Rows.Count > 0)
				{
				    bCC9IkOeyZ.DataSource = table;
					if (aVG96u9g15.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
					{
					    bCC9IkOeyZ.Columns[0].ReadOnly = true;
					    bCC9IkOeyZ.Columns[0].Width = 150;
					    bCC9IkOeyZ.Columns[0].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
					    bCC9IkOeyZ.Columns[0].DefaultCellStyle.BackColor = Color.LightGray;
					    bCC9IkOeyZ.Columns[1].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
					}
					// This highlights the default layer's row.
					if (bCC9IkOeyZ.Rows[0].Cells[0].Value.ToString() == defaultLayer)
						bCC9IkOeyZ.Rows[0].DefaultCellStyle.ForeColor = Color.Blue;
				    ModelDoc2 model = aVG96u9g15.SwModel;
					SelectionMgr selectionManager = (SelectionMgr)model.SelectionManager;
					rKG9lC8KYs = (TextFormat)model.GetUserPreferenceTextFormat(19);
					llX9gc5its.Clear();
					int foundIndex = -1;
					// The selection is used when exactly one object is selected, or when a
					// selected note's linked text equals the passed text; SelectObject then
					// reports that note's index through foundIndex.
					if (selectionManager.GetSelectedObjectCount() == 1 || SelectObject(selectionManager, RSX9nTjQpb, out foundIndex))
					{
						int selectedIndex = 1;
						if (foundIndex != -1)
							selectedIndex = foundIndex;
						if (selectionManager.GetSelectedObjectType(selectedIndex) == 114)
						{
						    bPreSelection = true;
							IO52jCG8Ht.Visible = true;
							frK9aFYYnx.Visible = false;
							FeR9UP96X6 = (SketchBlockInstance)selectionManager.GetSelectedObject6(selectedIndex, -1);
							osw9fXfmK5 = FeR9UP96X6.InstancePosition;
							SketchBlockDefinition definition = FeR9UP96X6.Definition;
							aiq90qMReW = definition.InsertionPoint;
							object[] notes = (object[])definition.GetNotes();
							Annotation annotation = null;
							foreach (Note note in notes)
							{
								annotation = (Annotation)note.GetAnnotation();
								string layerName = "";
								for (int i = 0; i < layerLinks.Count; i++)
								{
									object[] link = (object[])layerLinks[i];
									// Layer names are compared case-insensitively; a note on a
									// layer that has no link leaves layerName empty and fills no
									// grid row.
									if (annotation.Layer.ToLower() == link[1].ToString().ToLower())
									{
										// Only the note on the default layer supplies the text
										// format and the document-format flag.
										if (link[2].ToString() == "True")
										{
											DtJ9RUflC5 = (TextFormat)annotation.GetTextFormat(0);
											CZy9zhx3gc.Checked = annotation.GetUseDocTextFormat(0);
										}
										// TagName is cleared on every matched note before the note
										// is recorded.
										note.TagName = "";
										// Each entry holds the grid layer name, the drawing layer
										// name and the note itself.
										llX9gc5its.Add(new object[] { link[0].ToString(), annotation.Layer, note });
										layerName = link[0].ToString();
										break;
									}
								}
								foreach (DataGridViewRow row in bCC9IkOeyZ.Rows)
								{
									if (row.Cells[0].Value.ToString() == layerName)
									{
										row.Cells[1].Value = note.PropertyLinkedText;
										break;
									}
								}
							}
						}
						else 
						{
							IO52jCG8Ht.Visible = false;
							frK9aFYYnx.Visible = true;
						}
						if (RSX9nTjQpb != String.Empty && selectionManager.GetSelectedObjectType(selectedIndex) == 15) /* swSelNOTES */
						{
						    bPreSelection = true;
							F0S9iVNss3 = (Note)selectionManager.GetSelectedObject6(selectedIndex, -1);
							if (F0S9iVNss3 != null)
							{
								Annotation annotation = (Annotation)F0S9iVNss3.GetAnnotation();
								object position = annotation.GetPosition();
								// The annotation position is turned into a MathPoint so it can be
								// stored in the same field as a block instance position.
								MathPoint point = (MathPoint)((MathUtility)aVG96u9g15.SwApp.GetMathUtility()).CreatePoint(
									new object[] {
										((dynamic)position)[0],
										((dynamic)position)[1],
										((dynamic)position)[2]
									});
								osw9fXfmK5 = point;
								string noteText = F0S9iVNss3.PropertyLinkedText;
								// A single note fills only the first row, which is the default
								// layer.
								bCC9IkOeyZ.Rows[0].Cells[1].Value = noteText;
								DtJ9RUflC5 = (TextFormat)annotation.GetTextFormat(0);
								CZy9zhx3gc.Checked = annotation.GetUseDocTextFormat(0);
								// When skipping, a saved format replaces the note's own format;
								// with no saved options, the document format is used.
								if (U2e246UNac.Checked)
								{
									if (useOptions != null)
									{
										if (useOptions[2] != null)
										{
											uqN9tSpix7 = (TextFormat)useOptions[2];
											CZy9zhx3gc.Checked = false;
										}
									}
									else 
									{
										uqN9tSpix7 = null;
										CZy9zhx3gc.Checked = true;
									}
								}
							}
						}
					}
					PfM9EGOC1W(false);
				    R8D9SZPkFT = null;
					if (uqN9tSpix7 != null)
					{
					    FontStyle fontStyle = FontStyle.Regular;
						if (uqN9tSpix7.Bold)
							fontStyle |= System.Drawing.FontStyle.Bold;
						if (uqN9tSpix7.Italic)
							fontStyle |= System.Drawing.FontStyle.Italic;
						if (uqN9tSpix7.Strikeout)
							fontStyle |= System.Drawing.FontStyle.Strikeout;
						if (uqN9tSpix7.Underline)
							fontStyle |= System.Drawing.FontStyle.Underline;
						R8D9SZPkFT = new Font(uqN9tSpix7.TypeFaceName, (float)uqN9tSpix7.CharHeightInPts, fontStyle);
					}
					else 
					{
						// Without a saved format, the format read from the selection is used, and
						// no preview font is built.
						uqN9tSpix7 = DtJ9RUflC5;
					}
				}
				// With the skip option on, the dialog stays hidden and processing runs directly
				// with the loaded choices.
				if (U2e246UNac.Checked)
				{
					Visible = false;
					Pba9sKyYuG();
				}
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadOptions()
		{
			if (useOptions != null)
			{
				// useOptions holds the choice 1 or 2 at index 0, the use-document-format flag at
				// index 1, and the saved TextFormat or null at index 2.
				Qfb9hTMmDT.Checked = ((int)useOptions[0] == 1);
				zaj9rv1BZY.Checked = ((int)useOptions[0] == 2);
				CZy9zhx3gc.Checked = (bool)useOptions[1];
				uqN9tSpix7 = (TextFormat)useOptions[2] != null ? (TextFormat)useOptions[2] : null;
			}
			
			// Without a custom format, the document format must be in use so that a format is
			// always defined.
			if (uqN9tSpix7 == null && !CZy9zhx3gc.Checked)
				CZy9zhx3gc.Checked = true;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool SelectObject(SelectionMgr selectionManager, string text, out int index)
		{
			// Selection indices are 1-based, so the scan runs from 1 up to and including the
			// count; with no match it returns false.
			index = 1;
			for (; index <= selectionManager.GetSelectedObjectCount(); index++)
			{
				Note note = (Note)selectionManager.GetSelectedObject6(index, -1);
				if (note.PropertyLinkedText == text)
					return true;
			}
			return false;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnApply(object sender, EventArgs e)
		{
			// The value 1 is kept when neither option is checked.
			int selection = 1;
			if (Qfb9hTMmDT.Checked)
			{
				selection = 1;
			}
			else if (zaj9rv1BZY.Checked)
			{
				selection = 2;
			}
			// The choices are stored in useOptions so LoadOptions can restore them on a later run.
			useOptions = new object[] { selection, CZy9zhx3gc.Checked, uqN9tSpix7 };
			Pba9sKyYuG();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnSave(object sender, EventArgs e)
		{
			Save();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Save()
		{
			int selection = 1;
			if (Qfb9hTMmDT.Checked)
			{
				selection = 1;
			}
			else if (zaj9rv1BZY.Checked)
			{
				selection = 2;
			}
			// Save also carries over the fourth entry of the previous options unchanged.
			useOptions = new object[] { selection, CZy9zhx3gc.Checked, uqN9tSpix7, useOptions[3] };
			Pba9sKyYuG();
		}
	}
}
