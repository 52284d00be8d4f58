/*
 * Holds the state of a dialog form built on SolidWorks interop types and looks up text
 * translations in a database. Each constructor resets every field, switches the library's current
 * language, builds the controls with InitializeComponent, and then stores either one note text or
 * a note data array, along with an options array. Each translation lookup opens its own
 * connection, chosen by the configured database type, and reports whether a matching row exists.
 * OnInit hands its setup work to Init.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DraveTra.QuaviRen.Kernel;
using SolidWorks.Interop.sldworks;
using cQuaviRen = DraveTra.QuaviRen.Kernel.cQuaviRen;
using DraveTraLibrary;

namespace DraveTra.QuaviRen
{
  public partial class LayerCustomNotes : Form
  {
    private cQuaviRen quaviRen;
    public bool bCancelFollowing;
    public object[] useOptions;
    public bool bPreSelection;
    private TextFormat docTextFormat;
    private TextFormat customTextFormat;
    private TextFormat noteTextFormat;
    public SketchBlockInstance ReturnValue;
    private SketchBlockInstance blockInstance;
    private MathPoint _point1;
    private MathPoint insertionPoint;
    private Note sourceNote;
    private string _noteText;
    private object[] _noteData;
    private Font _font;
    /// <summary>
    /// Each constructor sets this to a new empty list, so it is never null after construction.
    /// </summary>
    private ArrayList blockNotes;
    /// <summary>
    /// Starts as OPEN in both constructors.
    /// </summary>
    private LayerCustomNotes.ClosingState closingState;
    private IContainer components;
    private Button button1;
    private DataGridView dgvCustomNotes;
    private RadioButton radioButton1;
    private GroupBox groupBox1;
    private RadioButton radioButton2;
    private GroupBox groupBox2;
    private FontDialog fontDialog;
    private Button button2;
    private CheckBox chkUseDocTextFormat;
    private CheckBox checkBox2;
    private CheckBox chkSkipEmpty;
    private CheckBox chkUseFirstText;
    private object leaderEntity;
    private Button button3;
    private Button button4;
    private Button button5;
    private Button button6;
    private ToolTip toolTip;
    private Label label1;
    private Label label2;
    private Button button7;
    internal Panel panel1;
    internal Panel panel2;
    internal Panel panel3;
    internal Label label3;
    internal Label label4;
    internal Panel panel4;
    internal Panel panel5;

    /// <summary>
    /// Text-based entry: sNoteText_IN goes into _noteText and _noteData stays null. The language
    /// switch runs before InitializeComponent, so the controls are built only after it.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public LayerCustomNotes(cQuaviRen quaviRen, string sNoteText_IN = "", object[] options = null)
    {
      this.quaviRen = null;
      bCancelFollowing = false;
      useOptions = null;
      bPreSelection = false;
      docTextFormat = null;
      customTextFormat = null;
      noteTextFormat = null;
      ReturnValue = null;
      blockInstance = null;
      _point1 = null;
      insertionPoint = null;
      sourceNote = null;
      _noteText = "";
      _noteData = null;
      _font = null;
      blockNotes = new ArrayList();
      closingState = LayerCustomNotes.ClosingState.OPEN;
      components = null;
      this.quaviRen = quaviRen;
      quaviRen.DraveTraLib.ChangeCurrentLanguage();
      closingState = LayerCustomNotes.ClosingState.OPEN;
      InitializeComponent();
      _noteText = sNoteText_IN;
      useOptions = options;
    }

    /// <summary>
    /// Data-based entry: oData_IN goes into _noteData and _noteText keeps its empty default. The
    /// rest of the setup matches the text-based constructor.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public LayerCustomNotes(cQuaviRen quaviRen, object[] oData_IN = null, object[] options = null)
    {
      this.quaviRen = null;
      bCancelFollowing = false;
      useOptions = null;
      bPreSelection = false;
      docTextFormat = null;
      customTextFormat = null;
      noteTextFormat = null;
      ReturnValue = null;
      blockInstance = null;
      _point1 = null;
      insertionPoint = null;
      sourceNote = null;
      _noteText = "";
      _noteData = null;
      _font = null;
      blockNotes = new ArrayList();
      closingState = LayerCustomNotes.ClosingState.OPEN;
      components = null;
      this.quaviRen = quaviRen;
      quaviRen.DraveTraLib.ChangeCurrentLanguage();
      closingState = LayerCustomNotes.ClosingState.OPEN;
      InitializeComponent();
      _noteData = oData_IN;
      useOptions = options;
    }

    /// <summary>
    /// Always asks for an exact match and throws away the row. The result is true only when the
    /// query returned at least one row.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool HasTranslation(string text, string language)
    {
      DataRow row = null;
      return TryGetTranslation(text, language, out row, true);
    }

    /// <summary>
    /// Returns true only when a row was found, and only the first row of the result is kept. If the
    /// connection fails to open, an exception is thrown, or the database type is neither ODBC nor
    /// SQLite (no case matches), row stays null and the method returns false.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool TryGetTranslation(string text, string language, out DataRow row, bool exactMatch = false)
    {
      row = null;
      try
      {
        DbConnection dbConnection;
        string str;
        switch (quaviRen.getoptions.sDatabaseType)
        {
          case "ODBC":
            // For a DSN of Notes and a user name u, the result is Dsn=Notes;Uid=u;Pwd= followed by
            // the password. With an empty or null user name the string is just Dsn=Notes.
            str = "Dsn=" + quaviRen.getoptions.sDSN;
            if (!string.IsNullOrEmpty(quaviRen.getoptions.sUserName))
              str = str + ";Uid=" + quaviRen.getoptions.sUserName + ";Pwd=" + quaviRen.getoptions.sPassword;
            using (dbConnection =  new OdbcConnection(str))
            {
              if (dbConnection.State != ConnectionState.Open)
              {
                try
                {
                  dbConnection.Open();
                }
                catch
                {
                  // A failed open returns false at once and is not logged, unlike errors that
                  // reach the outer catch.
                  return false;
                }
              }
              if (dbConnection.State == ConnectionState.Open)
              {
                DataTable dataTable = Translate.QueryTranslation(quaviRen, dbConnection, text, language, exactMatch);
                if (dataTable.Rows.Count > 0)
                  row = dataTable.Rows[0];
              }
              dbConnection.Dispose();
              break;
            }
          case "SQLite":
            // For a path of C:\db.sqlite the result is Data Source=C:\db.sqlite;Version=3;.
            str = "Data Source=" + quaviRen.getoptions.sSqliteDBPath + ";Version=3;";
            // The whole SQLite lookup, from creating the connection to reading the result, runs
            // while holding SQLiteConMgr's shared lock, so concurrent lookups are serialized.
            lock (SQLiteConMgr.instanceLock)
            {
              using (dbConnection = SQLiteConMgr.CreateConnection(str))
              {
                if (dbConnection.State != ConnectionState.Open)
                {
                  try
                  {
                    dbConnection.Open();
                  }
                  catch
                  {
                    return false;
                  }
                }
                if (dbConnection.State == ConnectionState.Open)
                {
                  DataTable dataTable = Translate.QueryTranslation(quaviRen, dbConnection, text, language, exactMatch);
                  if (dataTable.Rows.Count > 0)
                    row = dataTable.Rows[0];
                }
                dbConnection.Dispose();
                break;
              }
            }
        }
      }
      catch (Exception ex)
      {
        // Any other connection or query error is logged and treated as no translation found.
        quaviRen.Log(ex.Message, true, true);
        return false;
      }
      return row != null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void OnInit(object sender, EventArgs e)
    {
      // Ignores sender and event arguments and only forwards to Init.
      Init();
    }
  }
}
