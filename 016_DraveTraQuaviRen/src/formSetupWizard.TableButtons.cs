/*
 * Wizard-page button handlers that make sure the translation group tables exist, either through an
 * ODBC connection built from _connectionString or in the SQLite file at sSqliteDBPath. Each table
 * handler follows the same path: reach the database, check the table, create it when the check
 * returns zero, check again, and report the result in a shared label. The label turns green and
 * the page's button is disabled only when the second check returns exactly 1. The ODBC handlers
 * write to labelPage4AResult and end with connectioncheck. The SQLite handlers write to
 * labelPage6BResult, hold SQLiteConMgr.instanceLock only while probing the file, and end with
 * CheckSqliteDatabase. A tab click guard and the form's Dispose override sit alongside them.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Windows.Forms;
using System.DirectoryServices.AccountManagement;
using DraveTraLibrary;
using DraveTra.QuaviRen.Kernel;
using System.Security.Principal;

namespace DraveTra.QuaviRen {
    public partial class formSetupWizard : Form {

        #region [ Table buttons ]

        /// <summary>
        /// Creates the TABLE_Translate_Groups table through ODBC when a row count on
        /// main.&lt;name&gt; returns 0, with GROUP_TYPE, CREATED_DATE and MODIFIED_DATE columns.
        /// </summary>
        void btnTable_Translate_Groups_Click(object sender, EventArgs e)
        {
            // A new ODBC connection is opened on every click and closed when the using block ends.
            // The connection string comes from _connectionString.
            using (OdbcConnection _conn = new OdbcConnection(_connectionString))
                          {
                              // Any failure to open is caught without looking at the exception, so
                              // the user only sees strNotOpenDBFile.
                              try
                              {
                                  _conn.Open();
                              }
                              catch
                              {
                                  labelPage4AResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strNotOpenDBFile;
                                  labelPage4AResult.ForeColor = System.Drawing.Color.Red;
                                  // This return skips connectioncheck, so only the red label
                                  // reflects the failed open.
                                  return;
                              }
                              // If the connection is not Open, no query is sent and control falls
                              // through to connectioncheck with the label untouched.
                              if (_conn.State == ConnectionState.Open)
                              {
                                  try
                                  {
                                      // The first count is over the rows of main.<table>. A
                                      // nonzero count skips the whole create-and-verify block and
                                      // leaves labelPage4AResult as it was.
                                      OdbcCommand _cmd = new OdbcCommand("select count(1) from main." + _quaviRen.getoptions.TABLE_Translate_Groups, _conn);
                                      // Convert.ToInt32 turns the driver's scalar into an int. An
                                      // exception from any query or conversion in this try lands
                                      // in the catch below.
                                      int _result = Convert.ToInt32(_cmd.ExecuteScalar());

                                      if (_result == 0)
                                      {
                                          // The table name from the options is concatenated
                                          // straight into the SQL, so it has to be a usable
                                          // identifier as stored.
                                          _cmd = new OdbcCommand("CREATE TABLE "+_quaviRen.getoptions.TABLE_Translate_Groups +"(GROUP_TYPE varchar," +
                                      "CREATED_DATE DATETIME," +
                                      "MODIFIED_DATE DATETIME)", _conn);

                                          _cmd.ExecuteNonQuery();


                                          // The check counts rows whose GROUP_TYPE is KERNEL or
                                          // APPLICATION, not the table itself. With one such row
                                          // _result is 1 and the step succeeds. With both present
                                          // it is 2, and the failure text is shown.
                                          _cmd = new OdbcCommand("select count(1) from "+ _quaviRen.getoptions.TABLE_Translate_Groups+ " where GROUP_TYPE in ('KERNEL', 'APPLICATION')", _conn);
                                          _result = Convert.ToInt32(_cmd.ExecuteScalar());

                                          // Success requires a count of exactly 1. Then the label
                                          // turns green and buttonPage4A is disabled so the step
                                          // cannot be repeated. Any other count shows the failure
                                          // text in red.
                                          if (_result == 1)
                                          {
                                              labelPage4AResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_done + _quaviRen.getoptions.TABLE_Translate_Groups + DraveTra.QuaviRen.Programing.cLanguage.strDBExists;
                                              labelPage4AResult.ForeColor = System.Drawing.Color.Green;
                                              buttonPage4A.Enabled = false;

                                          }
                                          else
                                          {
                                              labelPage4AResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_fail + _quaviRen.getoptions.TABLE_Translate_Groups + DraveTra.QuaviRen.Programing.cLanguage.strDBTable_fail;
                                              labelPage4AResult.ForeColor = System.Drawing.Color.Red;
                                          }
                                      }
                                  }
                                  catch (Exception ex)
                                  {
                                      // Query errors go to a message box instead of the label.
                                      // This catch does not return, so the method still continues
                                      // to connectioncheck.
                                      MessageBox.Show(ex.Message);
                                  }
                              }
                          }
                              // Runs after the using block has closed the connection, on every
                              // path except a failed open.
                              connectioncheck(); 
        }



        /// <summary>
        /// Same flow as the groups handler, but for TABLE_Translate_GroupsData. It writes to the
        /// same labelPage4AResult and buttonPage4A, so whichever of the two handlers ran last
        /// decides what the label shows.
        /// </summary>
        void OnTable_Translate_GroupsData_Click(object sender, EventArgs e)
        {
            using (OdbcConnection _conn = new OdbcConnection(_connectionString))
                          {
                              try
                              {
                                  _conn.Open();
                              }
                              catch
                              {
                                  labelPage4AResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strNotOpenDBFile;
                                  labelPage4AResult.ForeColor = System.Drawing.Color.Red;
                                  return;
                              }
                              if (_conn.State == ConnectionState.Open)
                              {
                                  try
                                  {
                                      OdbcCommand _cmd = new OdbcCommand("select count(1) from main." + _quaviRen.getoptions.TABLE_Translate_GroupsData, _conn);
                                      int _result = Convert.ToInt32(_cmd.ExecuteScalar());

                                      if (_result == 0)
                                      {
                                          // Groups_ID is an AUTO_INCREMENT primary key, and the
                                          // check below counts it. The other columns hold group
                                          // type, keyword, language id and text, plus created and
                                          // modified audit values.
                                          _cmd = new OdbcCommand("CREATE TABLE " + _quaviRen.getoptions.TABLE_Translate_GroupsData + "(Groups_ID Integer  AUTO_INCREMENT PRIMARY KEY," +
                                      "GROUP_TYPE varchar," +
                                      "GROUP_KEYWORD varchar," +
                                      "LANGUAGE_ID varchar," +
                                      "LANGUAGE_DATA varchar," +
                                      "CREATED_BY varchar," +
                                      "CREATED_DATE DateTime," +
                                      "MODIFIED_BY varchar," +
                                      "MODIFIED_DATE DateTime)", _conn);

                                          _cmd.ExecuteNonQuery();


                                          // count(Groups_ID) counts the rows with a non-null key.
                                          // For example, an empty table gives 0 and the red
                                          // message, one row gives 1 and the green one.
                                          _cmd = new OdbcCommand("select count(Groups_ID) from " + _quaviRen.getoptions.TABLE_Translate_GroupsData + "", _conn);
                                          _result = Convert.ToInt32(_cmd.ExecuteScalar());

                                          // As above, the green state and the disabled buttonPage4A
                                          // depend on the count being exactly 1.
                                          if (_result == 1)
                                          {
                                              labelPage4AResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_done + _quaviRen.getoptions.TABLE_Translate_GroupsData + DraveTra.QuaviRen.Programing.cLanguage.strDBExists;
                                              labelPage4AResult.ForeColor = System.Drawing.Color.Green;
                                              buttonPage4A.Enabled = false;

                                          }
                                          else
                                          {
                                              labelPage4AResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_fail + _quaviRen.getoptions.TABLE_Translate_GroupsData + DraveTra.QuaviRen.Programing.cLanguage.strDBTable_fail;
                                              labelPage4AResult.ForeColor = System.Drawing.Color.Red;
                                          }
                                      }
                                  }
                                  catch (Exception ex)
                                  {
                                      MessageBox.Show(ex.Message);
                                  }
                              }
                          }
                              // As in the groups handler, this runs after the connection is closed
                              // unless the open failed.
                              connectioncheck(); 
        }


        /// <summary>
        /// Probes the SQLite file, then makes sure TABLE_Translate_GroupsData exists in it,
        /// reporting on labelPage6BResult.
        /// </summary>
        void btnSQLiteFilePath_Click(object sender, EventArgs e)
        {
            // The connection string points at the database file sSqliteDBPath (the file the table
            // steps below open) and requests SQLite format 3; a missing file is created.
            string _filePath = @"data Source=" + _quaviRen.getoptions.sSqliteDBPath + @";Version=3";

            // The probe runs under SQLiteConMgr.instanceLock, which the groups-table handler below
            // also takes, so the probe is serialized with any other code holding that lock.
            lock (DraveTraLibrary.SQLiteConMgr.instanceLock)
            {
                try
                {
                    // An exception from CreateConnection or from disposing the connection is
                    // caught below and ends the handler.
                    using (DbConnection _conn = DraveTraLibrary.SQLiteConMgr.CreateConnection(_filePath))
                    {
                        if (_conn.State == ConnectionState.Open)
                        {
                        }
                        _conn.Dispose();
                    }
                }
                catch
                {
                    labelPage6BResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strNotOpenDBFile;
                    labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    // Returning here skips both the table step and CheckSqliteDatabase, so the
                    // status area keeps showing the red message.
                    return;

                }
                finally
                {
                    // This finally block runs on success and also on the early return in catch. It
                    // forces a full collection and waits for finalizers while the lock is still
                    // held.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            {
                // The table check and creation run after the lock is released. CheckDB_Table
                // reports through _result, and only 0 leads to creation; any other value leaves
                // the label as it was.
                int _result;
                CheckDB_Table(_quaviRen.getoptions.TABLE_Translate_GroupsData, out _result);
                if (_result == 0)
                {
                    bool _o_isException;
                    // _o_isException is not read afterwards. Success or failure is judged only by
                    // the second CheckDB_Table call.
                    createTableTranslateGroupsData(_quaviRen.getoptions.TABLE_Translate_GroupsData, out _o_isException);

                    CheckDB_Table(_quaviRen.getoptions.TABLE_Translate_GroupsData, out _result);
                    // Only a result of 1 marks the step done and disables buttonPage6C.
                    if (_result == 1)
                    {
                        labelPage6BResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_done + _quaviRen.getoptions.TABLE_Translate_GroupsData + DraveTra.QuaviRen.Programing.cLanguage.strDBExists;
                        labelPage6BResult.ForeColor = System.Drawing.Color.Green;
                        buttonPage6C.Enabled = false;
                    }
                    else
                    {
                        labelPage6BResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_fail + _quaviRen.getoptions.TABLE_Translate_GroupsData + DraveTra.QuaviRen.Programing.cLanguage.strDBTable_fail;
                        labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    }
                }
            }



            // Runs whether or not a table was created, but not after a failed probe.
            CheckSqliteDatabase();
        }

        #endregion

        #region [ OnClick ]
        void OntabsSetupWizard_OnClick(object sender, EventArgs e)
        {
            // Stops when the _handlingEvents flag is set, or when no tab is selected (index -1).
            if (_handlingEvents == true) return;
            if (tabControlWizard.SelectedIndex == -1) return;
        }
        #endregion


        #region [ Code Disposing ]
        protected override void Dispose(bool disposing)
        {
            // components is released only on an explicit Dispose, not from a finalizer, and only
            // when it was created.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            // base.Dispose is reached on both the explicit and the finalizer path, so the Form's
            // own cleanup runs either way.
            base.Dispose(disposing);
        }
        #endregion



        #region [ SQLite groups table ]
        /// <summary>
        /// Mirrors btnSQLiteFilePath_Click for TABLE_Translate_Groups, with the same connection
        /// string, lock, probe and creation helper, but it disables buttonPage6B instead of
        /// buttonPage6C.
        /// </summary>
        void btnSQLiteTable_Translate_Groups_Click(object sender, EventArgs e)
        {
            string _filePath = @"data Source=" + _quaviRen.getoptions.sSqliteDBPath + @";Version=3";

            // A failed probe shows strNotOpenDBFile in labelPage6BResult and returns before the
            // table step and before CheckSqliteDatabase.
            lock (DraveTraLibrary.SQLiteConMgr.instanceLock)
            {
                try
                {
                    using (DbConnection _conn = DraveTraLibrary.SQLiteConMgr.CreateConnection(_filePath))
                    {
                        if (_conn.State == ConnectionState.Open)
                        {

                        }
                        _conn.Dispose();
                    }
                }
                catch
                {
                    labelPage6BResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strNotOpenDBFile;
                    labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    return;

                }
                finally
                {
                    // As in the file-path handler, this runs before the lock is released, on both
                    // the success and the failure path.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            /*** T_Translate_Groups ***/
            {
                int _result;
                CheckDB_Table(_quaviRen.getoptions.TABLE_Translate_Groups, out _result);
                if (_result == 0)
                {
                    bool _o_isException;
                    // Both SQLite tables go through createTableTranslateGroupsData; this call
                    // passes the groups table name. Its exception flag is ignored here as well.
                    createTableTranslateGroupsData(_quaviRen.getoptions.TABLE_Translate_Groups, out _o_isException);

                    CheckDB_Table(_quaviRen.getoptions.TABLE_Translate_Groups, out _result);
                    // A result of 1 turns the shared labelPage6BResult label green and disables
                    // buttonPage6B.
                    if (_result == 1)
                    {
                        labelPage6BResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_done + _quaviRen.getoptions.TABLE_Translate_Groups + DraveTra.QuaviRen.Programing.cLanguage.strDBExists;
                        labelPage6BResult.ForeColor = System.Drawing.Color.Green;
                        buttonPage6B.Enabled = false;
                    }
                    else
                    {
                        labelPage6BResult.Text = DraveTra.QuaviRen.Programing.cLanguage.strCreateDBFile_fail + _quaviRen.getoptions.TABLE_Translate_Groups + DraveTra.QuaviRen.Programing.cLanguage.strDBTable_fail;
                        labelPage6BResult.ForeColor = System.Drawing.Color.Red;
                    }
                }
            }



            // Reached on every path except a failed probe, including when the table already
            // existed.
            CheckSqliteDatabase();

        }
        #endregion


    }
}
