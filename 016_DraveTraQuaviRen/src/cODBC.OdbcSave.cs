	using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Windows.Forms;
using DraveTra.QuaviRen.Kernel;
using DraveTra.QuaviRen.Properties;

namespace DraveTra.QuaviRen
{
	public partial class cODBC
	{
		/// <summary>
		///     Saves the DataTable of all Translate Data
		/// </summary>
		/// <param name="AddDataTable"></param>
		/// <param name="ModifyDataTable"></param>
		/// <param name="DeleteDataTable"></param>
		/// <returns></returns>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private bool SaveTranslateData(DataTable AddDataTable, DataTable ModifyDataTable, DataTable DeleteDataTable)
		{
			string DataSourceName = "";

			// connect to the specified database
			var Connection =
				new OdbcConnection(
					$"DSN={aPWT.getoptions.sDSN}" + (string.IsNullOrEmpty(aPWT.getoptions.sUserName)
						? ""
						: $";UID={aPWT.getoptions.sUserName};PWD={aPWT.getoptions.sPassword}"));

			try
			{
				Connection.Open();
				DataSourceName = Connection.DataSource;
			}
			catch
			{
				if (aPWT.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
					MessageBox.Show(
						$"ODBC: {Resources.MyODBC_SelectSQL_Error1}{Resources.MyODBC_SelectSQL_Error2}{aPWT.getoptions.sDSN}{Resources.MyODBC_SelectSQL_Error3}",
						"Translate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return false;
			}

			if (Connection.State == ConnectionState.Open)
			{
				// if connection is successful, save the data from the database and save it within the data layer

				try
				{
					if (DeleteDataTable != null)
						foreach (DataRow row in DeleteDataTable.Rows)
							if (row.RowState == DataRowState.Deleted)
							{
								var SQL0 = "";
								// Deletion only happens when both the data table and the
								// groups-data table report "sql server". For any other database
								// type, deleted rows are skipped silently and the method still
								// returns true.
								if (IsDatabaseType(new[] { "sql server" },
									    SQL_GetDatabaseType(aPWT.getoptions.TABLE_Translate_Data, Connection,
										    out SQL0)) &&
								    IsDatabaseType(new[] { "sql server" },
									    SQL_GetDatabaseType(aPWT.getoptions.TABLE_Translate_GroupsData, Connection, out SQL0)))
								{
									//determine, if the translate entity data exists.
									var SQLDelete0 = "SELECT COUNT(*) " +
									                 $"FROM [{aPWT.getoptions.TABLE_Translate_Data}] WHERE [ID]=?";

									var SQLCommand0 = new OdbcCommand(SQLDelete0, Connection);
									// Deleted rows have no Current version, so the key is read
									// from the Original version. Reading row[0] directly would
									// throw on a deleted row.
									SQLCommand0.Parameters.AddWithValue("?", row[0, DataRowVersion.Original]?.ToString());
									var GroupDatasToDelete = Convert.ToInt32(SQLCommand0.ExecuteScalar());

									// If the entry is not in the data table, nothing is sent. A
									// row deleted in the grid but never saved is skipped this way.
									if (GroupDatasToDelete > 0)
									{
										SQLDelete0 = string.Format("SELECT COUNT(*) FROM [{0}] WHERE [ID]=?",
											aPWT.getoptions.TABLE_Translate_GroupsData);
										SQLCommand0 = new OdbcCommand(SQLDelete0, Connection);
										SQLCommand0.Parameters.AddWithValue("?", row[0, DataRowVersion.Original]?.ToString());
										GroupDatasToDelete = Convert.ToInt32(SQLCommand0.ExecuteScalar());
										// When group links exist, the entry is deleted only inside
										// the nested type check below. When no links exist, the
										// else branch deletes it directly.
										if (GroupDatasToDelete > 0)
										{
											//if database supports delete function, 
											//update the groups field, which serve as a link between the translate entity data, 
											//and the actual groups the translate entity data belongs to.
											if (IsDatabaseType(new[] { "SQL Server" },
												    SQL_GetDatabaseType(aPWT.getoptions.TABLE_Translate_GroupsData, Connection,
													    out SQL0)))
											{
												// The Groups column is cleared only when groups are
												// loaded. With an empty DictTranslateGroups, the
												// entry is deleted and the group rows are left as
												// they are.
												if (DictTranslateGroups.Count > 0)
												{
													SQLCommand0 = new OdbcCommand(
														string.Format(
															"UPDATE [{0}] SET [Groups]=NULL WHERE [ID]=?;",
															aPWT.getoptions.TABLE_Translate_GroupsData),
														Connection);
													SQLCommand0.Parameters.AddWithValue("?", row[0, DataRowVersion.Original]);
													SQLCommand0.ExecuteNonQuery();
												}

												//Remove Translate Entity Data from Translate Entity Data table.
												var MyNewString2 = "DELETE FROM [" +
												                   aPWT.getoptions.TABLE_Translate_Data +
												                   "] WHERE [ID]=?";
												SQLCommand0 = new OdbcCommand(MyNewString2, Connection);
												SQLCommand0.Parameters.AddWithValue("?", row[0, DataRowVersion.Original]?.ToString());
												SQLCommand0.ExecuteNonQuery();
											}
										}
										else
										{
											//Remove Translate Entity Data from Translate Entity Data table.
											var MyNewString = "DELETE FROM [" + aPWT.getoptions.TABLE_Translate_Data +
											                  "] WHERE [ID]=?";
											SQLCommand0 = new OdbcCommand(MyNewString, Connection);
											SQLCommand0.Parameters.AddWithValue("?", row[0, DataRowVersion.Original]?.ToString());
											SQLCommand0.ExecuteNonQuery();
										}
									}
								}
							}

					// Inserts run after deletes. This lets an ID that was deleted and added again
					// in the same save be written without a key clash.
					if (AddDataTable != null)
						foreach (DataRow row in AddDataTable.Rows)
							if (row.RowState == DataRowState.Added)
							{
								var SQL0 = "INSERT INTO [" + aPWT.getoptions.TABLE_Translate_Data + "] (";

								// obtain the tables field names
								for (var ii = 1; ii < AddDataTable.Columns.Count; ii++)
								{
									var CharAdd = ii != AddDataTable.Columns.Count - 1 ? "," : "";
									SQL0 += $"{AddDataTable.Columns[ii].Caption}{CharAdd}";
								}

								SQL0 += ") VALUES (";

								// obtain the tables field values
								var Values = new List<string>();
								for (var ii = 1; ii < AddDataTable.Columns.Count; ii++)
								{
									var CharAdd = ii != AddDataTable.Columns.Count - 1 ? "," : "";

									var Temp = row[ii].ToString();
									SQL0 += $"?{CharAdd}";
									Values.Add(Temp);
								}

								SQL0 += ");";

								var MyCommand = new OdbcCommand(SQL0, Connection);
								foreach (var Value in Values)
									MyCommand.Parameters.AddWithValue("?", Value);
								MyCommand.ExecuteNonQuery();
							}

					if (ModifyDataTable != null)
						foreach (DataRow row in ModifyDataTable.Rows)
							if (row.RowState == DataRowState.Modified)
							{
								var SQL0 = $"UPDATE [{aPWT.getoptions.TABLE_Translate_Data}] SET ";

								var Values = new List<string>();
								// Every column except the ID is written on each update, even the
								// ones that did not change.
								for (var ii = 1; ii < ModifyDataTable.Columns.Count; ii++)
								{
									var CharAdd = ii != ModifyDataTable.Columns.Count - 1 ? "," : "";

									var Temp = row[ii].ToString();
									SQL0 += $"{ModifyDataTable.Columns[ii].Caption}=?{CharAdd}";
									Values.Add(Temp);
								}

								SQL0 += $" WHERE {ModifyDataTable.Columns[0].Caption}=?";
								// The ID is added last because it fills the WHERE marker, which
								// comes after all the SET markers.
								Values.Add(row[0].ToString());
								var MyCommand = new OdbcCommand(SQL0, Connection);
								foreach (var Value in Values)
									MyCommand.Parameters.AddWithValue("?", Value);
								MyCommand.ExecuteNonQuery();
							}
				}
				catch (Exception ex)
				{
					if (aPWT.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
						MessageBox.Show(ex.Message);
					// A failure partway through leaves the earlier deletes, inserts and updates
					// committed, because no transaction wraps them.
					return false;
				}
				finally
				{
					// close the connection to the database

					Connection.Close();
					Connection = null;
				}

				return true;
			}

			return false;
		}

		/// <summary>
		///     Saves the Layer Entity Link Fast Replace Table Data
		/// </summary>
		/// <param name="LELFR_Options"></param>
		/// <param name="DB_Data"></param>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void SaveLayerLinkData(ref ArrayList LELFR_Options, ArrayList DB_Data)
		{
			var DataSourceName = "";

			// connect to the specified database
			var Connection =
				new OdbcConnection(
					$"DSN={aPWT.getoptions.sDSN}" + (string.IsNullOrEmpty(aPWT.getoptions.sUserName)
						? ""
						: $";UID={aPWT.getoptions.sUserName};PWD={aPWT.getoptions.sPassword}"));

			try
			{
				Connection.Open();
				DataSourceName = Connection.DataSource;
			}
			catch
			{
				if (aPWT.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
					MessageBox.Show(
						$"ODBC: {Resources.MyODBC_SelectSQL_Error1}{Resources.MyODBC_SelectSQL_Error2}{aPWT.getoptions.sDSN}{Resources.MyODBC_SelectSQL_Error3}",
						"Translate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				// This only changes the local copy of the parameter. The caller's list is left as
				// it was, and LELFR_Options is not cleared on this path.
				DB_Data = null;
				return;
			}

			if (Connection.State == ConnectionState.Open)
			{
				// if connection is successful, save the data from the database and save it within the data layer

				try
				{
					// A row with an empty Source (column 1) is a request to delete the rule with
					// that ID. Any other row is updated or inserted by ID.
					foreach (DataRow MyRowData in DB_Data)
						if (MyRowData[1].ToString() == "")
						{
							//delete existing
							var MySQLString = "DELETE FROM [" +
							                  aPWT.getoptions.TABLE_Translate_LayerLink +
							                  "] WHERE [ID]=?";
							var MyCommand = new OdbcCommand(MySQLString, Connection);
							MyCommand.Parameters.AddWithValue("?", MyRowData[0].ToString());
							MyCommand.ExecuteNonQuery();
						}
						else
						{
							//determine, if record already exists
							var MySQLString = "SELECT COUNT(*) FROM [" +
							                  aPWT.getoptions.TABLE_Translate_LayerLink +
							                  "] WHERE [ID]=?";
							var MyCommand = new OdbcCommand(MySQLString, Connection)
							{
								CommandType = CommandType.Text
							};
							MyCommand.Parameters.AddWithValue("?", MyRowData[0].ToString());
							var MySQLResult = Convert.ToInt32(MyCommand.ExecuteScalar());

							if (MySQLResult > 0)
							{
								//do update
								MySQLString =
									"UPDATE [" + aPWT.getoptions.TABLE_Translate_LayerLink +
									"] SET [Source]=?,[Source_Optional]=?,[ElementName]=?,[ElementType]=?,[Attribute]=? WHERE [ID]=?;";

								MyCommand = new OdbcCommand(MySQLString, Connection);
								// The order follows the markers in the UPDATE: Source through
								// Attribute, then the ID for the WHERE clause.
								foreach (var Index in new[] { 1, 2, 3, 4, 5, 0 })
									MyCommand.Parameters.AddWithValue("?", MyRowData[Index].ToString());
								MyCommand.ExecuteNonQuery();
							}
							else
							{
								//do insert
								MySQLString =
									"INSERT INTO [" + aPWT.getoptions.TABLE_Translate_LayerLink +
									"] (ID,Source,Source_Optional,ElementName,ElementType,Attribute) VALUES (?,?,?,?,?,?)";

								MyCommand = new OdbcCommand(MySQLString, Connection);
								foreach (var Index in new[] { 0, 1, 2, 3, 4, 5 })
									MyCommand.Parameters.AddWithValue("?", MyRowData[Index].ToString());
								MyCommand.ExecuteNonQuery();
							}
						}
				}
				catch (Exception ex)
				{
					// A failed write is logged and leaves LELFR_Options as it was (the finally
					// block still closes the connection).
					aPWT.Log(ex.Message, true, true);
					return;
				}
				finally
				{
					// close the connection to the database
					Connection.Close();
					Connection = null;
				}
			}

			// The in-memory options are replaced with what DB_Data holds, one ItemArray per row,
			// once the database writes succeeded.
			LELFR_Options.Clear();
			foreach (DataRow Row in DB_Data)
				LELFR_Options.Add(Row.ItemArray);
		}

		/// <summary>
		///     The rows are the selected CPL rows, the group array contains all selected groups
		/// </summary>
		/// <param name="rows"></param>
		/// <param name="groups"></param>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void InsertSQL_ItemToGroups(DataGridViewSelectedRowCollection rows, int[] groups)
		{
			var DataSourceName = "";

			// connect to the specified database
			var Connection =
				new OdbcConnection(
					$"DSN={aPWT.getoptions.sDSN}" + (string.IsNullOrEmpty(aPWT.getoptions.sUserName)
						? ""
						: $";UID={aPWT.getoptions.sUserName};PWD={aPWT.getoptions.sPassword}"));

			try
			{
				Connection.Open();
				DataSourceName = Connection.DataSource;
			}
			catch
			{
				if (aPWT.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
					MessageBox.Show(
						$"ODBC: {Resources.MyODBC_SelectSQL_Error1}{Resources.MyODBC_SelectSQL_Error2}{aPWT.getoptions.sDSN}{Resources.MyODBC_SelectSQL_Error3}",
						"Translate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}

			if (Connection.State == ConnectionState.Open)
			{
				// if connection is successful, save the data from the database and save it within the data layer

				try
				{
					var SQLTemp = "INSERT INTO [" + aPWT.getoptions.TABLE_Translate_GroupsData +
					              "] (Item_Data_ID, Group_ID) VALUES";
					var AddedItems = 0;

					foreach (DataGridViewRow row in rows)
					foreach (var CommitGroup in groups)
					{
						// PreviewValues is null if the group ID is not in DictTranslateGroups.
						// Indexing it then throws, and the exception is caught and logged below.
						DictTranslateGroups.TryGetValue(CommitGroup, out var PreviewValues);
						var tempID = Convert.ToInt32(row.Cells[0].Value);

						// The check uses a substring match on the displayed group names. A group
						// named "A" counts as present when "AB" is already listed, so no link is
						// added for it.
						if (!row.Cells["Groups"].Value.ToString().Contains(PreviewValues[1].ToString()))
						{
							// All links go into one multi-row INSERT. For rows 7 and 9 with group
							// 3, the statement ends with VALUES(7, 3),(9, 3).
							SQLTemp +=
								$"({tempID}, {CommitGroup}),";

							// The grid cell is updated before the INSERT runs. If the INSERT
							// fails, the grid shows groups that were not saved.
							if (row.Cells["Groups"].Value.ToString() == string.Empty)
								row.Cells["Groups"].Value = PreviewValues[1].ToString();
							else
								row.Cells["Groups"].Value += $", {PreviewValues[1].ToString()}";

							AddedItems++;
						}
					}

					// This removes the trailing comma. When nothing was added, it removes the "S"
					// of VALUES instead, but the statement is not run in that case.
					SQLTemp = SQLTemp.Substring(0, SQLTemp.Length - 1);
					if (AddedItems > 0)
					{
						var SQLCommand0 = new OdbcCommand(SQLTemp, Connection);
						SQLCommand0.ExecuteNonQuery();
					}
				}
				catch (Exception ex)
				{
					aPWT.Log(ex.Message, true, true);
				}
				finally
				{
					// close the connection to the database
					Connection.Close();
					Connection = null;
				}
			}
		}

		/// <summary>
		///     The rows are the selected CPL rows, the group array contains all selected groups
		/// </summary>
		/// <param name="rows"></param>
		/// <param name="groups"></param>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void DeleteSQL_ItemFromGroups(DataGridViewSelectedRowCollection rows, int[] groups)
		{
			var DataSourceName = "";

			// connect to the specified database
			var Connection =
				new OdbcConnection(
					$"DSN={aPWT.getoptions.sDSN}" + (string.IsNullOrEmpty(aPWT.getoptions.sUserName)
						? ""
						: $";UID={aPWT.getoptions.sUserName};PWD={aPWT.getoptions.sPassword}"));

			try
			{
				Connection.Open();
				DataSourceName = Connection.DataSource;
			}
			catch
			{
				if (aPWT.Mode == cQuaviRen.VisibilityMode.USERINTERFACE)
					MessageBox.Show(
						$"ODBC: {Resources.MyODBC_SelectSQL_Error1}{Resources.MyODBC_SelectSQL_Error2}{aPWT.getoptions.sDSN}{Resources.MyODBC_SelectSQL_Error3}",
						"Translate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}

			if (Connection.State == ConnectionState.Open)
			{
				// if connection is successful, save the data from the database and save it within the data layer

				try
				{
					foreach (DataGridViewRow row in rows)
					foreach (var CommitGroup in groups)
					{
						DictTranslateGroups.TryGetValue(CommitGroup, out var PreviewValues);
						var tempID = Convert.ToInt32(row.Cells[0].Value);

						// The same substring match on group names decides whether to delete a
						// link. Only link rows in the groups-data table are removed.
						if (row.Cells["Groups"].Value.ToString().Contains(PreviewValues[1].ToString()))
						{
							// The IDs are formatted into the SQL as integers rather than bound as
							// parameters. Both values come from int conversions.
							var SQLTemp = string.Format(
								"DELETE FROM [" + aPWT.getoptions.TABLE_Translate_GroupsData +
								"] WHERE [Item_Data_ID]={0} AND [Group_ID]={1};", tempID, CommitGroup);

							var SQLCommand0 = new OdbcCommand(SQLTemp, Connection);
							// The grid's Groups text is not changed here, so the displayed column
							// still lists the removed groups until it is reloaded.
							SQLCommand0.ExecuteNonQuery();
						}
					}
				}
				catch (Exception ex)
				{
					aPWT.Log(ex.Message, true, true);
				}
				finally
				{
					// close the connection to the database
					Connection.Close();
					Connection = null;
				}
			}
		}
	}
}
