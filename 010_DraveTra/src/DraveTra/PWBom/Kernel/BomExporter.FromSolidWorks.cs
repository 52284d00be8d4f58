/*
 * Collects bill-of-materials and weldment cut-list tables from the active SOLIDWORKS drawing or
 * assembly and passes them to the Excel export. ExportFromSOLIDWORKS loads the export
 * configuration if needed and can rebuild the model first. It then builds one CTableData per
 * referenced model, holding custom properties, configuration-specific properties, summary fields
 * and balloons. Next it walks the feature tree and wraps each matching table in a CTable linked to
 * its CTableData. The user picks tables in frmConfig, or every table goes to every export
 * configuration, and InitExcel is called last with the shared error list.
 */
using DraveTra.PWBom.Kernel.Properties;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Xml.Serialization;
using View = SolidWorks.Interop.sldworks.View;


namespace DraveTra.PWBom.Kernel
{
    //*****************************************************************************


    public partial class BomExporter
    {


        //******

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool ExportFromSOLIDWORKS(out string saExcelFilePath, ref List<string> Errors, out string sStatus,
    string sBomNames = "", bool bClearLog = true)
        {
            // These three buffers are shared by every Get6 call in the method; only buf_val is
            // ever stored, so buf and buf_sucess are overwritten and ignored on each read.
            string buf;
            string buf_val;
            bool buf_sucess;

            // The caller's list is replaced rather than appended to, so errors from an earlier run
            // never carry over into this one.
            Errors = new List<string>();
            sStatus = "";
            saExcelFilePath = "";

            if (sBomNames != string.Empty)
                sBomNames.Split(';');

            // The configuration is read only once per exporter; on later calls config is already
            // set and sStatus stays empty, so the check below passes.
            if (config == null)
                ReadConfig(out sStatus, "");
            // A non-empty status here can only come from ReadConfig, and it aborts the export
            // before any document is touched.
            if (sStatus != "")
                return false;

            // Rebuilding first makes the tables and properties read below match the current
            // geometry when the configuration asks for it.
            if (config.Rebuild)
                SwModel.EditRebuild3();

            // The selection manager is how the feature walk further down turns a generic Feature
            // into a BomFeature or WeldmentCutListFeature: select the feature, then read back the
            // first selected object.
            var selMgr = SwModel.SelectionManager as SelectionMgr;

            // Keyed by the full path of a referenced model, so all drawing views of the same part
            // or assembly share one CTableData; for an assembly the single key is the assembly's
            // own path.
            Dictionary<string, CTableData> tableDatas = new Dictionary<string, CTableData>();

            bool do_export = false;
            var sheet = SwDrawing.GetCurrentSheet() as Sheet;
            var sheetViews = SwDrawing.GetViews() as object[];
            // GetViews returns one array per sheet. The loop swaps sheetViews for the current sheet's
            // array, whose first element is the sheet view and whose remaining elements are the
            // model views.
            foreach (object[] objList in sheetViews.Cast<object[]>())
            {
                // Matching is by name against the current sheet, ignoring case under the current
                // culture; the first array whose sheet view matches wins.
                if ((objList.Length > 0) && (((View)(objList[0])).Name.Equals(sheet.GetName(), StringComparison.CurrentCultureIgnoreCase)))
                {
                    sheetViews = objList;
                    break;
                }
            }

            // swDrawV is the sheet view itself; its notes are collected again for every model view
            // on the sheet.
            View swDrawV = null;
            if ((sheetViews != null) && (sheetViews.Length > 0))
                swDrawV = (View)(sheetViews[0]);

            View swView = null;


            //VERIFY THAT THERE IS A CUTLIST
            if (SwModel.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                // Index 0 is the sheet view, so the loop starts at 1 to visit only the model
                // views.
                for (int j = 1; j < sheetViews.Length; j++)
                {
                    swView = (View)sheetViews[j];
                    if (swView.ReferencedDocument != null)
                    {
                        CTableData tableData = null;
                        ModelDoc2 refModel = swView.ReferencedDocument;
                        if (refModel != null)
                        {
                            // A CTableData is created only the first time a referenced model is
                            // seen. Example: views of part A, part A again and part B give two
                            // entries, and the second A view reuses the first entry.
                            if (tableDatas.Keys.Any(x => x == refModel.GetPathName().ToString()) == false)
                            {
                                tableData = new CTableData();
                                // ModelPath and ModelActiveConfig describe the drawing being
                                // exported, while the RefModel fields below describe the model
                                // shown in the view.
                                tableData.ModelPath = SwModel.GetPathName();

                                if (SwModel.ConfigurationManager.ActiveConfiguration != null)
                                    tableData.ModelActiveConfig = SwModel.ConfigurationManager.ActiveConfiguration.Name;
                                else
                                    tableData.ModelActiveConfig = string.Empty;

                                tableData.SheetFormat = GetPaperSizeName(SwModel);
                                tableData.RefModelPath = refModel?.GetPathName();
                                // The configuration name comes from the referenced document's
                                // active configuration, and it becomes the key used later for
                                // configuration-specific properties.
                                tableData.RefModelActiveConfigName = refModel.ConfigurationManager.ActiveConfiguration.Name;

                                tableDatas.Add(refModel.GetPathName().ToString(), tableData);

                            }

                            // This fetches the entry just created or the one from an earlier view
                            // of the same model, so everything below writes into the shared
                            // object.
                            tableDatas.TryGetValue(refModel.GetPathName().ToString(), out tableData);

                            //read custom and summary properties*************************************************************
                            if (config.Where(x => x.Export == true).Any())
                            {
                                // GetNotes can return null when a view has no notes, so an empty
                                // array stands in and the loop simply does nothing.
                                foreach (Note note in swView.GetNotes() as object[] ?? new object[0])
                                {
                                    CollectBomBalloons(note, tableData);
                                }

                                if (swDrawV != null)
                                    foreach (Note note in swDrawV.GetNotes() as object[] ?? new object[0])
                                    {
                                        CollectBomBalloons(note, tableData);
                                    }
                            }


                            // The drawing's own file-level properties are read again for every
                            // model view and stored in that view's CTableData. Any exception
                            // inside this block is swallowed, so a failure partway keeps whatever
                            // was added before it.
                            try
                            {
                                object propNames = null;
                                object propTypes = null;
                                object propValues = null;
                                // The empty configuration name selects file-level custom
                                // properties; GetAll fills the names array used to drive the
                                // per-name Get6 reads.
                                SwModel.Extension.get_CustomPropertyManager("").GetAll(ref propNames, ref propTypes, ref propValues);
                                if (propValues != null && propNames != null)
                                {
                                    for (int i = 0; i < ((string[])propNames).Length; i++)
                                    {
                                        SwModel.Extension.get_CustomPropertyManager("").Get6(((string[])propNames)[i],
                                            false,
                                            out buf,
                                            out buf_val,
                                            out buf_sucess);
                                        // The second output of Get6 (buf_val) is the value stored
                                        // under the property name.
                                        tableData.CustomProperties.Properties.Add(((string[])propNames)[i], buf_val);


                                    }
                                }
                                // Ten summary fields are copied, each keyed by the integer value
                                // of its swSummInfoField_e member and read from the drawing
                                // through the model's indexer.
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoTitle, SwModel[(int)swSummInfoField_e.swSumInfoTitle]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSubject, SwModel[(int)swSummInfoField_e.swSumInfoSubject]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoAuthor, SwModel[(int)swSummInfoField_e.swSumInfoAuthor]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoKeywords, SwModel[(int)swSummInfoField_e.swSumInfoKeywords]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoComment, SwModel[(int)swSummInfoField_e.swSumInfoComment]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSavedBy, SwModel[(int)swSummInfoField_e.swSumInfoSavedBy]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate, SwModel[(int)swSummInfoField_e.swSumInfoCreateDate]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate, SwModel[(int)swSummInfoField_e.swSumInfoSaveDate]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate2, SwModel[(int)swSummInfoField_e.swSumInfoCreateDate2]);
                                tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate2, SwModel[(int)swSummInfoField_e.swSumInfoSaveDate2]);
                            }
                            catch { }

                            //summary and configuration specific properties*************************

                            if (!tableData.RefDocConfigProperties.ContainsKey(tableData.RefModelActiveConfigName))
                            {
                                // The bucket for the active configuration must exist before the
                                // configuration-specific loop indexes it by name; it is created
                                // only once per configuration name.
                                tableData.RefDocConfigProperties.Add(tableData.RefModelActiveConfigName, new CTableData.cProperties());
                            }

                            // The same read sequence is repeated for the referenced model:
                            // file-level properties first, then the properties of its active
                            // configuration, then its summary fields. A failure is swallowed in
                            // the same way as above.
                            try
                            {
                                object propNames = null;
                                object propTypes = null;
                                object propValues = null;
                                // The three object variables in this block are reused by the
                                // second GetAll below, which overwrites them through ref.
                                refModel.Extension.get_CustomPropertyManager("").GetAll(ref propNames, ref propTypes, ref propValues);
                                if (propValues != null && propNames != null)
                                {
                                    for (int i = 0; i < ((string[])propNames).Length; i++)
                                    {
                                        refModel.Extension.get_CustomPropertyManager("").Get6(((string[])propNames)[i],
                                            false,
                                            out buf,
                                            out buf_val,
                                            out buf_sucess);
                                        // File-level values of the referenced model go to
                                        // RefDocCustomProperties, kept apart from the drawing's
                                        // values in CustomProperties.
                                        tableData.RefDocCustomProperties.Properties.Add(((string[])propNames)[i], buf_val);

                                    }
                                }
                                //----------------------------------------------------
                                refModel.Extension.get_CustomPropertyManager(tableData.RefModelActiveConfigName).GetAll(ref propNames, ref propTypes, ref propValues);
                                if (propValues != null && propNames != null)
                                {
                                    for (int i = 0; i < ((string[])propNames).Length; i++)
                                    {
                                        refModel.Extension.get_CustomPropertyManager(tableData.RefModelActiveConfigName).Get6(((string[])propNames)[i],
                                            false,
                                            out buf,
                                            out buf_val,
                                            out buf_sucess);
                                        // Values from the configuration-specific manager land in
                                        // the bucket created above for RefModelActiveConfigName.
                                        tableData.RefDocConfigProperties[tableData.RefModelActiveConfigName].Properties.Add(((string[])propNames)[i], buf_val);

                                    }
                                }
                                // Summary fields here are read from the referenced model, not the
                                // drawing, and keyed the same way as the drawing's.
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoTitle, refModel[(int)swSummInfoField_e.swSumInfoTitle]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSubject, refModel[(int)swSummInfoField_e.swSumInfoSubject]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoAuthor, refModel[(int)swSummInfoField_e.swSumInfoAuthor]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoKeywords, refModel[(int)swSummInfoField_e.swSumInfoKeywords]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoComment, refModel[(int)swSummInfoField_e.swSumInfoComment]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSavedBy, refModel[(int)swSummInfoField_e.swSumInfoSavedBy]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate, refModel[(int)swSummInfoField_e.swSumInfoCreateDate]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate, refModel[(int)swSummInfoField_e.swSumInfoSaveDate]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate2, refModel[(int)swSummInfoField_e.swSumInfoCreateDate2]);
                                tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate2, refModel[(int)swSummInfoField_e.swSumInfoSaveDate2]);
                            }
                            catch { }



                        }



                    }
                }
            }

            //---------------------------------------------------------
            if (SwModel.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                if (tableDatas.Count == 0)
                {
                    // A drawing whose model views reference no document yields no CTableData, so
                    // the export stops with an error before any table is read.
                    Errors.Add(Resources.MSG_TABLE_COULD_NOT_BE_READ);
                    return false;
                }
            //---------------------------------------------------------

            if (SwModel.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
            {
                // Lightweight components are counted first; the user must agree to resolve them,
                // or the export stops.
                if (((AssemblyDoc)SwModel).GetLightWeightComponentCount() > 0)
                {
                    int iRes;
                    iRes = SwApp.SendMsgToUser2(
                        Resources.MSG_ASSEMBLY_HAS_RESOLVED_COMPONENTS,
                        (int)swMessageBoxIcon_e.swMbQuestion,
                        (int)swMessageBoxBtn_e.swMbOkCancel);

                    // Only an OK answer resolves the components; any other result sets the
                    // cancelled status and returns false.
                    if (iRes == (int)swMessageBoxResult_e.swMbHitOk)
                        ((AssemblyDoc)SwModel).ResolveAllLightweight();
                    else
                    {
                        sStatus = Resources.MSG_CANCELLED_BY_USER;
                        return false;
                    }
                }

                // An assembly is its own referenced model, so a single CTableData is filled with
                // the assembly's values for both the model and the referenced-document fields.
                CTableData tableData = new CTableData();
                tableData.ModelPath = SwModel.GetPathName();
                // ******** read custom and summary properties
                try
                {
                    object propNames = null;
                    object propTypes = null;
                    object propValues = null;
                    // Same file-level property read as for a drawing, with errors swallowed so a
                    // partial read keeps what was collected.
                    SwModel.Extension.get_CustomPropertyManager("").GetAll(ref propNames, ref propTypes, ref propValues);
                    if (propValues != null && propNames != null)
                    {
                        for (int i = 0; i < ((string[])propNames).Length; i++)
                        {
                            SwModel.Extension.get_CustomPropertyManager("").Get6(((string[])propNames)[i],
                                false,
                                out buf,
                                out buf_val,
                                out buf_sucess);
                            tableData.CustomProperties.Properties.Add(((string[])propNames)[i], buf_val);
                        }
                    }
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoTitle, SwModel[(int)swSummInfoField_e.swSumInfoTitle]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSubject, SwModel[(int)swSummInfoField_e.swSumInfoSubject]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoAuthor, SwModel[(int)swSummInfoField_e.swSumInfoAuthor]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoKeywords, SwModel[(int)swSummInfoField_e.swSumInfoKeywords]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoComment, SwModel[(int)swSummInfoField_e.swSumInfoComment]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSavedBy, SwModel[(int)swSummInfoField_e.swSumInfoSavedBy]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate, SwModel[(int)swSummInfoField_e.swSumInfoCreateDate]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate, SwModel[(int)swSummInfoField_e.swSumInfoSaveDate]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate2, SwModel[(int)swSummInfoField_e.swSumInfoCreateDate2]);
                    tableData.SummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate2, SwModel[(int)swSummInfoField_e.swSumInfoSaveDate2]);
                }
                catch { }
                //---------------------------------------------------------


                tableData.RefModelPath = SwModel?.GetPathName();

                // The active configuration name keys the configuration-specific properties, just
                // as for a referenced model in a drawing.
                tableData.RefModelActiveConfigName = SwModel.ConfigurationManager.ActiveConfiguration.Name;

                if (!tableData.RefDocConfigProperties.ContainsKey(tableData.RefModelActiveConfigName))
                {
                    tableData.RefDocConfigProperties.Add(tableData.RefModelActiveConfigName, new CTableData.cProperties());
                }

                // The assembly's properties are read a second time into the RefDoc collections,
                // followed by the properties of its active configuration and its summary fields.
                try
                {
                    object propNames = null;
                    object propTypes = null;
                    object propValues = null;
                    SwModel.Extension.get_CustomPropertyManager("").GetAll(ref propNames, ref propTypes, ref propValues);
                    if (propValues != null && propNames != null)
                    {
                        for (int i = 0; i < ((string[])propNames).Length; i++)
                        {
                            SwModel.Extension.get_CustomPropertyManager("").Get6(((string[])propNames)[i],
                                false,
                                out buf,
                                out buf_val,
                                out buf_sucess);
                            tableData.RefDocCustomProperties.Properties.Add(((string[])propNames)[i], buf_val);

                        }
                    }
                    //-------------------------------------
                    SwModel.Extension.get_CustomPropertyManager(tableData.RefModelActiveConfigName).GetAll(ref propNames, ref propTypes, ref propValues);
                    if (propValues != null && propNames != null)
                    {
                        for (int i = 0; i < ((string[])propNames).Length; i++)
                        {
                            SwModel.Extension.get_CustomPropertyManager(tableData.RefModelActiveConfigName).Get6(((string[])propNames)[i],
                                false,
                                out buf,
                                out buf_val,
                                out buf_sucess);
                            tableData.RefDocConfigProperties[tableData.RefModelActiveConfigName].Properties.Add(((string[])propNames)[i], buf_val);

                        }
                    }

                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoTitle, SwModel[(int)swSummInfoField_e.swSumInfoTitle]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSubject, SwModel[(int)swSummInfoField_e.swSumInfoSubject]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoAuthor, SwModel[(int)swSummInfoField_e.swSumInfoAuthor]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoKeywords, SwModel[(int)swSummInfoField_e.swSumInfoKeywords]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoComment, SwModel[(int)swSummInfoField_e.swSumInfoComment]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSavedBy, SwModel[(int)swSummInfoField_e.swSumInfoSavedBy]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate, SwModel[(int)swSummInfoField_e.swSumInfoCreateDate]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate, SwModel[(int)swSummInfoField_e.swSumInfoSaveDate]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoCreateDate2, SwModel[(int)swSummInfoField_e.swSumInfoCreateDate2]);
                    tableData.RefDocSummaryInfos.Add((int)swSummInfoField_e.swSumInfoSaveDate2, SwModel[(int)swSummInfoField_e.swSumInfoSaveDate2]);
                }
                catch { }

                // Keyed by the assembly's path, which is the value the BOM lookup below compares
                // with GetReferencedModelName.
                tableDatas.Add(tableData.RefModelPath, tableData);
            }

            // Tables are keyed by TableName, so every table found must have a distinct name;
            // Dictionary.Add rejects a duplicate key.
            Dictionary<string, CTable> tables = new Dictionary<string, CTable>();
            WriteLog(Resources.MSG_READING_SOLIDWORKS_TABLES, true, true);
            // The feature tree is walked from FirstFeature through GetNextFeature; each iteration
            // handles one top-level feature.
            Feature feat = SwModel.FirstFeature() as Feature;
            while (feat != null)
            {
                if (SwModel.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
                {
                    // In a drawing, a CutListFolder feature is selected so that its BomFeature can
                    // be taken from the selection manager.
                    if (feat.GetTypeName2() == "CutListFolder")
                    {
                        // Select2 with false replaces the current selection, so the
                        // GetSelectedObject6 call right after returns this feature and not an
                        // earlier one.
                        feat.Select2(false, -1);
                        TableAnnotation tabAnn = null;

                        var swBomFeat = selMgr.GetSelectedObject6(1, -1) as BomFeature;

                        if (swBomFeat != null && swBomFeat.GetTableAnnotationCount() != 0)
                        {
                            var vTabAnn = swBomFeat.GetTableAnnotations();
                            // Only the first table annotation of the feature is used, and it must
                            // be a bill of materials to be exported.
                            tabAnn = ((object[])vTabAnn)[0] as TableAnnotation;

                            if (tabAnn != null && tabAnn.Type == (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials)
                            {
                                CTable tbl = new CTable(this);
                                CTableData tableData = null;


                                // The table is linked to its CTableData through the referenced
                                // model name; when no entry matches, the table keeps no TableData.
                                tableDatas.TryGetValue(swBomFeat.GetReferencedModelName().ToString(), out tableData);

                                if (tableData != null)
                                {
                                    tbl.TableData = tableData;
                                }
                                // LoadIntoDataTable fills the CTable from the feature and may add
                                // messages to the shared Errors list.
                                tbl.LoadIntoDataTable(swBomFeat.GetFeature(), ref Errors);
                                tables.Add(tbl.TableName, tbl);
                            }
                        }
                    }


                    // Weldment cut lists are picked up the same way, by selecting the folder
                    // feature and casting the selected object.
                    if (feat.GetTypeName2() == "WeldmentCutListFolder")
                    {
                        feat.Select2(false, -1);
                        TableAnnotation tabAnn = null;

                        var swWeldmentTable = selMgr.GetSelectedObject6(1, -1) as WeldmentCutListFeature;
                        var vComponents = selMgr.GetSelectedObjectsDrawingView2(1, -1);

                        if (swWeldmentTable != null && swWeldmentTable.GetTableAnnotationCount() != 0)
                        {
                            var vTableAnnotations = swWeldmentTable.GetTableAnnotations();
                            tabAnn = ((object[])vTableAnnotations)[0] as TableAnnotation;

                            if (tabAnn != null && tabAnn.Type == (int)swTableAnnotationType_e.swTableAnnotation_WeldmentCutList)
                            {
                                CTable tbl = new CTable(this);
                                CTableData tableData = null;

                                // A weldment cut list is not matched by referenced model: it
                                // always takes the entry at position 0 of the key enumeration,
                                // which is why the drawing check above requires at least one
                                // entry.
                                tableData = tableDatas[tableDatas.Keys.ElementAt(0)];
                                if (tableData != null)
                                {
                                    tbl.TableData = tableData;
                                }
                                tbl.LoadIntoDataTable(swWeldmentTable.GetFeature(), ref Errors);
                                tables.Add(tbl.TableName, tbl);
                            }
                        }
                    }
                }




                if (SwModel.GetType() == (int)swDocumentTypes_e.swDocASSEMBLY)
                {
                    // In an assembly the tables sit as sub-features under the "Bill of Materials"
                    // feature, so each sub-feature is selected and read in turn.
                    if (feat.GetTypeName2() == "Bill of Materials")
                    {
                        Feature subfeat = feat.GetFirstSubFeature() as Feature;
                        while (subfeat != null)
                        {
                            subfeat.Select2(false, -1);
                            TableAnnotation tabAnn = null;

                            var swBomFeat = selMgr.GetSelectedObject6(1, -1) as BomFeature;
                            if (swBomFeat != null && swBomFeat.GetTableAnnotationCount() != 0)
                            {
                                var vTabAnn = swBomFeat.GetTableAnnotations();
                                tabAnn = ((object[])vTabAnn)[0] as TableAnnotation;
                                if (tabAnn != null && tabAnn.Type == (int)swTableAnnotationType_e.swTableAnnotation_BillOfMaterials)
                                {
                                    CTable tbl = new CTable(this);
                                    CTableData tableData = null;
                                    // The referenced model name is compared with the assembly's
                                    // own path, the single key added above.
                                    tableDatas.TryGetValue(swBomFeat.GetReferencedModelName().ToString(), out tableData);
                                    if (tableData != null)
                                    {
                                        tbl.TableData = tableData;
                                    }
                                    tbl.LoadIntoDataTable(swBomFeat.GetFeature(), ref Errors);
                                    tables.Add(tbl.TableName, tbl);
                                }
                            }
                            subfeat = subfeat.GetNextSubFeature() as Feature;
                        }
                    }
                }
                // The walk ends when GetNextFeature returns no Feature.
                feat = feat.GetNextFeature() as Feature;
            }

            // ret is true at this point, so the non-short-circuit & leaves the branch up to
            // settings.ShowDialog alone.
            bool ret = true;
            if (settings.ShowDialog & ret)
            {
                // With the dialog, each enabled export configuration receives a CTable.Copy of
                // every table marked Active, keyed by table name.
                foreach (ConfigExportItem exportConfig in config)
                {
                    if (exportConfig.Export)
                        foreach (KeyValuePair<string, CTable> entry in tables)
                        {
                            if (entry.Value.Active == true)
                            {
                                CTable cp = CTable.Copy(entry.Value);
                                exportConfig.BomTables.Add(cp.TableName, cp);
                            }

                        }
                }

                frmConfig dialog = new frmConfig(this, SwModel.GetPathName());
                // The dialog is modal and works on this exporter and its config list, so when it
                // closes the configurations hold the user's choices.
                dialog.ShowDialog();
                if (dialog.DialogResult == DialogResult.Cancel)
                {
                    // Cancel discards all collected errors and returns true without calling
                    // InitExcel, so saExcelFilePath stays empty.
                    Errors.Clear();
                    return true;
                }
                else
                {
                    ret = false;

                    if (dialog.DialogResult == DialogResult.OK)
                    {
                        foreach (var cfg in config)
                        {
                            // A configuration left with no tables is switched off so that it is
                            // not exported.
                            if (cfg.BomTables.Count == 0)
                                cfg.Export = false;

                            // The loop runs backwards so that RemoveAt does not shift the entries
                            // still to be checked. Errors are dropped when they start with the
                            // configuration prefix, this configuration's name and the suffix, and
                            // the configuration is off.
                            for (int i = Errors.Count - 1; i >= 0; i--)
                            {
                                string error = Errors[i];
                                if (!cfg.Export && error.StartsWith(Resources.ERROR_CONFIGURATION_PREFIX + cfg.Name + Resources.ERROR_EXCEL_SUFFIX_CFG))
                                {
                                    Errors.RemoveAt(i);
                                    continue;
                                }
                            }
                            //Remove Only selected tables errors from cfg
                            foreach (KeyValuePair<string, CTable> entry in tables)
                            {
                                CTable tbl = entry.Value;
                                for (int i = Errors.Count - 1; i >= 0; i--)
                                {
                                    string error = Errors[i];
                                    // For a configuration that stays on, an error is dropped only
                                    // when it names a table the user did not keep in that
                                    // configuration.
                                    if (!cfg.BomTables.ContainsKey(tbl.TableName) && error.StartsWith(Resources.ERROR_CONFIGURATION_PREFIX + cfg.Name + Resources.ERROR_EXCEL_SUFFIX_CFG) && error.Contains(tbl.TableName))
                                    {
                                        Errors.RemoveAt(i);
                                        continue;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // Without the dialog every configuration is switched on and receives a copy of
                // every table found, whether or not the table is marked Active.
                foreach (ConfigExportItem exportConfig in config)
                {
                    exportConfig.Export = true;
                    foreach (KeyValuePair<string, CTable> entry in tables)
                    {
                        CTable cp = CTable.Copy(entry.Value);
                        exportConfig.BomTables.Add(cp.TableName, cp);
                    }
                }
            }




            if (SwApp != null)
            {
                // The frame is captured only when an application object exists.
                swFrame = SwApp.Frame() as Frame;
            }

            // The method returns true whatever InitExcel reports; its outcome reaches the caller
            // through saExcelFilePath, sStatus and Errors.
            InitExcel(out saExcelFilePath, out do_export, ref Errors, out sStatus);


            return true;
        }

    }
}
