/*
 * Static helpers for SOLIDWORKS drawing notes and WinForms combo boxes, with no shared state
 * between calls. Some methods work on plain strings: they look up a row by its first cell, join
 * parts, add a name prefix, replace the first match and cut out text between markers. The note
 * helpers build a label from a note's name and the view or sheet that owns it, either for a given
 * note or for the single selected note. They also write a note's linked text after escaping it.
 */
using System.Collections;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace QuaviRen
{
	internal class NoteTextHelper
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool ContainsRowWithKey(ArrayList rows, object[] row)
		{
			bool found;
			IEnumerator enumerator = rows.GetEnumerator();
			for (;;)
			{
				bool atEnd = !enumerator.MoveNext();
				if (atEnd)
				{
					break;
				}
				object[] current = (object[])enumerator.Current;
				bool sameKey = current[0].ToString() == row[0].ToString();
				if (sameKey)
				{
					return true;
				}
			}
			found = false;
			return found;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string ConcatParts(string[] parts)
		{
			string result;
			bool isNull = parts == null;
			if (isNull)
			{
				result = "";
			}
			else
			{
				string joined = string.Empty;
				string[] items = parts;
				for (int i = 0; i < items.Length; i++)
				{
					string part = items[i];
					joined += part;
				}
				result = joined;
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string AddPrefix(string name)
		{
			bool longerThanPrefix = name.Length > 4;
			string result;
			if (longerThanPrefix)
			{
				string head = name.Substring(0, 4).ToUpper();
				bool missingPrefix = head != "M2C_";
				if (missingPrefix)
				{
					result = "M2C_" + name;
				}
				else
				{
					result = name;
				}
			}
			else
			{
				result = "M2C_" + name;
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void AddTextToItems(ComboBox comboBox)
		{
			string text = comboBox.Text;
			bool known = comboBox.Items.Contains(text);
			if (!known)
			{
				comboBox.Items.Add(text);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void AddTextToToolStripItems(ToolStripComboBox comboBox)
		{
			string text = comboBox.Text;
			bool known = comboBox.Items.Contains(text);
			if (!known)
			{
				comboBox.Items.Add(text);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool TryGetOwnerName(Note note, out string ownerName)
		{
			ownerName = "";
			// The note name is read before the annotation check, so it is taken even on paths that
			// return false.
			string noteName = note.GetName();
			Annotation annotation = note.GetAnnotation();
			bool result;
			bool noAnnotation = annotation == null;
			if (noAnnotation)
			{
				ownerName = "";
				result = false;
			}
			else
			{
				// Owner is assigned straight to View or Sheet according to the owner type. Any
				// type other than a view, sheet or template gives false and an empty name.
				switch (annotation.OwnerType)
				{
				case (int)swAnnotationOwner_e.swAnnotationOwner_DrawingView:
				{
					SolidWorks.Interop.sldworks.View view = annotation.Owner;
					bool noView = view == null;
					if (noView)
					{
						ownerName = "";
						return false;
					}
					ownerName = noteName + " (" + view.Name;
					result = true;
					break;
				}
				case (int)swAnnotationOwner_e.swAnnotationOwner_DrawingSheet:
				{
					Sheet sheet = annotation.Owner;
					bool noSheet = sheet == null;
					if (noSheet)
					{
						ownerName = "";
						return false;
					}
					ownerName = noteName + " (" + sheet.GetName();
					result = true;
					break;
				}
				case (int)swAnnotationOwner_e.swAnnotationOwner_DrawingTemplate:
				{
					Sheet templateSheet = annotation.Owner;
					bool noTemplateSheet = templateSheet == null;
					if (noTemplateSheet)
					{
						ownerName = "";
						return false;
					}
					ownerName = noteName + " (" + templateSheet.GetName();
					result = true;
					break;
				}
				default:
				{
					ownerName = "";
					result = false;
					break;
				}
				}
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool TryGetOwnerNameOnSheet(Note note, out string ownerName, DrawingDoc drawing)
		{
			ownerName = "";
			string noteName = note.GetName();
			Annotation annotation = note.GetAnnotation();
			bool result;
			bool noAnnotation = annotation == null;
			if (noAnnotation)
			{
				ownerName = "";
				result = false;
			}
			else
			{
				// The owner type is cast to the enum for the view, sheet and template cases. The
				// -1 case is then compared against the raw integer.
				swAnnotationOwner_e ownerType = (swAnnotationOwner_e)annotation.OwnerType;
				if (ownerType != swAnnotationOwner_e.swAnnotationOwner_DrawingView)
				{
					if (ownerType != swAnnotationOwner_e.swAnnotationOwner_DrawingSheet)
					{
						if (ownerType == swAnnotationOwner_e.swAnnotationOwner_DrawingTemplate)
						{
							Sheet sheet = annotation.Owner;
							bool noSheet = sheet == null;
							if (noSheet)
							{
								ownerName = "";
								return false;
							}

							ownerName = noteName + " (" + sheet.GetName();
							return true;
						}

						// With an owner type of -1 the annotation has no owner to read, so the
						// active sheet of the drawing is used in its place.
						if (annotation.OwnerType == -1)
						{
							Sheet currentSheet = drawing.GetCurrentSheet();

							bool noSheet = currentSheet == null;
							if (noSheet)
							{
								ownerName = "";
								return false;
							}
							else
							{
								ownerName = noteName + " (" + currentSheet.GetName();
								return true;
							}
						}

						// Any other owner type reaches this point and returns false with an empty
						// name.
						result = false;
					}
					else
					{
						Sheet ownerSheet = annotation.Owner;
						bool noOwnerSheet = ownerSheet == null;
						if (noOwnerSheet)
						{
							ownerName = "";
							return false;
						}
						ownerName = noteName + " (" + ownerSheet.GetName();
						result = true;
					}
				}
				else
				{
					SolidWorks.Interop.sldworks.View view = annotation.Owner;
					bool noView = view == null;
					if (noView)
					{
						ownerName = "";
						return false;
					}
					ownerName = noteName + " (" + view.Name;
					result = true;
				}
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool TryGetBlockOwnerName(SketchBlockInstance block, out string ownerName, DrawingDoc drawing)
		{
			ownerName = "";
			string name = block.Name;
			return false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool TryGetSelectedNoteOwnerName(SelectionMgr selectionMgr, int mark, out string ownerName)
		{
			ownerName = "";
			bool notSingle = selectionMgr.GetSelectedObjectCount2(mark) != 1;
			bool result;
			if (notSingle)
			{
				result = false;
			}
			else
			{
				// A note is the only selection type accepted here. Any other selected object
				// gives false before GetSelectedObject6 is called.
				bool notNote = selectionMgr.GetSelectedObjectType3(1, mark) != (int)swSelectType_e.swSelNOTES;
				if (notNote)
				{
					result = false;
				}
				else
				{
					// The note is resolved only after both the count check and the type check
					// pass.
					Note note = selectionMgr.GetSelectedObject6(1, mark);
					bool noNote = note == null;
					if (noNote)
					{
						result = false;
					}
					else
					{
						// Builds the label through TryGetOwnerName, so a selected note with no
						// annotation or an unsupported owner still gives false.
						result = NoteTextHelper.TryGetOwnerName(note, out ownerName);
					}
				}
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GetLinkedText(Note note)
		{
			string propertyLinkedText = note.PropertyLinkedText;
			bool isLinked = propertyLinkedText.Contains("SW-LinkedText");
			string result;
			if (isLinked)
			{
				result = note.PropertyLinkedText;
			}
			else
			{
				result = note.PropertyLinkedText;
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string CheckPrefixedName(string name)
		{
			bool longerThanPrefix = name.Length > 4;
			if (longerThanPrefix)
			{
				string head = name.Substring(0, 4).ToUpper();
				bool hasPrefix = head == "M2C_";
				if (hasPrefix)
				{
					return name;
				}
			}
			return name;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool SetLinkedText(ref Note note, string text)
		{
			// Ampersands are doubled before "<" is escaped. Reversing the order would double the
			// "&" that "&lt;" adds.
			text = text.Replace("&", "&&");
			text = text.Replace("<", "&lt;");
			note.PropertyLinkedText = text;
			return !(note.PropertyLinkedText != text);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string ReplaceFirst(string source, string oldValue, string newValue)
		{
			int index = source.IndexOf(oldValue);
			bool notFound = index < 0;
			string result;
			if (notFound)
			{
				result = source;
			}
			else
			{
				result = source.Substring(0, index) + newValue + source.Substring(index + oldValue.Length);
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GetTextBetween(string source, string startMarker, string endMarker)
		{
			string text = "";
			int start = 0;
			int end = 0;
			start = source.IndexOf(startMarker, 0);
			bool hasEndMarker = endMarker != string.Empty;
			if (hasEndMarker)
			{
				end = source.IndexOf(endMarker);
			}
			else
			{
				end = source.Length;
			}
			bool bothFound = start != -1 && end != -1;
			if (bothFound)
			{
				// Worked example: with source "[x]y", start "[" and end "]", start is 0 and end is
				// 2. The substring then begins at 1 with length 2 - 0 - 1 = 1, which gives "x".
				text = source.Substring(start + startMarker.Length, end - start - startMarker.Length);
			}
			return text;
		}
	}
}
