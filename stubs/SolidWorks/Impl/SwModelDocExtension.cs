// Stand-in for the SolidWorks ModelDocExtension of a document.
using System;
using System.IO;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        /// <summary>Arranges the selected dimensions; the stand-in lays nothing out and answers
        /// whether anything was selected.</summary>
        public bool AlignDimensions(int ArrangeOption, double Spacing) => ((SwSelectionMgr)document.SelectionManager).GetSelectedObjectCount2(-1) > 0;

        public int AnnotationViewCount { get; set; }

        public object AnnotationViews { get; set; }

        /// <summary>The mass properties stored in the document file (zero when none is).</summary>
        public MassProperty CreateMassProperty() => new SwMassProperty(document.Data.MassProperties ?? new MassPropertiesData());

        public NamedProperty<CustomPropertyManager> CustomPropertyManager => new NamedProperty<CustomPropertyManager>(get_CustomPropertyManager);

        public bool DeleteAttachment(string FileName)
        {
            bool removed = document.Data.Attachments.RemoveAll(a => string.Equals(System.IO.Path.GetFileName(a.Path), System.IO.Path.GetFileName(FileName), System.StringComparison.OrdinalIgnoreCase)) > 0;
            document.Dirty |= removed;
            return removed;
        }

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        /// <summary>Sets the tolerance (swTolType_e and limits) of the selected display dimension.</summary>
        public bool EditDimensionProperties(int TolType, double TolMax, double TolMin, string TolMaxFit, string TolMinFit, bool UseDocPrec, int Precision, int ArrowsIn, bool UseDocArrows, int Arrow1, int Arrow2, string PrefixText, string SuffixText, bool ShowValue, string CalloutText1, string CalloutText2, string CenterText, bool CloseToDim, int WhichConfigurations, object Config_names)
        {
            if (!(((SwSelectionMgr)document.SelectionManager).GetSelectedObject6(1, -1) is SwDisplayDimension dimension))
                return false;
            dimension.Data.ToleranceType = TolType;
            dimension.Data.ToleranceMax = TolMax;
            dimension.Data.ToleranceMin = TolMin;
            document.Dirty = true;
            return true;
        }

        /// <summary>The file's own properties for "", else those of the named configuration
        /// (null when there is none).</summary>
        public CustomPropertyManager get_CustomPropertyManager(string ConfigName)
        {
            if (string.IsNullOrEmpty(ConfigName))
                return new SwCustomPropertyManager(document, document.Data.Properties);
            ConfigurationData configuration = document.Data.Configurations.FirstOrDefault(c => c.Name == ConfigName);
            return configuration == null ? null : new SwCustomPropertyManager(document, configuration.Properties);
        }

        public int GetAttachmentCount() => document.Data.Attachments.Count;

        /// <summary>The attached files' paths (also handed back in Attachments). The document holds
        /// their text: a file no longer on disk is written there again from it.</summary>
        public object GetAttachments(ref object Attachments)
        {
            foreach (AttachmentData attachment in document.Data.Attachments)
            {
                if (!System.IO.File.Exists(attachment.Path))
                {
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(attachment.Path));
                    System.IO.File.WriteAllText(attachment.Path, attachment.Content);
                }
            }
            Attachments = document.Data.Attachments.Select(a => a.Path).ToArray();
            return Attachments;
        }

        /// <summary>The number of the model's annotations (its notes; a drawing keeps them in its views).</summary>
        public int GetAnnotationCount() => document.Data.Notes.Count;

        /// <summary>The model's annotations (of its notes); null when it has none.</summary>
        public object GetAnnotations() => document.Data.Notes.Count == 0 ? null : document.Data.Notes.Select(n => (object)new SwNote(document, null, n).GetAnnotation()).ToArray();

        public object GetCoordinateSystemTransformByName(string NameIn)
        {
            CoordinateSystemData system = document.Data.CoordinateSystems.FirstOrDefault(c => c.Name == NameIn);
            return system == null ? null : new SwMathTransform(system.Transform);
        }

        /// <summary>The feature made last: the newest sketch.</summary>
        public object GetLastFeatureAdded() => document.Data.Sketches.Count == 0 ? null : new SwSketch(document, document.Data.Sketches.Last());

        public int GetOLEObjectCount(int Options) { throw new System.NotImplementedException(); }

        /// <summary>The document holds no OLE objects; attached files are no OLE packages here.</summary>
        public object GetOLEObjects(int Options) => new object[0];

        /// <summary>The document's own option where it has one (SwDocument.UserPreferenceIntegers),
        /// else as set in the application's options (0 when not set).</summary>
        public int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption) =>
            document.UserPreferenceIntegers.TryGetValue(UserPreferenceValue, out int value) ? value : document.Application.GetUserPreferenceIntegerValue(UserPreferenceValue);

        /// <summary>The document's own option (false when not set).</summary>
        public bool GetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption) => document.UserPreferenceToggles.TryGetValue(UserPreferenceValue, out bool value) && value;

        /// <summary>The rebuild problems of the active configuration: features, error codes and
        /// whether each is only a warning.</summary>
        public bool GetWhatsWrong(out object Features, out object ErrorCodes, out object Warnings)
        {
            var problems = ActiveConfiguration?.WhatsWrong ?? new System.Collections.Generic.List<WhatsWrongData>();
            Features = problems.Select(p => document.FeatureByName(p.Feature)).ToArray();
            ErrorCodes = problems.Select(p => p.Code).ToArray();
            Warnings = problems.Select(p => p.Warning).ToArray();
            return problems.Count > 0;
        }

        public int GetWhatsWrongCount() => ActiveConfiguration?.WhatsWrong.Count ?? 0;

        private ConfigurationData ActiveConfiguration => document.Data.Configurations.FirstOrDefault(c => c.Name == document.Data.ActiveConfiguration) ?? document.Data.Configurations.FirstOrDefault();

        public bool InsertAttachment(string FileName, bool Link)
        {
            if (!System.IO.File.Exists(FileName))
                return false;
            document.Data.Attachments.Add(new AttachmentData { Path = FileName, Content = System.IO.File.ReadAllText(FileName) });
            document.Dirty = true;
            return true;
        }

        /// <summary>A general table on the current sheet of a drawing, or in a part or assembly.</summary>
        public TableAnnotation InsertGeneralTableAnnotation(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns) => document.InsertTableAnnotation2(UseAnchorPoint, X, Y, AnchorType, TableTemplate, Rows, Columns);

        /// <summary>Inserts the symbol on the current sheet at the point last selected (the
        /// sheet picked with SelectByID), with its texts by swSurfaceFinishSymbolText_e index.</summary>
        public SFSymbol InsertSurfaceFinishSymbol3(int SymType, int LeaderType, double LocX, double LocY, double LocZ, int LaySymbol, int ArrowType, string MachAllowance, string OtherVals, string ProdMethod, string SampleLen, string MaxRoughness, string MinRoughness, string RoughnessSpacing)
        {
            SheetData sheet = document.CurrentSheet;
            if (sheet == null)
                return null;
            double[] point = document.LastSelectionPoint();
            var symbol = new SurfaceFinishSymbolData { Symbol = SymType, DirectionOfLay = LaySymbol, X = point[0], Y = point[1], Layer = document.Data.CurrentLayer };
            symbol.Texts.AddRange(new[] { "", MachAllowance, ProdMethod, SampleLen, OtherVals, MaxRoughness, MinRoughness, RoughnessSpacing, "", "", "" }.Select(t => t ?? ""));
            sheet.SFSymbols.Add(symbol);
            document.Dirty = true;
            return new SwSFSymbol(document, sheet, symbol);
        }

        public bool IsFutureVersion() => document.Data.FutureVersion;

        /// <summary>Saves a copy: a document extension writes the document, any other format the
        /// stand-in's export text (drawings: the sheets of the PDF export data, else for DXF/DWG
        /// all sheets unless preference 253 is 0, else the active sheet).</summary>
        public bool SaveAs(string Name, int Version, int Options, object ExportData, ref int Errors, ref int Warnings)
        {
            Warnings = 0;
            string extension = Path.GetExtension(Name).ToLowerInvariant();
            if (extension == ".sldprt" || extension == ".sldasm" || extension == ".slddrw")
            {
                document.SaveTo(Name.Replace('\\', Path.DirectorySeparatorChar));
                Errors = 0;
                return true;
            }
            string detail = "";
            if (document.GetType() == 3)
            {
                var pdf = ExportData as SwExportPdfData;
                bool all = pdf != null ? pdf.Which == 2 : (extension == ".dxf" || extension == ".dwg") && document.Application.GetUserPreferenceIntegerValue(253) != 0;
                var sheets = pdf != null && pdf.Which == 3 ? pdf.SheetNames : all ? document.Data.Sheets.Select(s => s.Name).ToList() : new[] { document.Data.ActiveSheet }.ToList();
                detail = "sheets: " + string.Join(", ", sheets);
            }
            return document.WriteExport(Name, detail, ref Errors);
        }

        /// <summary>As SaveAs (no advanced options).</summary>
        public bool SaveAs3(string Name, int Version, int Options, object ExportData, object AdvancedSaveAsOptions, ref int Errors, ref int Warnings) => SaveAs(Name, Version, Options, ExportData, ref Errors, ref Warnings);

        /// <summary>
        /// Selects a drawing view ("DRAWINGVIEW", by its name or the sheet's), a dimension
        /// ("DIMENSION", "name@view") or block instances ("SUBSKETCHINST", by name, "name@view" or
        /// the name of the block's file) of the current sheet; any other type by name: an entity
        /// (vertex), feature or component of the model, a sheet or an annotation ("name@sheet").
        /// </summary>
        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption)
        {
            if (!Append)
                document.ClearSelection2(true);
            SwSelectionMgr selection = (SwSelectionMgr)document.SelectionManager;
            SheetData sheet = document.CurrentSheet;
            switch (Type)
            {
                case "DRAWINGVIEW":
                    ViewData view = sheet == null ? null : Name == sheet.Name ? sheet : sheet.Views.FirstOrDefault(v => v.Name == Name);
                    if (view == null)
                        return false;
                    selection.Select(new SwView(document, sheet, view), (int)swSelectType_e.swSelDRAWINGVIEWS, Mark);
                    return true;
                case "DIMENSION":
                    foreach (ViewData owner in sheet?.Views ?? new System.Collections.Generic.List<ViewData>())
                    {
                        DimensionData dimension = owner.Dimensions.FirstOrDefault(d => d.Name == Name || d.Name + "@" + owner.Name == Name);
                        if (dimension != null)
                        {
                            selection.Select(new SwDisplayDimension(document, owner, dimension), (int)swSelectType_e.swSelDIMENSIONS, Mark, new SwView(document, sheet, owner));
                            return true;
                        }
                    }
                    return false;
                case "SUBSKETCHINST":
                    bool found = false;
                    foreach (ViewData owner in sheet == null ? new ViewData[0] : SwSketchBlockDefinition.ViewsOf(sheet))
                    {
                        foreach (BlockInstanceData block in owner.BlockInstances.Where(b => b.Name == Name || b.Name + "@" + owner.Name == Name || Path.GetFileNameWithoutExtension(document.Data.BlockDefinitions.FirstOrDefault(d => d.Name == b.Block)?.FileName ?? "") == Name))
                        {
                            selection.Select(new SwSketchBlockInstance(document, owner, block), (int)swSelectType_e.swSelSUBSKETCHINST, Mark, new SwView(document, sheet, owner));
                            found = true;
                        }
                    }
                    return found;
                default:
                    // an entity (vertex), feature or component of the model by its name, else a sheet or an annotation
                    object item = document.Entity(Name) ?? document.Features.FirstOrDefault(f => f.Name == Name)
                        ?? (object)document.Data.Components.Where(c => c.Name == Name).Select(c => new SwComponent(document, c)).FirstOrDefault();
                    if (item == null)
                        return document.SelectByName(Name, X, Y, Mark, Type);
                    int type = item is SwVertex ? (int)swSelectType_e.swSelVERTICES : item is SwComponent ? (int)swSelectType_e.swSelCOMPONENTS : (int)swSelectType_e.swSelNOTHING;
                    selection.Select(item, type, Mark, null, new[] { X, Y, Z });
                    return true;
            }
        }

        public bool SetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption, bool Value)
        {
            document.UserPreferenceToggles[UserPreferenceValue] = Value;
            return true;
        }

        /// <summary>swToolBoxPartType_e of the document (0 no toolbox part), as kept in its file.</summary>
        public int ToolboxPartType
        {
            get => document.Data.ToolboxPartType;
            set { document.Data.ToolboxPartType = value; document.Dirty = true; }
        }
    }
}
