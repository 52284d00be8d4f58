/*
 * Holds the data gathered from a model and its referenced model for a BOM export, and provides the
 * helpers used while exporting it. CTableData keeps the paths, active configurations, summary
 * infos and custom and per-configuration properties, plus a map from component keys to BOM balloon
 * texts. CollectBomBalloons fills that map by selecting each entity a balloon is attached to and
 * resolving its component. TryResolveBomText and SetWorksheetName both parse a text with the
 * formula evaluator and expand it against a CTableData, falling back to the unexpanded text when
 * the expansion is empty. Other helpers resize images, name the paper size of the current drawing
 * sheet, show the configuration and settings dialogs, and append lines to a log file.
 */
using Microsoft.Office.Interop.Excel;
using DraveTraLibrary;
using DraveTraLibrary.Interface;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using XlPageOrientation = Microsoft.Office.Interop.Excel.XlPageOrientation;
using Bitmap = System.Drawing.Bitmap;
using Image = System.Drawing.Image;
using Rectangle = System.Drawing.Rectangle;
using Graphics = System.Drawing.Graphics;
using GraphicsUnit = System.Drawing.GraphicsUnit;

namespace DraveTra.PWBom.Kernel
{
    public partial class BomExporter
    {
        public partial class CTableData
        {
            #region Fields
            /// <summary>
            /// Substituted for $SHEETFORMAT when SetWorksheetName builds a worksheet name.
            /// </summary>
            private string sheetFormat;
            /// <summary>
            /// Its file name without extension replaces $FILENAME in SetWorksheetName.
            /// </summary>
            private string modelPath;
            private string modelActiveConfig;
            private string refModelPath;
            private string refModelActiveConfigName;
            public string sModelWeight;
            /// <summary>
            /// Integer-keyed summary texts of the model, read through GetSummaryInfo.
            /// </summary>
            private Dictionary<int, string> summaryInfos;
            /// <summary>
            /// Model-level custom properties; configProperties keeps separate cProperties sets in a
            /// dictionary keyed by string.
            /// </summary>
            private BomExporter.CTableData.cProperties customProperties;
            private Dictionary<string, cProperties> configProperties;
            public string sRefModelWeight;
            /// <summary>
            /// The same kinds of data as summaryInfos and the two property fields above, kept
            /// separately for the model at refModelPath.
            /// </summary>
            private Dictionary<int, string> refDocSummaryInfos;
            private BomExporter.CTableData.cProperties refDocCustomProperties;
            private Dictionary<string, cProperties> refDocConfigProperties;
            /// <summary>
            /// Maps a component key of the form
            /// modelPath/referencedConfiguration[/componentReference] to the text of a BOM balloon.
            /// CollectBomBalloons keeps both keys and texts unique, so the first balloon found for
            /// a component wins and no text is stored twice.
            /// </summary>
            private Dictionary<string, string> bomBalloons;
            private List<string> components;
            private List<string> sheets;
            #endregion Fields 
            #region Properties

            public List<string> Sheets { get => sheets; set => sheets = value; }

            public List<string> Components
            {
                get => components;
                set => components = value;
            }

            public string ModelPath
            {
                get => modelPath;
                set => modelPath = value;
            }

            public string ModelActiveConfig
            {
                get => modelActiveConfig;
                set => modelActiveConfig = value;
            }

            public string SheetFormat
            {
                get => sheetFormat;
                set => sheetFormat = value;
            }

            public string RefModelPath
            {
                get => refModelPath;
                set => refModelPath = value;
            }

            public string RefModelActiveConfigName
            {
                get => refModelActiveConfigName;
                set => refModelActiveConfigName = value;
            }

            /// <summary>
            /// This getter and the ones below have no setters and return the stored instances, so
            /// callers add to or change them in place, as CollectBomBalloons does with BomBalloons.
            /// </summary>
            public Dictionary<int, string> SummaryInfos => summaryInfos;

            public Dictionary<int, string> RefDocSummaryInfos => refDocSummaryInfos;

            public cProperties CustomProperties => customProperties;

            public Dictionary<string, cProperties> ConfigProperties => configProperties;

            public cProperties RefDocCustomProperties => refDocCustomProperties;

            public Dictionary<string, cProperties> RefDocConfigProperties => refDocConfigProperties;

            public Dictionary<string, string> BomBalloons => bomBalloons;
            #endregion Properties 
            #region Methods

            /// <summary>
            /// Returns an empty string instead of throwing KeyNotFoundException when the key is
            /// missing; summaryInfos must be set before the call, since ContainsKey on a null
            /// dictionary throws NullReferenceException.
            /// </summary>
            public string GetSummaryInfo(int summaryInfo)
            {
                if (summaryInfos.ContainsKey(summaryInfo))
                {
                    return summaryInfos[summaryInfo];
                }

                return "";
            }
            #endregion Methods 
        }

        #region Methods

        /// <summary>
        /// Records which component a balloon note points to; notes that are not BOM balloons are
        /// ignored. Silhouette edges are resolved through the selection manager, first as a
        /// Component2 and, failing that, as a DrawingComponent. Any other attached type except
        /// swSelNOTHING is cast to Entity, and its GetComponent gives the component. Entries whose
        /// cast fails are skipped.
        /// </summary>
        private void CollectBomBalloons(Note annot, BomExporter.CTableData tableData)
        {
            SelectionMgr swSelMgr = SwModel.SelectionManager;

            if (annot.IsBomBalloon())
            {
                Annotation swAnnot = annot.GetAnnotation();
                // Selects the balloon without appending to the current selection and with mark -1.
                swAnnot.Select2(false, -1);
                // The two arrays are read in parallel: entityTypes[i] holds the swSelectType_e
                // value of entities[i], and the loop walks both by the length of entities.
                object[] entities = swAnnot.GetAttachedEntities3();
                int[] entityTypes = swAnnot.GetAttachedEntityTypes();
                if (entities != null && entityTypes != null)
                {
                    for (int i = 0; i < entities.Length; i++)
                    {
                        if (entityTypes[i] == Convert.ToInt32(swSelectType_e.swSelSILHOUETTES))
                        {
                            SilhouetteEdge silEdge = null;
                            try
                            {
                                // A failed cast is swallowed and leaves silEdge null, so this
                                // entry is skipped.
                                silEdge = (SilhouetteEdge)entities[i];
                            }
                            catch
                            {
                                silEdge = null;
                            }
                            if (silEdge != null)
                            {
                                // A fresh SelectData with Mark -1 and append set to false makes
                                // the edge the only selected object, so index 1 in
                                // GetSelectedObjectsComponent4 refers to it.
                                SelectData selData = swSelMgr.CreateSelectData();
                                selData.Mark = -1;
                                silEdge.Select2(false, selData);
                                Component2 swComp = null;
                                try
                                {
                                    // Any exception in this lookup is swallowed; if swComp is
                                    // still null afterwards, the DrawingComponent path below runs.
                                    swComp = swSelMgr.GetSelectedObjectsComponent4(1, -1);
                                    if (swComp != null)
                                    {
                                        ModelDoc2 swModel = swComp.GetModelDoc2();
                                        // Example: a part a.sldprt in configuration Default with
                                        // component reference R1 gives a.sldprt/Default/R1 (with
                                        // its full path); without a reference the key is
                                        // a.sldprt/Default.
                                        string sCompName = swModel.GetPathName() + "/" + swComp.ReferencedConfiguration + (!string.IsNullOrEmpty(swComp.ComponentReference) ? "/" + swComp.ComponentReference : string.Empty);
                                        // Adds the entry only if neither the key nor this
                                        // balloon's text is present yet; the Any over the entries
                                        // is a key test equal to ContainsKey.
                                        if ((swModel != null) && (!tableData.BomBalloons.Any(item => item.Key == sCompName)) && (!tableData.BomBalloons.ContainsValue(annot.GetText())))
                                        {
                                            tableData.BomBalloons.Add(sCompName, annot.GetText());
                                        }
                                        ;
                                    }
                                }
                                catch
                                {
                                }

                                // When the selected object does not come back as a Component2, it
                                // is read as a DrawingComponent, and its Component supplies the
                                // model component.
                                if (swComp == null)
                                {
                                    try
                                    {
                                        DrawingComponent swDrawComp = swSelMgr.GetSelectedObjectsComponent4(1, -1);
                                        if (swDrawComp != null)
                                        {
                                            swComp = swDrawComp.Component;
                                            if (swComp != null)
                                            {
                                                ModelDoc2 swModel = swComp.GetModelDoc2();
                                                string sCompName = swModel.GetPathName() + "/" + swComp.ReferencedConfiguration + (!string.IsNullOrEmpty(swComp.ComponentReference) ? "/" + swComp.ComponentReference : string.Empty);
                                                if ((swModel != null) && (!tableData.BomBalloons.Any(item => item.Key == sCompName)) && (!tableData.BomBalloons.ContainsValue(annot.GetText())))
                                                {
                                                    tableData.BomBalloons.Add(sCompName, annot.GetText());
                                                }
                                                ;
                                            }
                                        }
                                    }
                                    catch
                                    {
                                    }
                                }
                            }
                        }
                        else if (entityTypes[i] != Convert.ToInt32(swSelectType_e.swSelNOTHING))
                        {
                            // Any other non-empty attachment type is treated as a model entity,
                            // and the component that owns it gives the key.
                            Entity entity = null;
                            try
                            {
                                entity = (Entity)entities[i];
                            }
                            catch
                            {
                                entity = null;
                            }
                            if (entity != null)
                            {
                                Component2 parent_component = (Component2)entity.GetComponent();
                                if (parent_component != null)
                                {
                                    ModelDoc2 swModel = parent_component.GetModelDoc2();
                                    if (swModel != null)
                                    {
                                        // Builds the same key format as in the silhouette branch,
                                        // so balloons found either way share one map without
                                        // clashing.
                                        string sCompName = swModel.GetPathName() + "/" + parent_component.ReferencedConfiguration + (!string.IsNullOrEmpty(parent_component.ComponentReference) ? "/" + parent_component.ComponentReference : string.Empty);
                                        if ((!tableData.BomBalloons.Any(item => item.Key == sCompName)) && (!tableData.BomBalloons.ContainsValue(annot.GetText())))
                                        {
                                            tableData.BomBalloons.Add(sCompName, annot.GetText());
                                        }
                                    }
                                    ;
                                }
                            }
                        };
                    };
                };
            };
        }

        /// <summary>
        /// Stretches the whole source image into a new bitmap of width by height and keeps the
        /// source DPI. The aspect ratio is not kept: a 400×200 image resized to 100×100 is
        /// compressed four times horizontally but only twice vertically. The modes below favour
        /// speed over quality. SourceCopy overwrites pixels instead of blending them, and
        /// TileFlipXY mirrors the edges so sampling outside the image adds no fringe. The caller
        /// owns the returned Bitmap and must dispose it.
        /// </summary>
        public static Bitmap ResizeImage(Image image, int width, int height)
        {
            var destRect = new Rectangle(0, 0, width, height);
            var destImage = new Bitmap(width, height);

            destImage.SetResolution(image.HorizontalResolution, image.VerticalResolution);

            using (var graphics = Graphics.FromImage(destImage))
            {
                graphics.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
                graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighSpeed;
                graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Low;
                graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed;
                graphics.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighSpeed;

                using (var wrapMode = new System.Drawing.Imaging.ImageAttributes())
                {
                    wrapMode.SetWrapMode(System.Drawing.Drawing2D.WrapMode.TileFlipXY);
                    graphics.DrawImage(image, destRect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrapMode);
                }
            }

            return destImage;
        }

        /// <summary>
        /// Returns true without any dialog unless both bShowDialog and showDialogFirstTime are set.
        /// Otherwise it first copies every active table in dictBomTables into each config item
        /// marked for export, then shows frmConfig modally and returns whether the dialog ended
        /// with OK.
        /// </summary>
        public bool SelectTablesAndConfigs(ref Dictionary<string, CTable> dictBomTables,bool bShowDialog, ref bool showDialogFirstTime, string sCurDoc = "")
        {
            if (bShowDialog & showDialogFirstTime)
            {
                //Die bisher bereits hinzugefügten BomTable objekte sollen übernommen werden
                foreach (ConfigExportItem crExportConfig in this.config)
                {
                    if (crExportConfig.Export)
                    {
                        foreach (KeyValuePair<string, BomExporter.CTable> avar in dictBomTables)
                        {
                            {
                                if (avar.Value.Active)
                                {
                                    // A table name the config item already holds keeps its
                                    // existing table; only missing names get a CTable.Copy, keyed
                                    // by TableName.
                                    if (!crExportConfig.BomTables.ContainsKey(avar.Value.TableName))
                                    {
                                        BomExporter.CTable tableCopy = BomExporter.CTable.Copy(avar.Value);
                                        crExportConfig.BomTables.Add(tableCopy.TableName, tableCopy);
                                    }
                                }
                            }
                        }
                    }
                }

                frmConfig frm = new frmConfig(this, sCurDoc);

                frm.ShowDialog();
                // Cleared whatever the dialog result is, so a cancelled dialog is not shown again
                // on later calls either.
                showDialogFirstTime = false;
                if (frm.DialogResult == DialogResult.OK)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return true;
            }
        }

        public void ShowSettings()
        {
            try
            {
                // SetCompatibleTextRenderingDefault throws InvalidOperationException once a window
                // has been created in the process, so these setup calls are wrapped and their
                // failure ignored before the settings form is shown modally.
                System.Windows.Forms.Application.EnableVisualStyles();
                System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);
            }
            catch
            {
            }

            frmSettings2 frm = new frmSettings2(this);
            frm.ShowDialog();
        }

        /// <summary>
        /// Parses source as a PWBom expression and expands it against tableData. It returns false
        /// if parsing or expansion fails, leaving target empty. An empty source succeeds with an
        /// empty target. An empty expansion yields source unchanged, so plain text without formulas
        /// passes through as it is.
        /// </summary>
        private static bool TryResolveBomText(string source, CTableData tableData, out string target)
        {
            target = "";
            if (source.Length == 0)
            {
                return true;
            }

            BomFormulaParser.FormulaEvaluator me = new BomFormulaParser.FormulaEvaluator(0, 0, "");
            if (!me.ParsePWBomExpression(source))
            {
                return false;
            }
            string targetText = "";
            if (!me.ExpandPWBomExpression(tableData, out targetText))
            {
                return false;
            }
            target = targetText;
            if (target == "")
            {
                target = source;
            }
            return true;
        }

        /// <summary>
        /// Gives a short paper-size name for the current sheet of a drawing. Element 0 of the
        /// sheet's property array is stored as a double and cast through int to swDwgPaperSizes_e.
        /// Vertical A4 and vertical A share the names of their horizontal forms. Any size not
        /// listed, and any document that is not a drawing, gives an empty string.
        /// </summary>
        private static string GetPaperSizeName(ModelDoc2 swModel)
        {
            if (swModel.GetType() == (int)swDocumentTypes_e.swDocDRAWING)
            {
                string sPaperSize = "";
                swDwgPaperSizes_e papSize;
                papSize = (swDwgPaperSizes_e)(int)(double)((Array)((Sheet)((DrawingDoc)swModel).GetCurrentSheet()).GetProperties()).GetValue(0);
                switch (papSize)
                {
                    case swDwgPaperSizes_e.swDwgPaperA0size:
                        {
                            sPaperSize = "A0";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperA1size:
                        {
                            sPaperSize = "A1";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperA2size:
                        {
                            sPaperSize = "A2";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperA3size:
                        {
                            sPaperSize = "A3";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperA4size:
                    case swDwgPaperSizes_e.swDwgPaperA4sizeVertical:
                        {
                            sPaperSize = "A4";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperAsize:
                    case swDwgPaperSizes_e.swDwgPaperAsizeVertical:
                        {
                            sPaperSize = "A";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperBsize:
                        {
                            sPaperSize = "B";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperCsize:
                        {
                            sPaperSize = "C";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperDsize:
                        {
                            sPaperSize = "D";
                            break;
                        }

                    case swDwgPaperSizes_e.swDwgPaperEsize:
                        {
                            sPaperSize = "E";
                            break;
                        }
                }
                return sPaperSize;
            }

            return "";
        }

        /// <summary>
        /// Builds an Excel sheet name from source. $SHEETFORMAT and $FILENAME are replaced first,
        /// so their substituted text counts toward the length limit. The text is then parsed and
        /// expanded as in TryResolveBomText. False is returned only when parsing or expansion
        /// fails.
        /// </summary>
        private static bool SetWorksheetName(string sFileName, string source, CTableData tableData, Worksheet wsheet, int no = 0)
        {
            if (source.Length == 0)
            {
                return true;
            }

            string tmpText = source;
            tmpText = source.Replace("$SHEETFORMAT", tableData.SheetFormat);
            tmpText = tmpText.Replace("$FILENAME", Path.GetFileNameWithoutExtension(tableData.ModelPath));
            BomFormulaParser.FormulaEvaluator me = new BomFormulaParser.FormulaEvaluator(0, 0, "");
            if (!me.ParsePWBomExpression(tmpText))
            {
                return false;
            }
            string targetText = "";

            if (!me.ExpandPWBomExpression(tableData, out targetText))
            {
                return false;
            }
            if (targetText == "")
            {
                targetText = tmpText;
            };

            // Excel allows at most 31 characters in a sheet name, so longer results are cut.
            if (targetText.Length > 31)
            {
                targetText = targetText.Substring(0, 31);
            }

            // Each character that is invalid in a file name becomes an underscore, which covers
            // several that Excel also rejects in sheet names, such as slash, backslash, colon,
            // question mark and asterisk.
            foreach (char c in Path.GetInvalidFileNameChars())
            {
                targetText = targetText.Replace(c, '_');
            }

            try
            {
                // A positive no gives names such as 'Assembly (2)', so several sheets built from
                // the same text get different names.
                if (no > 0)
                {
                    wsheet.Name = string.Format("{0} ({1})", targetText, no);
                }
                else
                {
                    wsheet.Name = targetText;
                }
            }
            catch (Exception)
            {
                //We don't care. Invalid Name Error
            }
            return true;
        }

        #endregion Methods 

        /// <summary>
        /// Writes one line to PWBoM.log, appending by default or overwriting the file when bAppend
        /// is false. The folder starts as the 'Logs' data path from DraveTraLib.GetDataPath. With
        /// bDate the line is prefixed by the current local date and time in square brackets. The
        /// writer is opened and disposed on each call, so every line is flushed at once.
        /// </summary>
        public void WriteLog(string sLine, bool bDate = true, bool bAppend = true)
        {

            string logFilepath = "";
            DraveTraLib.GetDataPath("Logs", out logFilepath);

            // RVal.logPath replaces the data path only when it is non-empty and names an existing
            // folder.
            if (Directory.Exists(RVal.logPath) && RVal.logPath != string.Empty)
            {
                logFilepath = RVal.logPath;
            }
            // The system temp folder is the fallback whenever the chosen folder does not exist, so
            // a line is still written when neither configured folder is present.
            if (!Directory.Exists(logFilepath))
            {
                logFilepath = Path.GetTempPath();
            }

            using (StreamWriter w = new StreamWriter(System.IO.Path.Combine(logFilepath, "PWBoM.log"), bAppend))
            {
                w.WriteLine((bDate ? "[" + DateTime.Now.ToString() + "] " : "") + sLine);
            };
        }
    }
}
