/*
 * Responds to selection changes in SolidWorks assemblies and drawings by finding the model behind
 * the selection and refreshing the task pane from it. Both handlers store that model in lastDoc
 * and clear activeDoc, so GetActiveDoc, and through it ReloadCustomProperties, works on the
 * selected model. selectMgr and ConfigMgr are pointed at the chosen model before the
 * configuration, cutlist and property loaders run. A selection that resolves to no component calls
 * DocOpen, in the assembly handler only when nothing at all is selected.
 */
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Linq;
using System.Windows.Forms;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        #region Selection Changed events

        public void AssemblySelection(SldWorks oSWApp)
        {
            activeDoc = oSWApp.ActiveDoc;
            selectMgr = activeDoc.SelectionManager;

            // A selected configuration ends the handler before any field is touched, so the pane
            // keeps showing the previous model.
            int selType = selectMgr.GetSelectedObjectType3(1, -1);
            if (selType == (int)swSelectType_e.swSelCONFIGURATIONS) { return; }

            // Only the first selected item is checked for an owning component.
            Component2 vComp = selectMgr.GetSelectedObjectsComponent2(1);

            if (vComp != null)
            {
                // With activeDoc cleared, lastDoc is the only document GetActiveDoc can return
                // from here on.
                activeDoc = null;
                if ((vComp.GetSuppression()) != (int)swComponentSuppressionState_e.swComponentSuppressed)
                {
                    lastDoc = vComp.GetModelDoc2();

                    if (lastDoc != null)
                    {
                        selectMgr = lastDoc.SelectionManager;

                        ConfigMgr = lastDoc.ConfigurationManager;

                        SetConfigListData(lastDoc);
                        SetCutlistListData(lastDoc);

                        // The summary boxes are written only while bSkipSummaryEvent is true, and
                        // it is false again before the properties are reloaded.
                        bSkipSummaryEvent = true;

                        // Each box takes the SummaryInfo entry keyed by a CustomPropsNames value,
                        // whatever the control is called; for example, Text_AuthorValue shows the
                        // Project entry.
                        Text_AuthorValue.Text = lastDoc.SummaryInfo[CustomPropsNames.Project];
                        Text_CommentsValue.Text = lastDoc.SummaryInfo[CustomPropsNames.CostCenter];
                        lbl_CreateDateValue.Text = lastDoc.SummaryInfo[CustomPropsNames.Quantity];
                        Text_KeywordsValue.Text = lastDoc.SummaryInfo[CustomPropsNames.Description];
                        lbl_SaveDateValue.Text = lastDoc.SummaryInfo[CustomPropsNames.PWBeam];
                        lbl_SavedByValue.Text = lastDoc.SummaryInfo[CustomPropsNames.Finish];
                        Text_SubjectValue.Text = lastDoc.SummaryInfo[CustomPropsNames.PartNumber];
                        Text_TitleValue.Text = lastDoc.SummaryInfo[CustomPropsNames.Revision];

                        Text_TitleValue.Select();
                        // Starting the selection at the text length puts the caret after the last
                        // character; for "B2" this is Select(2, 3).
                        Text_TitleValue.Select(Text_TitleValue.Text.Length, (Text_TitleValue.Text.Length + 1));

                        bSkipSummaryEvent = false;

                        // These reloads run after lastDoc is set, so they read the selected
                        // component's model.
                        ReloadCustomProperties();
                        ReadConfig(lastDoc);
                        ReadCutlist(lastDoc);

                    }
                    else
                    {
                        ClearTaskPage();
                    }
                }
                else
                {
                    // For a suppressed component only the configuration list is refreshed, and the
                    // summary fields keep their old values.
                    lastDoc = vComp.GetModelDoc2();

                    SetConfigListData(lastDoc);
                }
            }
            else if (selType == (int)swSelectType_e.swSelNOTHING)
            {
                // Only an empty selection resets the pane; other non-component picks leave it as
                // it is.
                lastDoc = null;
                DocOpen(oSWApp);
            }

        }

        public void DrawingSelection(SldWorks oSWApp)
        {
            activeDoc = oSWApp.ActiveDoc;

            selectMgr = activeDoc.SelectionManager;

            dynamic vitemDocComp;
            Component2 vComp = null;
            dynamic tmpV;

            SolidWorks.Interop.sldworks.View drwVeiw = selectMgr.GetSelectedObjectsDrawingView2(1, -1);

            if (drwVeiw != null)
            {
                activeDoc = null;

                // A component or geometry pick ends the loop, but views and other items do not, so
                // vComp follows the last of these; a view followed by a note leaves vComp null.
                for (int i = 1; i <= selectMgr.GetSelectedObjectCount2(-1); i++)
                {
                    int selType = selectMgr.GetSelectedObjectType3(i, -1);

                    if (selType == (int)swSelectType_e.swSelCOMPONENTS)
                    {
                        vitemDocComp = selectMgr.GetSelectedObject6(i, -1);
                        vComp = vitemDocComp.Component;
                        break;
                    }
                    if (selType == (int)swSelectType_e.swSelEDGES ||
                        selType == (int)swSelectType_e.swSelFACES ||
                        selType == (int)swSelectType_e.swSelVERTICES)
                    {
                        // The flag makes the next selection change without a drawing view skip the
                        // DocOpen reset once.
                        viewPickedByGeometry = true;
                        tmpV = selectMgr.GetSelectedObject6(i, -1);
                        vComp = tmpV.GetComponent();
                        break;
                    }
                    if (selType == (int)swSelectType_e.swSelDRAWINGVIEWS)
                    {
                        dynamic selView = selectMgr.GetSelectedObject6(i, -1);
                        dynamic selDrwComp = selView.RootDrawingComponent;
                        vComp = selDrwComp.Component;
                    }
                    else
                    {
                        vComp = null;
                    }
                }

                if(vComp != null)
                {
                    lastDoc = vComp.GetModelDoc2();
                } else
                {
                    // With no component found, the model referenced by the selected view is shown
                    // instead.
                    lastDoc = drwVeiw.ReferencedDocument;
                }

                if (lastDoc != null)
                {
                    selectMgr = lastDoc.SelectionManager;

                    ConfigMgr = lastDoc.ConfigurationManager;

                    SetConfigListData(lastDoc);
                    SetCutlistListData(lastDoc);
                    ReloadIT();


                }
                else
                {
                    ClearTaskPage();
                }

            }
            else 
            {
                if(viewPickedByGeometry == false)
                {
                    lastDoc = null;
                    DocOpen(oSWApp);
                }
                viewPickedByGeometry = false;
            }
        }        
        #endregion Selection Changed events

        #region prop managment

        public void ReloadCustomProperties()
        {
            ModelDoc2 thismodel = GetActiveDoc();
            dynamic tmpEXT = thismodel.Extension;
            // Every later call in this method goes through this manager.
            customProperties = tmpEXT.CustomPropertyManager[""];
            this.lbl_CustomPropPage.Text = GetDocumentTitle(thismodel);

            // The count shows all properties, even when fewer rows are added below.
            this.text_cutboxCount.Text = String.Concat(customProperties.Count.ToString(), " Properties");


            string[] strVals = customProperties.GetNames();
            bool hitZeroPoint = false;

            dataGridViewCustom.Rows.Clear();
            // Mono raises CellValueChanged for rows added with values (.NET does not): ignored.
            skipCellValueChanged = true;

            if (strVals != null)
            {
                for (int i = 0; i <= (strVals.Length - 1); i++)
                {
                    string strNam = strVals[i];
                    string strVal = "";
                    string strVal2 = "";

                    // The grid shows the resolved value (strVal2), not the raw text in strVal.
                    customProperties.Get4(strNam, false, out strVal, out strVal2);

                    AddComboColumnItem(this.dataGridViewCustom, 0, strNam);
                    AddComboColumnItem(this.dataGridViewCustom, 1, strVal2);

                    dataGridViewCustom.Rows.Add(strNam, strVal2);

                    // Unlicensed, the loop stops after index 4, so at most five rows appear; with
                    // eight properties, rows 0 to 4 are added and hitZeroPoint is set.
                    if(uAddin.IsLicensed == false && i>=4)
                    {
                        hitZeroPoint = true;
                        break;
                    }
                }
            }

            skipCellValueChanged = false;
            this.FormatPropGrid();

            if (hitZeroPoint)
            {
                // Adding rows is blocked only if the grid is visible and shows its new-row line;
                // otherwise AllowUserToAddRows keeps its current value.
                if (dataGridViewCustom.NewRowIndex != -1 && dataGridViewCustom.Visible == true)
                {
                    dataGridViewCustom.AllowUserToAddRows = false;

                }
            } else
            {
                dataGridViewCustom.AllowUserToAddRows = true;
            }
        }

        #endregion prop managment

        #region custom functions

        public ModelDoc2 GetActiveDoc()
        {
            ModelDoc2 swModel = null;
            // lastDoc wins over activeDoc, and the result is null when both are null.
            if (lastDoc != null)
            {
                swModel = lastDoc;
            } else if(activeDoc != null)
            {
                swModel = activeDoc;
            }

            return swModel;
        }

        private String GetDocumentTitle(ModelDoc2 swModel)
        {
            string n = swModel.GetPathName().ToString();
            if (n!="") {
                // The name after the last backslash is returned; for "C:\parts\bracket.sldprt"
                // this is "bracket.sldprt".
                string[] lsplit = n.Split("\\"[0]);
                return lsplit[lsplit.Length-1];
            } else
            {
                // A document with no path, such as an unsaved one, falls back to its title.
                return swModel.GetTitle();
            }
        }
        #endregion

    }
}
