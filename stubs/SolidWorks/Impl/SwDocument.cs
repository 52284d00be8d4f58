// Stand-in for a SolidWorks document (part, assembly or drawing): one object implements every
// document interface that callers cast it to. Its model is a DocumentData read from and written
// to the document file as plain XML, whatever the extension.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwDocument : ModelDoc2, PartDoc, DrawingDoc, AssemblyDoc
    {
        private static readonly XmlSerializer Serializer = new XmlSerializer(typeof(DocumentData));
        private DAssemblyDocEvents_DestroyNotifyEventHandler assemblyDestroy;
        private DAssemblyDocEvents_NewSelectionNotifyEventHandler assemblyNewSelection;
        private DDrawingDocEvents_DestroyNotifyEventHandler drawingDestroy;
        private DDrawingDocEvents_NewSelectionNotifyEventHandler drawingNewSelection;
        private DPartDocEvents_DestroyNotifyEventHandler partDestroy;
        private DPartDocEvents_NewSelectionNotifyEventHandler partNewSelection;
        private readonly SwModelView modelView = new SwModelView();
        private readonly SwSelectionMgr selectionManager;

        public SwDocument(SwApplication application, string path, DocumentData data)
        {
            Application = application;
            PathName = path;
            Data = data;
            selectionManager = new SwSelectionMgr(this);
        }

        event DAssemblyDocEvents_DestroyNotifyEventHandler DAssemblyDocEvents_Event.DestroyNotify { add { assemblyDestroy += value; } remove { assemblyDestroy -= value; } }
        event DAssemblyDocEvents_NewSelectionNotifyEventHandler DAssemblyDocEvents_Event.NewSelectionNotify { add { assemblyNewSelection += value; } remove { assemblyNewSelection -= value; } }
        event DDrawingDocEvents_DestroyNotifyEventHandler DDrawingDocEvents_Event.DestroyNotify { add { drawingDestroy += value; } remove { drawingDestroy -= value; } }
        event DDrawingDocEvents_NewSelectionNotifyEventHandler DDrawingDocEvents_Event.NewSelectionNotify { add { drawingNewSelection += value; } remove { drawingNewSelection -= value; } }
        event DPartDocEvents_DestroyNotifyEventHandler DPartDocEvents_Event.DestroyNotify { add { partDestroy += value; } remove { partDestroy -= value; } }
        event DPartDocEvents_NewSelectionNotifyEventHandler DPartDocEvents_Event.NewSelectionNotify { add { partNewSelection += value; } remove { partNewSelection -= value; } }

        public SwApplication Application { get; }

        public DocumentData Data { get; }

        /// <summary>Set by every change through the API and by SetSaveFlag; cleared by saving.</summary>
        public bool Dirty { get; set; }

        public ModelDocExtension Extension => new SwModelDocExtension(this);

        public string PathName { get; private set; }

        public object SelectionManager => selectionManager;

        /// <summary>Document options (swUserPreferenceIntegerValue_e): 26 angular unit (1 degrees), 29-32 precisions.</summary>
        public Dictionary<int, int> UserPreferenceIntegers { get; } = new Dictionary<int, int> { [26] = 1, [29] = 2, [30] = 2, [31] = 0, [32] = 0 };

        /// <summary>Document options (swUserPreferenceToggle_e) set by the add-ins.</summary>
        public Dictionary<int, bool> UserPreferenceToggles { get; } = new Dictionary<int, bool>();

        public bool ActivateSheet(string Name)
        {
            SheetData sheet = Data.Sheets.FirstOrDefault(s => s.Name == Name);
            if (sheet == null)
                return false;
            Data.ActiveSheet = Name;
            return true;
        }

        internal SheetData CurrentSheet => Data.Sheets.FirstOrDefault(s => s.Name == Data.ActiveSheet) ?? Data.Sheets.FirstOrDefault();

        public void ClearSelection() => selectionManager.Clear();

        public void ClearSelection2(bool All = false) => selectionManager.Clear();

        public bool DeleteSelection(bool Confirm) => selectionManager.DeleteSelected();

        public bool EditRebuild3() => true;

        public bool ForceRebuild3(bool TopOnly) => true;

        public object GetActiveConfiguration()
        {
            ConfigurationData configuration = Data.Configurations.FirstOrDefault(c => c.Name == Data.ActiveConfiguration) ?? Data.Configurations.FirstOrDefault();
            return configuration == null ? null : new SwConfiguration(this, configuration);
        }

        public object GetCurrentSheet() => CurrentSheet == null ? null : new SwSheet(this, CurrentSheet);

        public object GetFirstModelView() => modelView;

        public object GetLayerManager() => LayerManager;

        /// <summary>The property of the configuration (the file's own where Configuration is ""),
        /// "" when it has none.</summary>
        public string GetCustomInfoValue(string Configuration, string FieldName)
        {
            List<PropertyData> properties = string.IsNullOrEmpty(Configuration) ? Data.Properties : Data.Configurations.FirstOrDefault(c => c.Name == Configuration)?.Properties;
            return properties?.FirstOrDefault(p => string.Equals(p.Name, FieldName, StringComparison.OrdinalIgnoreCase))?.Value ?? "";
        }

        public object GetFirstView() => CurrentSheet == null ? null : new SwView(this, CurrentSheet, CurrentSheet);

        public object GetNext() => Application.NextDocument(this);

        public string GetPathName() => PathName;

        public int GetSheetCount() => Data.Sheets.Count;

        public object GetSheetNames() => Data.Sheets.Select(s => s.Name).ToArray();

        public string GetTitle() => Path.GetFileName(PathName);

        public new int GetType() => Data.Type;

        public int GetUserPreferenceIntegerValue(int UserPreferenceValue) => 2;

        public TableAnnotation InsertTableAnnotation2(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns)
        {
            SheetData sheet = CurrentSheet;
            if (sheet == null)
                return null;
            TableData table;
            if (!string.IsNullOrEmpty(TableTemplate))
            {
                if (!File.Exists(TableTemplate))
                    return null;
                using (var reader = File.OpenRead(TableTemplate))
                    table = (TableData)new XmlSerializer(typeof(TableData)).Deserialize(reader);
            }
            else
            {
                table = new TableData();
                for (int row = 0; row < Rows; row++)
                    table.Rows.Add(new TableRowData { Cells = Enumerable.Repeat("", Columns).ToList() });
            }
            int number = sheet.Tables.Count + 1;
            table.Name = "General Table" + number;
            table.Anchored = UseAnchorPoint;
            table.AnchorType = AnchorType;
            table.X = X;
            table.Y = Y;
            sheet.Tables.Add(table);
            Dirty = true;
            return new SwTableAnnotation(this, sheet, table);
        }

        public bool IsOpenedViewOnly() => false;

        public static SwDocument Load(SwApplication application, string path)
        {
            using (var reader = File.OpenRead(path))
                return new SwDocument(application, path, (DocumentData)Serializer.Deserialize(reader));
        }

        internal int RaiseDestroy()
        {
            partDestroy?.Invoke();
            assemblyDestroy?.Invoke();
            return drawingDestroy?.Invoke() ?? 0;
        }

        internal void RaiseNewSelection()
        {
            partNewSelection?.Invoke();
            assemblyNewSelection?.Invoke();
            drawingNewSelection?.Invoke();
        }

        public bool Save3(int Options, ref int Errors, ref int Warnings)
        {
            Errors = 0;
            Warnings = 0;
            SaveTo(PathName);
            return true;
        }

        public void SaveTo(string path)
        {
            using (var writer = File.Create(path))
                Serializer.Serialize(writer, Data);
            Dirty = false;
        }

        public bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z) => false;

        public void SetSaveFlag() => Dirty = true;

        public void SheetNext() => StepSheet(1);

        public void SheetPrevious() => StepSheet(-1);

        private void StepSheet(int step)
        {
            int index = Data.Sheets.IndexOf(CurrentSheet) + step;
            if (index >= 0 && index < Data.Sheets.Count)
                Data.ActiveSheet = Data.Sheets[index].Name;
        }

        /// <summary>A drawing's active view (the sheet's own view when none is active); a model's window.</summary>
        public object ActiveView => Data.Type == (int)swDocumentTypes_e.swDocDRAWING ? ActiveDrawingView ?? GetFirstView() : modelView;
        public object FirstFeature() { throw new System.NotImplementedException(); }
        public bool GetSaveFlag() => Dirty;
        public object InsertNote(string Text) { throw new System.NotImplementedException(); }
        public object SketchManager => new SwSketchManager(this);
        public string SummaryInfo(int FieldId) { throw new System.NotImplementedException(); }
        public void ViewZoomToSelection() { throw new System.NotImplementedException(); }
        public void ViewZoomout() { throw new System.NotImplementedException(); }
        /// <summary>Makes a view of the current sheet (or the sheet itself) the active one.</summary>
        public bool ActivateView(string ViewName)
        {
            SheetData sheet = CurrentSheet;
            if (sheet == null || (ViewName != sheet.Name && !sheet.Views.Any(v => v.Name == ViewName)))
                return false;
            Data.ActiveView = ViewName;
            return true;
        }

        /// <summary>The active view of the current sheet, none when the sheet itself is active.</summary>
        public object ActiveDrawingView
        {
            get
            {
                ViewData view = CurrentSheet?.Views.FirstOrDefault(v => v.Name == Data.ActiveView);
                return view == null ? null : new SwView(this, CurrentSheet, view);
            }
        }

        /// <summary>Views here are never broken.</summary>
        public bool BreakView() => false;

        /// <summary>Per sheet an array of its views, the sheet's own view first.</summary>
        public object GetViews() => Data.Sheets.Count == 0 ? null : Data.Sheets.Select(s => (object)new object[] { new SwView(this, s, s) }.Concat(s.Views.Select(v => (object)new SwView(this, s, v))).ToArray()).ToArray();
        public object LayerManager => new SwLayerMgr(this);
        public bool SetCurrentLayer(string LayerName)
        {
            if (LayerName != "" && !Data.Layers.Any(l => l.Name == LayerName))
                return false;
            Data.CurrentLayer = LayerName;
            Dirty = true;
            return true;
        }
        public bool UnBreakView() => false;
        public int ResolveAllLightWeightComponents(bool WarnUser) { throw new System.NotImplementedException(); }

        public object GetPartBox(bool NoConversion) { throw new System.NotImplementedException(); }
    }
}
