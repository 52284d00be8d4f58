/*
 * Runs a setup wizard for choosing a database option and connecting to SQL Server. The constructor
 * reads saved options and uses them to pick a radio button and to prefill the server, user and
 * password boxes from a DSN registry key. Testing the connection opens SQL Server with the three
 * text boxes, saves the credentials and fills a combo box with the server's database names. Tab
 * pages move between tabControlWizard and tabControlSecondary to show or hide wizard steps, and
 * _quaviRen's options are the state all these steps share.
 */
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
			// Settings must be loaded here, before the switch and DSN lookup below read
			// sDatabaseType, sDSN, sUserName and sPassword.
			_quaviRen.getoptions.readsettings();

			String getDatabaseType;
			getDatabaseType = quaviRen.getoptions.sDatabaseType;
			// Two of the three matched values check radioButtonPage1A. A value matching none
			// leaves both radio buttons as the designer set them.
			switch (getDatabaseType)
			{
				case String _ when getDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(4500):
					radioButtonPage1A.Checked = true;
					break;
				case String _ when getDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(3718):
					radioButtonPage1B.Checked = true;
					break;
				case String _ when getDatabaseType == fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(2744):
					radioButtonPage1A.Checked = true;
					break;
			}

			// An empty sDSN skips all prefilling, including user name and password.
			if (_quaviRen.getoptions.sDSN != "")
			{
				Microsoft.Win32.RegistryKey DSNInfo = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10274) + _quaviRen.getoptions.sDSN + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8446));

				// LocalMachine is searched first, then CurrentUser. If neither key exists, the
				// constructor returns early, so the saved user name and password are not copied
				// either.
				if (DSNInfo == null)
				{
					DSNInfo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10274) + _quaviRen.getoptions.sDSN + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8446));
					if (DSNInfo == null)
						return;
				}
				
				textBoxPage2A.Text = DSNInfo.GetValue(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10324)).ToString();

				// Empty saved values leave the text boxes as the designer left them.
				if (quaviRen.getoptions.sUserName != "")
					textBoxPage2B.Text = quaviRen.getoptions.sUserName;

				if (quaviRen.getoptions.sPassword != "")
					textBoxPage2C.Text = quaviRen.getoptions.sPassword;
			}
		}

		private void SQLServerTabItemEvents(object sender, EventArgs e)
		{
			// Every page except the one named here moves from tabControlWizard to tabControlSecondary.
			foreach (TabPage page in tabControlWizard.TabPages)
			{
				if (page.Name != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10340))
				{
					tabControlSecondary.TabPages.Add(page);
					tabControlWizard.TabPages.Remove(page);
				}
			}
		}

		private void testSQLServerConnection()
		{
			// All three boxes must be non-empty. Otherwise nothing changes, and labels, buttons
			// and stored credentials keep their earlier state.
			if ((textBoxPage2A.Text.Length == 0) || (textBoxPage2B.Text.Length == 0) || (textBoxPage2C.Text.Length == 0))
				return;
			
			// Three fixed pieces are interleaved with server, user and password in that order, and
			// a fourth piece is appended at the end.
			string strConnection = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10358) + textBoxPage2A.Text + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10376) + textBoxPage2B.Text + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10390) + textBoxPage2C.Text + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10404);
			using (var sqlConnection = new System.Data.SqlClient.SqlConnection(strConnection))
			{
				try
				{
					sqlConnection.Open();
				}
				catch
				{
					labelPage2.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10450);
					labelPage2.ForeColor = Color.Red;
				}

				if (sqlConnection.State == ConnectionState.Open)
				{
					// The fields are overwritten only after a successful open, so a failed test
					// keeps the last good values.
					_serverName = textBoxPage2A.Text;
					_userName = textBoxPage2B.Text;
					_password = textBoxPage2C.Text;
					buttonPage3.Enabled = true;

					Microsoft.Win32.RegistryKey DSNInfo = null;
					if (_quaviRen.getoptions.sDSN != "")
					{
						// Unlike the constructor, only CurrentUser is searched here, so a DSN
						// stored only under LocalMachine leaves buttonPage2A disabled.
						DSNInfo = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10274) + _quaviRen.getoptions.sDSN + fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(8446));
					}

					if (DSNInfo != null)
					{
						labelPage2Line4.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10496);
						labelPage2Line4.ForeColor = Color.Green;
						// buttonPage2A is enabled only when the DSN key was found.
						buttonPage2A.Enabled = true;
					}
					else
					{
						labelPage2Line4.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10542);
						labelPage2Line4.ForeColor = Color.Red;
						buttonPage2A.Enabled = false;
					}

					DataTable tableSchema = sqlConnection.GetSchema(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10616));
					comboBoxPage3.Items.Clear();

					foreach (DataRow row in tableSchema.Rows)
					{
						string getDatabaseName = cQuaviRen.CnvrtString(row.ItemArray[0]);
						// Each row's second column must hold an Int16 and its third a DateTime.
						// Otherwise the cast throws InvalidCastException, which is outside any try
						// block here.
						Int16 getDatabaseState = (Int16)row.ItemArray[1];
						DateTime dateModified = (DateTime)row.ItemArray[2];

						// Rows whose name equals any of the four excluded values are left out of
						// the combo box.
						if ((getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10638)) && (getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10654)) && (getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10670)) && (getDatabaseName != fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10684)))
						{
							// Items.Add returns the new item's index. For example, if two names
							// are already kept, this one gets index 2 and becomes selected when it
							// equals the DSN's stored value.
							int itemIndex = comboBoxPage3.Items.Add(getDatabaseName);
							if (DSNInfo != null)
							{
								string dbName = DSNInfo.GetValue(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10696)).ToString();
								if (getDatabaseName == dbName)
									comboBoxPage3.SelectedIndex = itemIndex;
							}
						}
					}

					// Page 3 shows the DSN name, server and user, but not the password.
					labelPage3Line2.Text = _quaviRen.getoptions.sDSN;
					labelPage3Line4.Text = _serverName;
					labelPage3Line6.Text = _userName;
					labelPage2.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10716);
					labelPage2.ForeColor = Color.Green;
				}
				else
				{
					labelPage2.Text = fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10450);
					labelPage2.ForeColor = Color.Red;
					buttonPage3.Enabled = false;
				}
			}
		}

		private void testSQLServerConnection_SelectedIndexChanged(object sender, EventArgs e)
		{
			testSQLServerConnection();
		}

		private void rdo_CheckedChanged(object sender, EventArgs e)
		{
			// Both checks run independently. Each one records the selected tab's name before any
			// page moves.
			if (radioButtonPage1B.Checked)
			{
				string currentTab = tabControlWizard.SelectedTab.Name;
				testSQLServerConnection();
				// Each changeTab call moves the named page to whichever control does not hold it.
				// When the two names are the same page, the page leaves tabControlWizard and then
				// returns there selected.
				changeTab(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10770));
				changeTab(currentTab);
			}

			if (radioButtonPage1A.Checked)
			{
				string currentTab = tabControlWizard.SelectedTab.Name;
				CheckSqliteDatabase();
				changeTab(fsHxYJ9bNao1FEpHl3Z.CvYjRQ9UpcbjFEOEJKs.GHrHpH9O2M(10786));
				changeTab(currentTab);
			}
		}

		private void btn_Cancel_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void changeTab(string tabName)
		{
			try
			{
				// tabControlWizard is checked first. A name found in neither control changes
				// nothing except the two Refresh calls.
				if (tabControlWizard.TabPages[tabName] != null)
				{
					TabPage addTabPage = tabControlWizard.TabPages[tabName];

					// The flag covers only the Add call, so the SelectedTab assignment further
					// down runs with it cleared.
					_handlingEvents = true;
					tabControlSecondary.TabPages.Add(addTabPage);
					_handlingEvents = false;
				}
				else if (tabControlSecondary.TabPages[tabName] != null)
				{
					TabPage addTabPage = tabControlSecondary.TabPages[tabName];

					_handlingEvents = true;
					tabControlWizard.TabPages.Add(addTabPage);
					_handlingEvents = false;

					// Only a page coming back into tabControlWizard is selected. A page sent to
					// tabControlSecondary is not.
					tabControlWizard.SelectedTab = tabControlWizard.TabPages[tabName];
				}

				tabControlWizard.Refresh();
				tabControlSecondary.Refresh();
			}
			catch (Exception ex)
			{
				// Any exception is shown in a message box and not rethrown, so the caller carries
				// on.
				MessageBox.Show(ex.Message);
			}
		}

		private cQuaviRen _quaviRen;
		/// <summary>
		/// Server, user and password from the last successful connection test.
		/// </summary>
		private string _serverName;
		private string _userName;
		private string _password;
		private string _WorkingDBName;
		private string _selectedDSNName;
		private bool _sqlConnectionEstablished;
		private bool _DataTableInitialized;
		/// <summary>
		/// Set to true only while changeTab is adding a page to the other tab control.
		/// </summary>
		private bool _handlingEvents;
		private ArrayList lst_QuaviRenFilePath;
		private ArrayList lst_ServerTabPages;
		private ArrayList lst_ClientTabPages;
		private ArrayList lst_ClientTabPages_Text;
		private IContainer components;
		private string _connectionString;
		private bool _groupEditStarted;
		private bool _editStarted;
		private ArrayList _layerLinkMarkers;
		private ArrayList _groupsDataMarkers;
		private ArrayList _groupsMarkers;
		private ArrayList _dataMarkers;
	}
}
