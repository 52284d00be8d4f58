/*
 * Loads an Excel worksheet into a DataTable, and loads matching rows of a second six-column sheet
 * into a layer-link list. The workbook is refreshed first, reopening Excel if needed, so that both
 * sheets hold current data. The DataTable gets a leading ProductType column, then the sheet's
 * header columns, optionally reordered so two named columns come first. Layer-link rows are kept
 * only when their first cell names one of the loaded columns. The method sets bDBDataLoaded and
 * bDBLayerLinkLoaded from whether each sheet handle exists, and clears both flags after Excel
 * cleanup on any exception.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Data.Odbc;
using System.Data;
using Microsoft.Office.Interop.Excel;
using System.IO.Compression;
using System.Collections;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
 
namespace DraveTra.QuaviRen
{
    public partial class cODBC
    {
        private void LoadExpandedDB(string iProductType, ref System.Data.DataTable dtDB, ref ArrayList oLayerLink, string sColA = "", string sColB = "")
        {
            try
            {
                // Excel must be running with a workbook open before anything else here, because
                // both refresh calls and the sheet reads use xlWB, xlWS and xlWSLL.
                if (xlApp == null || xlWB == null)
                    TryInitEXCELProcess();

                try
                {
                    // A failed refresh is taken to mean the Excel session is unusable, so Excel is
                    // reinitialised and the refresh at the outer level is tried once more; a
                    // second failure goes to the outer catch.
                    xlWB.RefreshAll();
                }
                catch (Exception ex)
                {
                    TryInitEXCELProcess();
                    aPWT.Log(ex.Message, true, true);
                }

                xlWB.RefreshAll();

                //get expanded db
                if (xlWS != null)
                {
                    // The row extent comes from the last filled cell of column A, and the column
                    // extent comes from scanning right from F on row 1, so the data must start at
                    // A1 with headers in row 1.
                    long xLastRow = xlWS.Cells[xlWS.Rows.Count, 1].End(XlDirection.xlUp).Row;
                    long xLastCol = xlWS.Cells[1, "F"].End(XlDirection.xlToRight).Column;
                    Microsoft.Office.Interop.Excel.Range rg = xlWS.Range[xlWS.Cells[1, 1], xlWS.Cells[xLastRow, xLastCol]];

                    object[,] rgArray = null;
                    if (rg.Value != null)
                    {
                        // Value2 is a 1-based object[,] for a multi-cell range but a single scalar
                        // for one cell, so a lone cell is wrapped in a 2x2 array with the value at
                        // [1,1] to keep the indexing below the same.
                        if (rg.Value2.GetType().IsArray)
                            rgArray = (object[,])rg.Value2;
                        else
                        {
                            rgArray = new object[2, 2];
                            rgArray[1, 1] = rg.Value2;
                        }

                        // When the caller passes an existing table, these columns are added to it,
                        // and DataTable.Add throws on a name already present, which ends in the
                        // outer catch.
                        if (dtDB == null)
                            dtDB = new System.Data.DataTable();

                        System.Data.DataColumn dcDBColumn = new System.Data.DataColumn();
                        dcDBColumn.ColumnName = "ProductType";
                        dtDB.Columns.Add(dcDBColumn);

                        // With both names given, the columns are ordered sColA's match, then
                        // sColB's match, then the rest, in sheet order. sColA is compared with
                        // whitespace removed and stored that way, while sColB and the rest are
                        // compared and stored as written. For example, sColA "PartNo", sColB
                        // "Desc" and headers Desc, Part No, Qty give ProductType, PartNo, Desc,
                        // Qty.
                        if (sColA != "" && sColB != "")
                        {
                            for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                            {
                                dcDBColumn = new System.Data.DataColumn();
                                dcDBColumn.ColumnName = PWPlugins.None.PWPlugin_None.RemoveWhiteSpace(rgArray[1, k].ToString()); //helps with header matching
                                if (dcDBColumn.ColumnName.ToLower() == sColA.ToLower())
                                    dtDB.Columns.Add(dcDBColumn);
                            }

                            if (sColB != sColA)
                            {
                                for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                                {
                                    dcDBColumn = new System.Data.DataColumn();
                                    // The (string) casts here and below require text headers; a
                                    // numeric header cell throws InvalidCastException.
                                    dcDBColumn.ColumnName = (string)rgArray[1, k];
                                    if (dcDBColumn.ColumnName.ToLower() == sColB.ToLower())
                                        dtDB.Columns.Add(dcDBColumn);
                                }
                            }

                            for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                            {
                                dcDBColumn = new System.Data.DataColumn();
                                dcDBColumn.ColumnName = (string)rgArray[1, k];
                                if (PWPlugins.None.PWPlugin_None.RemoveWhiteSpace(dcDBColumn.ColumnName).ToLower() != sColA.ToLower() && dcDBColumn.ColumnName.ToLower() != sColB.ToLower())
                                    dtDB.Columns.Add(dcDBColumn);
                            }
                        }
                        else
                        {
                            for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                            {
                                dcDBColumn = new System.Data.DataColumn();
                                dcDBColumn.ColumnName = (string)rgArray[1, k];
                                dtDB.Columns.Add(dcDBColumn);
                            }
                        }

                        // Data rows begin at sheet row 2, and each value is appended in the same
                        // order as the columns built above so positions line up.
                        for (int j = 2; j <= rgArray.GetUpperBound(0); j++) //skip header
                        {
                            ArrayList oDataRow = new ArrayList();
                            // The first cell receives the sheet row number j, so the ProductType
                            // column holds 2 for the first data row rather than a type name.
                            oDataRow.Add(j); //placeholder for ProductType

                            if (sColA != "" && sColB != "")
                            {
                                for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                                {
                                    // Empty cells become empty strings and double quotes become
                                    // single quotes, so each stored value is non-null text.
                                    object val = rgArray[j, k] == null ? "" : rgArray[j, k];
                                    object header = rgArray[1, k] == null ? "" : rgArray[1, k];
                                    if (PWPlugins.None.PWPlugin_None.RemoveWhiteSpace(header.ToString()).ToLower() == sColA.ToLower())
                                        oDataRow.Add(val.ToString().Replace("\"", "'"));
                                }

                                if (sColB != sColA)
                                {
                                    for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                                    {
                                        object val = rgArray[j, k] == null ? "" : rgArray[j, k];
                                        object header = rgArray[1, k] == null ? "" : rgArray[1, k];
                                        if (header.ToString().ToLower() == sColB.ToLower())
                                            oDataRow.Add(val.ToString().Replace("\"", "'"));
                                    }
                                }

                                for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                                {
                                    object val = rgArray[j, k] == null ? "" : rgArray[j, k];
                                    object header = rgArray[1, k] == null ? "" : rgArray[1, k];
                                    if (PWPlugins.None.PWPlugin_None.RemoveWhiteSpace(header.ToString()).ToLower() != sColA.ToLower() && header.ToString().ToLower() != sColB.ToLower())
                                        oDataRow.Add(val.ToString().Replace("\"", "'"));
                                }
                            }
                            else
                            {
                                for (int k = 1; k <= rgArray.GetUpperBound(1); k++)
                                {
                                    object val = rgArray[j, k] == null ? "" : rgArray[j, k];
                                    oDataRow.Add(val.ToString().Replace("\"", "'"));
                                }
                            }

                            System.Data.DataRow DataRow = null;
                            // The table has no primary key, so LoadDataRow appends a new row each
                            // time, and passing true marks it as unchanged.
                            DataRow = dtDB.LoadDataRow(oDataRow.ToArray(), true);
                        }
                    }

                    if (xlWSLL != null)
                    {
                        // The row count of xlWS is used as the starting row, which works because
                        // every worksheet has the same number of rows. The layer-link sheet is
                        // always read as exactly six columns, A to F.
                        xLastRow = xlWSLL.Cells[xlWS.Rows.Count, 1].End(XlDirection.xlUp).Row;
                        xLastCol = 6;
                        rg = xlWSLL.Range[xlWSLL.Cells[1, 1], xlWSLL.Cells[xLastRow, xLastCol]];

                        rgArray = null;
                        if (rg.Value != null)
                        {
                            if (rg.Value2.GetType().IsArray)
                                rgArray = (object[,])rg.Value2;
                            else
                            {
                                rgArray = new object[2, 2];
                                rgArray[1, 1] = rg.Value2;
                            }

                            // The list is cleared only after this sheet returns values, so an
                            // empty layer-link sheet leaves the caller's previous entries in
                            // place.
                            oLayerLink.Clear();
                            for (int j = 1; j <= rgArray.GetUpperBound(0); j++)
                            {
                                // A row is kept or skipped based on the last of its six cells
                                // checked, and skipped when its first cell is empty.
                                bool blankrow = false;
                                for (int k = 1; k <= xLastCol; k++)
                                {
                                    if (rgArray[j, k] == null)
                                        blankrow = true;
                                    else
                                        blankrow = false;
                                }

                                if (!blankrow && rgArray[j, 1] != null)
                                {
                                    // The row is copied into a fresh six-element array so each
                                    // list entry keeps the cell values independent of rgArray.
                                    object[] LLRow = new object[] { rgArray[j, 1], rgArray[j, 2], rgArray[j, 3], rgArray[j, 4], rgArray[j, 5], rgArray[j, 6] };

                                    // Starting at 1 skips the ProductType column. The row is added
                                    // once for every column whose name equals its first cell or
                                    // "Main_" plus that cell, so it can be added more than once.
                                    for (int k = 1; k < dtDB.Columns.Count; k++)
                                    {
                                        if (dtDB.Columns[k].ColumnName == LLRow[0].ToString() || dtDB.Columns[k].ColumnName == "Main_" + LLRow[0].ToString())
                                        {
                                            oLayerLink.Add(LLRow);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // The flags reflect only whether the sheet objects exist, not whether any rows or
                // columns were read.
                if (xlWS == null)
                    bDBDataLoaded = false;
                else
                    bDBDataLoaded = true;

                if (xlWSLL == null)
                    bDBLayerLinkLoaded = false;
                else
                    bDBLayerLinkLoaded = true;
            }
            catch (Exception ex)
            {
                // Any failure, including a second refresh failure or a duplicate column name,
                // shuts down the Excel objects and logs the message, and both loaded flags are
                // cleared so callers do not use a partial table.
                CleanEXCELProcess();
                aPWT.Log(ex.Message, true, true);
                bDBDataLoaded = false;
                bDBLayerLinkLoaded = false;
            }
        }
    }
}
