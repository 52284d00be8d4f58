/*
 * Fills a two-column grid of layer names and note texts from the database's layer links and, when
 * the current selection allows, reads existing note text, position and text format into the form.
 * Row 0 is the link whose third field is "True" (the default layer), followed by every other link;
 * texts come from _noteText, from a cell of the grid row in _noteData, or are left blank. A
 * selected block instance fills blockNotes and the grid from its notes, while a selected note
 * supplies position, text and format. Options are kept in useOptions as [radio choice,
 * use-document-format flag, custom TextFormat, carried value]. LoadOptions restores them in Init,
 * OnApply and Save rebuild them, and each path ends in InsertCustomNotes.
 */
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
			// Without loaded database data only an error message is shown and the form is left
			// unfilled.
			if (quaviRen.ODBC.bDBDataLoaded == false)
			{
			    quaviRen.SwApp.SendMsgToUser(Resources.ShowEditDB_Error1_1 + quaviRen.getoptions.sDatabaseType + Resources.ShowEditDB_Error1_2);
			}
			else 
			{
				// Stored options are applied first, so the selection handling below can still
				// override chkUseDocTextFormat and the text formats.
				LoadOptions();
				checkBox2.Checked = quaviRen.LayerCustomNotes_SkipFollowing;
				ArrayList layerLinks = null;
				dgvCustomNotes.Rows.Clear();
				if (quaviRen.ODBC != null)
				{
					// Each link is an object array read as: [0] layer name shown in the grid, [1]
					// name compared with annotation layers, [2] compared with "True" to mark the
					// default layer.
					layerLinks = quaviRen.ODBC.ArrLNG_LayerLink;
				}
				else 
				{
					Close();
				}
				DataTable table = new DataTable();
				table.Columns.Add("Layer", typeof(String));
				table.Columns.Add("Text", typeof(String));
				String defaultLayer = "";
				// The three branches differ only in where the text column comes from: the given
				// note text, a source grid row, or nothing.
				if (_noteText != String.Empty)
				{
				    String text = _noteText;
					// Only the first link marked "True" is used; the given text goes into its row
					// only when HasTranslation accepts it for that layer, otherwise the cell is
					// blank.
					for (int i = 0; i < layerLinks.Count; i++)
					{
						object[] link = (object[])layerLinks[i];
						if (link[2].ToString() == "True")
						{
							defaultLayer = link[0].ToString();
							table.Rows.Add(link[0], HasTranslation(text, link[0].ToString()) ? text : "");
							break;
						}
					}
					// With no link marked "True" the table stays empty and nothing is bound.
					// Example: links A(False), B(True), C(False) give rows B, A, C, with only B
					// holding text.
					if (table.Rows.Count > 0)
					{
						for (int i = 0; i < layerLinks.Count; i++)
						{
							object[] link = (object[])layerLinks[i];
							// Links are compared by name, so any further link sharing the default
							// layer's name is also left out.
							if (link[0].ToString() != cQuaviRen.CnvrtString(table.Rows[0].ItemArray[0]))
							{
								table.Rows.Add(
									link[0],
									"");
							}
						}
					}
				}
				else if (_noteData != null)
				{
				    for (int i = 0; i < layerLinks.Count; i++)
					{
					    object[] link = (object[])layerLinks[i];
						
						if (link[2].ToString() == "True")
						{
							int columnIndex = 1;
							
							// _noteData is read as a pair: [0] the columns of a source grid and
							// [1] one of its rows.
							DataGridViewColumnCollection columns = (DataGridViewColumnCollection)_noteData[0];
							
							// A column matches when its header is the layer name or the layer name
							// prefixed with "TLS_", e.g. "DE" or "TLS_DE"; with no match the cell
							// at index 1 is used.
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
							
							DataGridViewRow sourceRow = (DataGridViewRow)_noteData[1];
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
								DataGridViewColumnCollection columns = (DataGridViewColumnCollection)_noteData[0];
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
								DataGridViewRow sourceRow = (DataGridViewRow)_noteData[1];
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
				// Grid styling and all selection handling run only when at least one row was
				// built.
				if (table.Rows.Count > 0)
				{
				    dgvCustomNotes.DataSource = table;
					if (quaviRen.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
					{
					    dgvCustomNotes.Columns[0].ReadOnly = true;
					    dgvCustomNotes.Columns[0].Width = 150;
					    dgvCustomNotes.Columns[0].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
					    dgvCustomNotes.Columns[0].DefaultCellStyle.BackColor = Color.LightGray;
					    dgvCustomNotes.Columns[1].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
					}
					// Row 0 is where the default link was added, so it is the row tested and
					// coloured blue.
					if (dgvCustomNotes.Rows[0].Cells[0].Value.ToString() == defaultLayer)
						dgvCustomNotes.Rows[0].DefaultCellStyle.ForeColor = Color.Blue;
				    ModelDoc2 model = quaviRen.SwModel;
					SelectionMgr selectionManager = (SelectionMgr)model.SelectionManager;
					docTextFormat = (TextFormat)model.GetUserPreferenceTextFormat(19);
					// blockNotes is emptied so it holds only the notes of the block instance read
					// below.
					blockNotes.Clear();
					int foundIndex = -1;
					// Because of short-circuiting, SelectObject runs only when the selection count
					// is not 1; with exactly one selection foundIndex stays -1 and index 1 is
					// used.
					if (selectionManager.GetSelectedObjectCount() == 1 || SelectObject(selectionManager, _noteText, out foundIndex))
					{
						int selectedIndex = 1;
						if (foundIndex != -1)
							selectedIndex = foundIndex;
						// In this branch button7 takes the place of button1 and the block
						// instance, its position and its definition's insertion point are kept for
						// the insert.
						if (selectionManager.GetSelectedObjectType(selectedIndex) == 114)
						{
						    bPreSelection = true;
							button7.Visible = true;
							button1.Visible = false;
							blockInstance = (SketchBlockInstance)selectionManager.GetSelectedObject6(selectedIndex, -1);
							_point1 = blockInstance.InstancePosition;
							SketchBlockDefinition definition = blockInstance.Definition;
							insertionPoint = definition.InsertionPoint;
							object[] notes = (object[])definition.GetNotes();
							Annotation annotation = null;
							foreach (Note note in notes)
							{
								annotation = (Annotation)note.GetAnnotation();
								string layerName = "";
								for (int i = 0; i < layerLinks.Count; i++)
								{
									object[] link = (object[])layerLinks[i];
									// Layer names are matched case-insensitively, e.g. annotation
									// layer "notes_de" matches a link whose [1] is "NOTES_DE".
									if (annotation.Layer.ToLower() == link[1].ToString().ToLower())
									{
										// Only the note on the default layer supplies
										// noteTextFormat and the document-format checkbox state.
										if (link[2].ToString() == "True")
										{
											noteTextFormat = (TextFormat)annotation.GetTextFormat(0);
											chkUseDocTextFormat.Checked = annotation.GetUseDocTextFormat(0);
										}
										note.TagName = "";
										// Each entry pairs the link's display name and the
										// annotation's layer with the note itself.
										blockNotes.Add(new object[] { link[0].ToString(), annotation.Layer, note });
										layerName = link[0].ToString();
										break;
									}
								}
								// The note's linked text goes into the grid row of the layer it
								// matched.
								foreach (DataGridViewRow row in dgvCustomNotes.Rows)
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
							button7.Visible = false;
							button1.Visible = true;
						}
						// This check is separate from the block-instance one and uses the same
						// selection index; it applies only when note text was given.
						if (_noteText != String.Empty && selectionManager.GetSelectedObjectType(selectedIndex) == 15) /* swSelNOTES */
						{
						    bPreSelection = true;
							sourceNote = (Note)selectionManager.GetSelectedObject6(selectedIndex, -1);
							if (sourceNote != null)
							{
								Annotation annotation = (Annotation)sourceNote.GetAnnotation();
								object position = annotation.GetPosition();
								// The annotation position is copied component by component into a
								// MathPoint, which replaces _point1.
								MathPoint point = (MathPoint)((MathUtility)quaviRen.SwApp.GetMathUtility()).CreatePoint(
									new object[] {
										((dynamic)position)[0],
										((dynamic)position)[1],
										((dynamic)position)[2]
									});
								_point1 = point;
								string noteText = sourceNote.PropertyLinkedText;
								// The selected note's text goes into row 0, the default-layer row.
								dgvCustomNotes.Rows[0].Cells[1].Value = noteText;
								noteTextFormat = (TextFormat)annotation.GetTextFormat(0);
								chkUseDocTextFormat.Checked = annotation.GetUseDocTextFormat(0);
								// When checkBox2 is set, stored options win over the format just
								// read from the note: a stored custom format turns the document
								// format off, and with no stored options the document format is
								// used.
								if (checkBox2.Checked)
								{
									if (useOptions != null)
									{
										if (useOptions[2] != null)
										{
											customTextFormat = (TextFormat)useOptions[2];
											chkUseDocTextFormat.Checked = false;
										}
									}
									else 
									{
										customTextFormat = null;
										chkUseDocTextFormat.Checked = true;
									}
								}
							}
						}
					}
					findTranslations(false);
				    _font = null;
					// Style flags are combined with OR, e.g. Bold and Italic give Bold | Italic;
					// the point height is cast to float for the Font.
					if (customTextFormat != null)
					{
					    FontStyle fontStyle = FontStyle.Regular;
						if (customTextFormat.Bold)
							fontStyle |= System.Drawing.FontStyle.Bold;
						if (customTextFormat.Italic)
							fontStyle |= System.Drawing.FontStyle.Italic;
						if (customTextFormat.Strikeout)
							fontStyle |= System.Drawing.FontStyle.Strikeout;
						if (customTextFormat.Underline)
							fontStyle |= System.Drawing.FontStyle.Underline;
						_font = new Font(customTextFormat.TypeFaceName, (float)customTextFormat.CharHeightInPts, fontStyle);
					}
					else 
					{
						// Without a custom format the note's format is used instead, which stays
						// null when no note was read, and _font remains null.
						customTextFormat = noteTextFormat;
					}
				}
				// With checkBox2 set the form is hidden and the notes are inserted at once without
				// waiting for the user; this runs whether or not the table had rows.
				if (checkBox2.Checked)
				{
					Visible = false;
					InsertCustomNotes();
				}
			}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadOptions()
		{
			// useOptions[0] holds 1 or 2 for the two radio buttons, [1] the flag and [2] a
			// TextFormat or null.
			if (useOptions != null)
			{
				radioButton1.Checked = ((int)useOptions[0] == 1);
				radioButton2.Checked = ((int)useOptions[0] == 2);
				chkUseDocTextFormat.Checked = (bool)useOptions[1];
				customTextFormat = (TextFormat)useOptions[2] != null ? (TextFormat)useOptions[2] : null;
			}
			
			// Without a custom format the document format box is forced on, so some format is
			// always in effect.
			if (customTextFormat == null && !chkUseDocTextFormat.Checked)
				chkUseDocTextFormat.Checked = true;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool SelectObject(SelectionMgr selectionManager, string text, out int index)
		{
			// Selection indices are 1-based, so the scan runs from 1 up to and including the
			// count; with no match it returns false. Selected objects other than notes are passed
			// over.
			index = 1;
			for (; index <= selectionManager.GetSelectedObjectCount(); index++)
			{
				Note note = selectionManager.GetSelectedObject6(index, -1) as Note;
				if (note != null && note.PropertyLinkedText == text)
					return true;
			}
			return false;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnApply(object sender, EventArgs e)
		{
			// If neither radio button is checked, choice 1 is stored.
			int selection = 1;
			if (radioButton1.Checked)
			{
				selection = 1;
			}
			else if (radioButton2.Checked)
			{
				selection = 2;
			}
			// The choices are stored in useOptions so LoadOptions can restore them on a later run;
			// the fourth entry is carried over as Save does.
			useOptions = new object[] { selection, chkUseDocTextFormat.Checked, customTextFormat, useOptions?[3] };
			InsertCustomNotes();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnSave(object sender, EventArgs e)
		{
			// The button handler only delegates to Save.
			Save();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Save()
		{
			// Save builds the same options array as OnApply and also inserts the notes.
			int selection = 1;
			if (radioButton1.Checked)
			{
				selection = 1;
			}
			else if (radioButton2.Checked)
			{
				selection = 2;
			}
			// With no stored options yet, useOptions?[3] gives null for the fourth entry.
			useOptions = new object[] { selection, chkUseDocTextFormat.Checked, customTextFormat, useOptions?[3] };
			InsertCustomNotes();
		}
	}
}
