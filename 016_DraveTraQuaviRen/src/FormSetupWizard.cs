using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using DraveTra.QuaviRen.Kernel;

namespace DraveTra.QuaviRen
{
	public partial class formSetupWizard : Form
	{
		/// <summary>
		/// Every field gets its default before _quaviRen is assigned. The language switch runs
		/// before InitializeComponent, so the controls are built after the language change.
		/// </summary>
		public formSetupWizard(cQuaviRen quaviRen)
		{
			_quaviRen = null;
			_serverName = "";
			_userName = "";
			_password = "";
			_WorkingDBName = "";
			_selectedDSNName = "";
			_sqlConnectionEstablished = false;
			_DataTableInitialized = false;
			_handlingEvents = false;
			lst_QuaviRenFilePath = new ArrayList();
			lst_ServerTabPages = new ArrayList();
			lst_ClientTabPages = new ArrayList();
			lst_ClientTabPages_Text = new ArrayList();
			components = null;
			_quaviRen = quaviRen;
			_quaviRen.DraveTraLib.ChangeCurrentLanguage();
			InitializeComponent();
			// Settings are reloaded after the controls exist and before sDatabaseType and sDSN are
			// read below.
			_quaviRen.getoptions.readsettings();

			String getDatabaseType;
			getDatabaseType = quaviRen.getoptions.sDatabaseType;
			// Two of the three stored values select the Access option. A value matching none of
			// them leaves both radio buttons as the designer set them.
			switch (getDatabaseType)
			{
				case String _ when getDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4500):
					rdo_MSAccess.Checked = true;
					break;
				case String _ when getDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718):
					rdo_MSSQLServer.Checked = true;
					break;
				case String _ when getDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744):
					rdo_MSAccess.Checked = true;
					break;
			}

			// An empty sDSN skips the lookup, so the server, user and password boxes keep their
			// designer text.
			if (_quaviRen.getoptions.sDSN != "")
			{
				// LocalMachine is searched first and CurrentUser only as a fallback. The key path
				// is the DSN name placed between two fixed parts.
				Microsoft.Win32.RegistryKey DSNInfo = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10274) + _quaviRen.getoptions.sDSN + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8446));

				if (DSNInfo == null)
				{
					DSNInfo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10274) + _quaviRen.getoptions.sDSN + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8446));
					// If neither hive holds the DSN, the constructor ends here, and the stored
					// user name and password are not copied into the boxes.
					if (DSNInfo == null)
						return;
				}
				
				txt_ServerName.Text = DSNInfo.GetValue(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10324)).ToString();

				// An empty stored value keeps whatever text the box already has.
				if (quaviRen.getoptions.sUserName != "")
					txt_UserName.Text = quaviRen.getoptions.sUserName;

				if (quaviRen.getoptions.sPassword != "")
					txt_Password.Text = quaviRen.getoptions.sPassword;
			}
		}

		private void SQLServerTabItemEvents(object sender, EventArgs e)
		{
			// Every page except the one named here moves from tabWizard to tabQuaviRen.
			foreach (TabPage page in tabWizard.TabPages)
			{
				if (page.Name != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10340))
				{
					tabQuaviRen.TabPages.Add(page);
					tabWizard.TabPages.Remove(page);
				}
			}
		}

		/// <summary>
		/// Tests a SQL Server login with the three text boxes. On success it stores the
		/// credentials, checks the DSN and fills the database list.
		/// </summary>
		private void testSQLServerConnection()
		{
			// If any box is empty, nothing is tested and the status label and buttons keep their
			// previous state.
			if ((txt_ServerName.Text.Length == 0) || (txt_UserName.Text.Length == 0) || (txt_Password.Text.Length == 0))
				return;
			
			string strConnection = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10358) + txt_ServerName.Text + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10376) + txt_UserName.Text + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10390) + txt_Password.Text + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10404);
			using (var sqlConnection = new System.Data.SqlClient.SqlConnection(strConnection))
			{
				try
				{
					sqlConnection.Open();
				}
				catch
				{
					lbl_SQLServerStatus.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10450);
					lbl_SQLServerStatus.ForeColor = Color.Red;
				}

				if (sqlConnection.State == ConnectionState.Open)
				{
					_serverName = txt_ServerName.Text;
					_userName = txt_UserName.Text;
					_password = txt_Password.Text;
					btn_Next.Enabled = true;

					Microsoft.Win32.RegistryKey DSNInfo = null;
					// Only the CurrentUser hive is read here, unlike the constructor, which also
					// tries LocalMachine.
					if (_quaviRen.getoptions.sDSN != "")
					{
						DSNInfo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10274) + _quaviRen.getoptions.sDSN + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8446));
					}

					if (DSNInfo != null)
					{
						lbl_AdapterCheck.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10496);
						lbl_AdapterCheck.ForeColor = Color.Green;
						// btn_NextServerConfig is enabled only when the DSN key was found.
						btn_NextServerConfig.Enabled = true;
					}
					else
					{
						lbl_AdapterCheck.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10542);
						lbl_AdapterCheck.ForeColor = Color.Red;
						btn_NextServerConfig.Enabled = false;
					}

					// The list is cleared before refilling, so repeated tests do not add duplicate
					// entries.
					DataTable tableSchema = sqlConnection.GetSchema(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10616));
					cmb_SQLDatbaseSelection.Items.Clear();

					foreach (DataRow row in tableSchema.Rows)
					{
						// Columns are read by position: name, state, then date. The casts throw if
						// the schema returns other types.
						string getDatabaseName = cQuaviRen.CnvrtString(row.ItemArray[0]);
						Int16 getDatabaseState = (Int16)row.ItemArray[1];
						DateTime dateModified = (DateTime)row.ItemArray[2];

						// Four fixed database names are left out of the list.
						if ((getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10638)) && (getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10654)) && (getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10670)) && (getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10684)))
						{
							int itemIndex = cmb_SQLDatbaseSelection.Items.Add(getDatabaseName);
							if (DSNInfo != null)
							{
								string dbName = DSNInfo.GetValue(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10696)).ToString();
								// When a listed name matches the database stored under the DSN,
								// that item is selected. If several match, the last one wins.
								if (getDatabaseName == dbName)
									cmb_SQLDatbaseSelection.SelectedIndex = itemIndex;
							}
						}
					}

					lbl_DSNCheck.Text = _quaviRen.getoptions.sDSN;
					lbl_ServerCheck.Text = _serverName;
					lbl_UsernameCheck.Text = _userName;
					lbl_SQLServerStatus.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10716);
					lbl_SQLServerStatus.ForeColor = Color.Green;
				}
				else
				{
					lbl_SQLServerStatus.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10450);
					lbl_SQLServerStatus.ForeColor = Color.Red;
					btn_Next.Enabled = false;
				}
			}
		}

		private void testSQLServerConnection_SelectedIndexChanged(object sender, EventArgs e)
		{
			testSQLServerConnection();
		}

		/// <summary>
		/// This handler runs for both the button being checked and the one being unchecked, so only
		/// the checked option's branch does any work.
		/// </summary>
		private void rdo_CheckedChanged(object sender, EventArgs e)
		{
			if (rdo_MSSQLServer.Checked)
			{
				// The current tab name is saved first, because changeTab can move the selected
				// page and change SelectedTab.
				string currentTab = tabWizard.SelectedTab.Name;
				testSQLServerConnection();
				// The fixed tab is moved to the other control first. Then the page that was
				// showing is moved as well.
				changeTab(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10770));
				changeTab(currentTab);
			}

			if (rdo_MSAccess.Checked)
			{
				string currentTab = tabWizard.SelectedTab.Name;
				tab_DatabaseConfig();
				changeTab(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10786));
				changeTab(currentTab);
			}
		}

		private void btn_Cancel_Click(object sender, EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Moves the named page from whichever of the two tab controls holds it into the other one.
		/// A name found in neither control only refreshes both.
		/// </summary>
		private void changeTab(string tabName)
		{
			try
			{
				if (tabWizard.TabPages[tabName] != null)
				{
					TabPage addTabPage = tabWizard.TabPages[tabName];

					// _handlingEvents is true only while the page is added, so handlers can ignore
					// the events the move raises. Adding a page to the other control takes it out
					// of its current parent.
					_handlingEvents = true;
					tabQuaviRen.TabPages.Add(addTabPage);
					_handlingEvents = false;
				}
				else if (tabQuaviRen.TabPages[tabName] != null)
				{
					TabPage addTabPage = tabQuaviRen.TabPages[tabName];

					_handlingEvents = true;
					tabWizard.TabPages.Add(addTabPage);
					_handlingEvents = false;

					// Only a page coming back into tabWizard is selected. A page sent to
					// tabQuaviRen is not.
					tabWizard.SelectedTab = tabWizard.TabPages[tabName];
				}

				tabWizard.Refresh();
				tabQuaviRen.Refresh();
			}
			catch (Exception ex)
			{
				// Any error from the move is shown to the user and not rethrown.
				MessageBox.Show(ex.Message);
			}
		}

		private cQuaviRen _quaviRen;
		private string _serverName;
		private string _userName;
		private string _password;
		private string _WorkingDBName;
		private string _selectedDSNName;
		private bool _sqlConnectionEstablished;
		private bool _DataTableInitialized;
		private bool _handlingEvents;
		private ArrayList lst_QuaviRenFilePath;
		private ArrayList lst_ServerTabPages;
		private ArrayList lst_ClientTabPages;
		private ArrayList lst_ClientTabPages_Text;
		private IContainer components;
		private TabControl tabWizard;
		private TabPage tab_DatabaseType;
		private Button button1;
		private Label label1;
		private Label label2;
		private Label label3;
		private Label label4;
		private Label label5;
		private RadioButton rdo_MSAccess;
		private RadioButton rdo_MSSQLServer;
		private TabPage tab_SQLServer;
		private Button button2;
		private TextBox txt_Password;
		private TextBox txt_UserName;
		private GroupBox groupBox1;
		private Label lbl_SQLServerStatus;
		private Label label6;
		private Label label7;
		private Label label8;
		private TextBox txt_ServerName;
		private Label lbl_AdapterCheck;
		private Button button3;
		private TabPage tabPage3;
		private GroupBox groupBox2;
		private Label label9;
		private Label label10;
		private GroupBox groupBox3;
		private Label label11;
		private Label label12;
		private Button button4;
		private Label label13;
		private Label label14;
		private GroupBox groupBox4;
		private Button button5;
		private GroupBox groupBox5;
		private Label label15;
		private Label label16;
		private Label label17;
		private Label label18;
		private Label label19;
		private Label label20;
		private DataGridView dataGridView1;
		private Label label21;
		private ToolTip toolTip1;
		private TabPage tab_ServerConfig;
		private Button btn_NextServerConfig;
		private GroupBox groupBox6;
		private Label label22;
		private Label lbl_UsernameCheck;
		private Label label23;
		private Label lbl_ServerCheck;
		private Label label24;
		private Label lbl_DSNCheck;
		private Button button6;
		private Button button7;
		private PictureBox pictureBox1;
		private Label label25;
		private Label label26;
		private ComboBox cmb_SQLDatbaseSelection;
		private Button btn_Next;
		private Button button8;
		private Button button9;
		private TabControl tabQuaviRen;
		private TabPage tabPage5;
		private TabPage tabPage6;
		private GroupBox groupBox7;
		private Label label27;
		private Label label28;
		private GroupBox groupBox8;
		private Label label29;
		private Label label30;
		private Button button10;
		private Label label31;
		private Label label32;
		private GroupBox groupBox9;
		private Button button11;
		private Label label33;
		private Label label34;
		private Label label35;
		private Label label36;
		private Label label37;
		private Label label38;
		private DataGridView dataGridView2;
		private DataGridViewTextBoxColumn column1;
		private Label label39;
		private Button button12;
		private Button button13;
		private Button button14;
		private OpenFileDialog openFileDialog1;
		private GroupBox groupBox10;
		private DataGridView dataGridView3;
		private DataGridViewTextBoxColumn column2;
		private DataGridViewTextBoxColumn column3;
		internal Panel panel1;
		internal Panel panel2;
		internal Panel panel3;
		internal Label label40;
		internal Panel panel4;
		internal Panel panel5;
		private GroupBox groupBox11;
		private DataGridView dataGridView4;
		private DataGridViewTextBoxColumn column4;
		private DataGridViewTextBoxColumn column5;
		private Button button15;
		private GroupBox groupBox12;
		private GroupBox groupBox13;
		private Label label41;
		private Label label42;
		private Label label43;
		private Label label44;
		private Label label45;
		private Label label46;
		private Label label47;
		private Label label48;
		private Label label49;
		private Label label50;
		private Label label51;
		private Label label52;
		private Label label53;
		private Label label54;
		private Label label55;
		private GroupBox groupBox14;
		private GroupBox groupBox15;
		private Label label56;
		private Label label57;
		private Label label58;
		private Label label59;
		private Label label60;
		private Button button16;
		private Label label61;
		private Label label62;
		private Label label63;
		private Label label64;
		private GroupBox groupBox16;
		private Button button17;
		private Label label65;
		private Label label66;
		private Button button18;
		private DataGridViewTextBoxColumn column6;
		private Label label67;
		private Label label68;
	}
}
