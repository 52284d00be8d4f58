/*
 * Defines a Windows Forms user control that holds INI file sections, several data grids, tool tips
 * and option flags, and exposes the INI file name, log settings and a status list box as
 * properties. The INI file name property passes through to the held INI file object. Three static
 * helpers work on any grid by column name: one finds the first row whose cell matches a value
 * exactly, and the others write a value into the first row whose cell in that column is empty.
 * These helpers read no control state, so they can be called for any of the grids.
 */
using Microsoft.VisualBasic.CompilerServices;
using DraveTraLibrary;
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace QuaneNo
{
	public partial class PropertyControl : UserControl
	{
		private bool dragArmed;
		private PropertyType_e propertyType;
		private string keySuffix;
		private cIniFile iniFile;
		private string logFile;
		private bool logEnabled;
		private FilePropControl fileControl;
		private cINISection secondSection;
		private cINISection thirdSection;
		private cINISection documentSection;
		private cINISection fourthSection;
		private cINISection fifthSection;
		private cINISection sixthSection;
		private cINISection cutListSection;
		private ToolTip toolTipGeneral;
		private ToolTip toolTipSearch;
		private ToolTip toolTipFilter;
		private ToolTip toolTipSort;
		private ToolTip toolTipExport;
		private ToolTip toolTipOptions;
		private ToolTip toolTipLanguage;
		private ToolTip toolTipBrowse;
		private ToolTip toolTipAdd;
		private ToolTip toolTipRemove;
		private ToolTip toolTipMoveUp;
		private ToolTip toolTipMoveDown;
		private ToolTip toolTipCopy;
		private ToolTip toolTipPaste;
		private ToolTip toolTipLoad;
		private ToolTip toolTipPreview;
		private ToolTip toolTipHelp;
		private ToolTip toolTipSave;
		private ToolTip toolTipApply;
		private ToolTip toolTipDefault;
		private bool firstOptionEnabled;
		private bool secondOptionEnabled;
		private bool baWoaCheckedState;
		private bool copyDocumentProperties;
		/// <summary>
		/// Starts as an empty array rather than null, so the field can be enumerated before any
		/// names are assigned.
		/// </summary>
		private string[] propertyNames = new string[0];
		private string[] sKnownLevels;
		private OptionsPropertyControlSettings copySettings;
		private ListBox statusListBox;
		private IContainer components;
		private TableLayoutPanel layoutPanel;
		private DataGridView mainGrid;
		private CheckBox checkBoxDocument;
		private CheckBox firstCheckBox;
		private CheckBox ludCheck;
		private CheckBox baWoaCheck;
		private CheckBox checkBoxSection;
		private CheckBox checkBoxRevision;
		private CheckBox checkBoxDimension;
		private CheckBox checkBoxPath;
		private CheckBox backCheck;
		private DataGridView secondGrid;
		private DataGridView thirdGrid;
		private DataGridView fourthGrid;
		private DataGridView fifthGrid;
		private TableLayoutPanel buttonLayoutPanel;
		private Button frontButton;
		private DataGridViewTextBoxColumn keyColumn;
		private DataGridViewTextBoxColumn valueColumn;
		private DataGridViewTextBoxColumn nameColumn;
		private DataGridViewTextBoxColumn pathColumn;
		private DataGridViewTextBoxColumn typeColumn;
		private DataGridViewTextBoxColumn sizeColumn;
		private DataGridViewTextBoxColumn dateColumn;
		private DataGridViewTextBoxColumn commentColumn;
		private TableLayoutPanel sideLayoutPanel;
		private Button addButton;
		private TableLayoutPanel listLayoutPanel;
		private Button leftButton;
		private TableLayoutPanel toolLayoutPanel;
		private Button browseButton;
		private TableLayoutPanel footerLayoutPanel;
		private Button cancelButton;
		private DataGridViewTextBoxColumn fileColumn;
		private DataGridViewTextBoxColumn formatColumn;
		private DataGridViewTextBoxColumn widthColumn;
		private DataGridViewTextBoxColumn heightColumn;
		private DataGridViewTextBoxColumn orderColumn;
		private DataGridViewTextBoxColumn visibleColumn;
		private PictureBox logoPictureBox;
		private PictureBox iconPictureBox;
		private Button resetButton;
		private DataGridViewTextBoxColumn nodeColumn;
		private DataGridViewTextBoxColumn valueTypeColumn;
		private DataGridViewTextBoxColumn defaultColumn;
		private DataGridViewTextBoxColumn descriptionColumn;
		private DataGridView sixthGrid;
		private TableLayoutPanel checkLayoutPanel;
		private Button bottomButton;
		private CheckBox bottomCheck;
		private DataGridViewTextBoxColumn nameColumnCheck;
		private DataGridViewTextBoxColumn pathColumnCheck;
		private DataGridViewTextBoxColumn sizeColumnCheck;
		private Button loadButton;
		private TableLayoutPanel bottomLayoutPanel;
		private Button cutButton;
		private CheckBox b3eCheck;
		private DataGridView seventhGrid;
		private DataGridViewTextBoxColumn summaryKeyColumn;
		private DataGridViewTextBoxColumn summaryValueColumn;
		private DataGridViewTextBoxColumn summaryTypeColumn;
		private DataGridViewTextBoxColumn summarySizeColumn;
		private DataGridViewTextBoxColumn summaryNoteColumn;
		private DataGridViewTextBoxColumn summaryExcludeColumn;

		/// <summary>
		/// Returns an empty string while no INI file object is set. Assigning a value while it is
		/// unset is silently dropped, so the file name only takes effect once the object exists.
		/// </summary>
		public string INIFilename
		{
			get
			{
				if (iniFile != null)
				{
					return iniFile.INIFilename;
				}
				return "";
			}
			set
			{
				if (iniFile != null)
				{
					iniFile.INIFilename = value;
				}
			}
		}

		public string LogFile
		{
			get
			{
				return logFile;
			}
			set
			{
				logFile = value;
			}
		}

		public bool UseLogFile
		{
			get
			{
				return logEnabled;
			}
			set
			{
				logEnabled = value;
			}
		}

		/// <summary>
		/// Holds only a reference to a list box supplied from outside; the control does not create
		/// one itself.
		/// </summary>
		public ListBox StatusListbox
		{
			get
			{
				return statusListBox;
			}
			set
			{
				statusListBox = value;
			}
		}

		/// <summary>
		/// Returns the index of the first row whose cell in the named column equals the value under
		/// binary, case-sensitive comparison, or -1. VB's CompareString treats null as an empty
		/// string, so searching for "" also matches rows whose cell is null. For example, with
		/// cells "a", "B", "b", searching for "b" gives 2.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int FindRowByColumnValue(DataGridView grid, string columnName, string value)
		{
			int rowIndex = -1;
			bool allowUserToAddRows = grid.AllowUserToAddRows;
			try
			{
				// Turning this off takes the placeholder new row out of Rows, so the query sees
				// only real rows. The original setting is put back afterwards, even when the
				// search throws, because the catch swallows the exception.
				grid.AllowUserToAddRows = false;
				// Columns[name] yields null for an unknown column name, so a missing column, no
				// rows or no columns all leave the result at -1.
				if (grid.Rows.Count > 0 && grid.Columns.Count > 0 && grid.Columns[columnName] != null)
				{
					DataGridViewRow dataGridViewRow = (from DataGridViewRow x in grid.Rows
						where Operators.CompareString((string)x.Cells[columnName].Value, value, TextCompare: false) == 0
						select x).FirstOrDefault<DataGridViewRow>();
					if (dataGridViewRow != null)
					{
						rowIndex = dataGridViewRow.Index;
					}
				}
			}
			catch (Exception ex)
			{
				// Any exception, such as a non-string cell value failing the cast, is discarded,
				// and the result stays -1.
				string message = ex.Message;
			}
			grid.AllowUserToAddRows = allowUserToAddRows;
			return rowIndex;
		}

		/// <summary>
		/// The result is always that of WriteToFirstEmptyRow, since rowIndex is set to -1 just
		/// before the check.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int FindOrAddRow(DataGridView grid, string columnName, string value)
		{
			int rowIndex = -1;
			if (rowIndex == -1)
			{
				rowIndex = WriteToFirstEmptyRow(grid, columnName, value);
			}
			return rowIndex;
		}

		/// <summary>
		/// Scans rows from the top, writes the value into the first row whose cell in the named
		/// column is null or empty, and returns that row's index. If no such row exists (no
		/// placeholder row and every cell is filled), it returns -1. For example, with cells "A",
		/// "" and "B", it writes to row 1 and returns 1.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static int WriteToFirstEmptyRow(DataGridView grid, string columnName, string value)
		{
			int rowIndex = -1;
			int row = 0;
			while (row < grid.Rows.Count)
			{
				bool isEmpty = string.IsNullOrEmpty((string)grid.Rows[row].Cells[columnName].Value);
				if (isEmpty)
				{
					bool isNewRow = grid.Rows[row].IsNewRow;
					// The placeholder row always has an empty cell, so it is reached when every
					// real row is filled. Writing into the placeholder directly would not keep the
					// value as a committed row, so a real row is added instead.
					if (isNewRow)
					{
						// With a placeholder present, Rows.Add inserts the new row just before it
						// and returns that index. For example, with filled rows 0 and 1 and the
						// placeholder at 2, the new row gets index 2.
						rowIndex = grid.Rows.Add();
						grid.Rows[rowIndex].Cells[columnName].Value = value;
						break;
					}
					rowIndex = row;
					grid.Rows[rowIndex].Cells[columnName].Value = value;
					break;
				}
				else
				{
					row++;
				}
			}
			return rowIndex;
		}
	}
}
