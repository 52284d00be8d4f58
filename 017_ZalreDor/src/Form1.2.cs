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
            dynamic tmp = oSWApp.ActiveDoc;
            lI96RX0mnM = tmp;
            dynamic gTmp;
            gTmp = lI96RX0mnM.SelectionManager;
            ydH6UkqSMI = gTmp;

            // A selection type of 47 ends the handler before any field is touched, so the pane
            // keeps showing the previous model.
            int selType = ydH6UkqSMI.GetSelectedObjectType3(1, -1);
            if (selType == 47) { return; }

            dynamic tmpC;
            dynamic tmpD;
            tmpC = ydH6UkqSMI.GetSelectedObjectsComponent2(1);
            Component2 vComp = tmpC;

            if (vComp != null)
            {
                // The assembly reference is cleared here, so GetActiveDoc falls back to it only
                // while no component document is set.
                dynamic tmp1 = lI96RX0mnM;
                lI96RX0mnM = null;
                // A suppressed component still sets the active document and its units, but its
                // fields and properties are left as they were.
                if ((vComp.GetSuppression()) != (int)swComponentSuppressionState_e.swComponentSuppressed)
                {
                    tmpD = vComp.GetModelDoc2();
                    BuD6vlkrcZ = tmpD;

                    if (BuD6vlkrcZ != null)
                    {
                        tmpC = BuD6vlkrcZ.SelectionManager;
                        ydH6UkqSMI = tmpC;

                        Frk6Q8hEbh = BuD6vlkrcZ.ConfigurationManager;

                        PaintUOM(BuD6vlkrcZ);
                        LoadProps(BuD6vlkrcZ);

                        // This flag is raised while the fields are filled and lowered afterwards,
                        // so any handler that checks it can ignore these programmatic text
                        // changes.
                        k506xcMSJL = true;

                        rNZrM5p2S4.Text = BuD6vlkrcZ[CustomPropsNames.Project];
                        MjyrTrnb6k.Text = BuD6vlkrcZ[CustomPropsNames.CostCenter];
                        tbdrdOonDN.Text = BuD6vlkrcZ[CustomPropsNames.Quantity];
                        zMBrIpDBlS.Text = BuD6vlkrcZ[CustomPropsNames.Description];
                        bsGrKfPwIx.Text = BuD6vlkrcZ[CustomPropsNames.PWBeam];
                        tmyrlnsYyS.Text = BuD6vlkrcZ[CustomPropsNames.Finish];
                        np8rflBOfN.Text = BuD6vlkrcZ[CustomPropsNames.PartNumber];
                        H6traRhx8v.Text = BuD6vlkrcZ[CustomPropsNames.Revision];

                        // This moves the caret to the end of the revision text rather than
                        // selecting all of it.
                        H6traRhx8v.Select();
                        H6traRhx8v.Select(H6traRhx8v.Text.Length, (H6traRhx8v.Text.Length + 1));

                        k506xcMSJL = false;

                        ReloadCustom2();
                        ReadConfig(BuD6vlkrcZ);
                        ReadCutlist(BuD6vlkrcZ);

                    }
                    else
                    {
                        ClearTaskPage();
                    }
                }
                else
                {
                    tmpD = vComp.GetModelDoc2();
                    BuD6vlkrcZ = tmpD;

                    PaintUOM(BuD6vlkrcZ);
                }
            }
            else if (selType == (int)swSelectType_e.swSelNOTHING)
            {
                BuD6vlkrcZ = null;
                DocOpen(oSWApp);
            }

        }

        public void DrawingSelection(SldWorks oSWApp)
        {
            dynamic tmpD = oSWApp.ActiveDoc;
            lI96RX0mnM = tmpD;

            dynamic tmpE = lI96RX0mnM.SelectionManager;
            ydH6UkqSMI = tmpE;

            dynamic ddDoc;
            dynamic vitemDocComp;
            Component2 vComp = null;
            dynamic tmpV;

            SolidWorks.Interop.sldworks.View drwVeiw = ydH6UkqSMI.GetSelectedObjectsDrawingView2(1, -1);

            if (drwVeiw != null)
            {
                dynamic tmpC = lI96RX0mnM;
                lI96RX0mnM = null;

                // The loop stops at the first component, edge, face or vertex. A drawing view
                // found earlier is replaced with null by any later selection that is not a view,
                // component, edge, face or vertex.
                for (int i = 1; i <= ydH6UkqSMI.GetSelectedObjectCount2(-1); i++)
                {
                    int selType = ydH6UkqSMI.GetSelectedObjectType3(i, -1);

                    if (selType == (int)swSelectType_e.swSelCOMPONENTS)
                    {
                        vitemDocComp = ydH6UkqSMI.GetSelectedObject6(i, -1);
                        ddDoc = vitemDocComp;
                        vComp = ddDoc.Component;
                        break;
                    }
                    if (selType == (int)swSelectType_e.swSelEDGES ||
                        selType == (int)swSelectType_e.swSelFACES ||
                        selType == (int)swSelectType_e.swSelVERTICES)
                    {
                        // This flag records that the view was picked through geometry. The next
                        // call with no view selected then clears it instead of resetting the pane
                        // to the open document.
                        V3u6J8sQqR = true;
                        tmpV = ydH6UkqSMI.GetSelectedObject6(i, -1);
                        dynamic tmpComp1 = tmpV.GetComponent();
                        vComp = tmpComp1;
                        break;
                    }
                    if (selType == (int)swSelectType_e.swSelDRAWINGVIEWS)
                    {
                        dynamic selView = ydH6UkqSMI.GetSelectedObject6(i, -1);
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
                    dynamic tmpCM = vComp.GetModelDoc2();
                    BuD6vlkrcZ = tmpCM;
                } else
                {
                    // When no component is found, the model referenced by the selected view is
                    // used instead.
                    BuD6vlkrcZ = drwVeiw.ReferencedDocument;
                }

                if (BuD6vlkrcZ != null)
                {
                    dynamic tmpCC = BuD6vlkrcZ.SelectionManager;
                    ydH6UkqSMI = tmpCC;

                    Frk6Q8hEbh = BuD6vlkrcZ.ConfigurationManager;

                    PaintUOM(BuD6vlkrcZ);
                    LoadProps(BuD6vlkrcZ);
                    ReloadIT();


                }
                else
                {
                    ClearTaskPage();
                }

            }
            else 
            {
                // A selection with no view resets the pane only when the previous pick was not
                // geometry. The flag is cleared either way.
                if(V3u6J8sQqR == false)
                {
                    BuD6vlkrcZ = null;
                    DocOpen(oSWApp);
                }
                V3u6J8sQqR = false;
            }
        }        
        #endregion Selection Changed events

        #region prop managment

        /// <summary>
        /// This rebuilds the property grid from the custom properties read from Extension[""] of
        /// the current model. It expects GetActiveDoc to return a document.
        /// </summary>
        public void ReloadCustom2()
        {
            ModelDoc2 thismodel = GetActiveDoc();
            dynamic tmpEXT = thismodel.Extension;
            K3Y6s8Joro = tmpEXT[""];
            dynamic tmp1 = this.ALqrcxDoqB;
            tmp1.Text = GetFriendlyName(thismodel);

            // The count shows every property, even when an unlicensed copy lists only five rows.
            this.U8Zr1kuELV.Text = String.Concat(K3Y6s8Joro.Count.ToString(), " Properties");


            dynamic tmpNames = K3Y6s8Joro.GetNames();
            string[] strVals = tmpNames;
            bool hitZeroPoint = false;

            WM9rPsObEj.Rows.Clear();

            if (strVals != null)
            {
                for (int i = 0; i <= (strVals.Length - 1); i++)
                {
                    string strNam = strVals[i];
                    string strVal = "";
                    string strVal2 = "";

                    // Each row shows the evaluated value from the second output, not the raw text.
                    K3Y6s8Joro.Get4(strNam, false, out strVal, out strVal2);

                    GridTextComboBoxColumn(this.WM9rPsObEj, 0, strNam);
                    GridTextComboBoxColumn(this.WM9rPsObEj, 1, strVal2);

                    WM9rPsObEj.Rows.Add(strNam, strVal2);

                    // When unlicensed, the loop stops after index 4, so the grid holds at most
                    // five rows.
                    if(Licensing.IsLicensed == false && i>=4)
                    {
                        hitZeroPoint = true;
                        break;
                    }
                }
            }

            tmp1 = this;
            tmp1.FormatPropGrid();

            // When the grid was cut short, adding rows is turned off only if it still has a
            // new-row line and is visible. Otherwise adding rows is turned back on.
            if (hitZeroPoint)
            {
                if (WM9rPsObEj.NewRowIndex != -1 && WM9rPsObEj.Visible == true)
                {
                    WM9rPsObEj.AllowUserToAddRows = false;

                }
            } else
            {
                WM9rPsObEj.AllowUserToAddRows = true;
            }
        }

        #endregion prop managment

        #region custom functions

        /// <summary>
        /// The component document takes priority over the top-level document. This returns null
        /// when neither is set.
        /// </summary>
        public ModelDoc2 GetActiveDoc()
        {
            ModelDoc2 swModel = null;
            if (BuD6vlkrcZ != null)
            {
                swModel = (ModelDoc2)BuD6vlkrcZ;
            } else if(lI96RX0mnM != null)
            {
                swModel = (ModelDoc2)lI96RX0mnM;
            }

            return swModel;
        }

        /// <summary>
        /// This returns the file name after the last backslash, for example
        /// "C:\\Parts\\bracket.sldprt" gives "bracket.sldprt". An unsaved document has an empty
        /// path, so its title is used instead.
        /// </summary>
        private String GetFriendlyName(ModelDoc2 swModel)
        {
            string n = swModel.GetPathName().ToString();
            if (n!="") {
                string[] lsplit = n.Split("\\"[0]);
                return lsplit[lsplit.Length-1];
            } else
            {
                return swModel.GetTitle();
            }
        }
        #endregion

    }
}
