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
        private DAssemblyDocEvents_FileSaveAsNotify2EventHandler assemblySaveAs;
        private DAssemblyDocEvents_FileSavePostNotifyEventHandler assemblySavePost;
        private DAssemblyDocEvents_FileSavePreNotifyEventHandler assemblySavePre;
        private DAssemblyDocEvents_NewSelectionNotifyEventHandler assemblyNewSelection;
        private DDrawingDocEvents_DestroyNotifyEventHandler drawingDestroy;
        private DDrawingDocEvents_FileSaveAsNotify2EventHandler drawingSaveAs;
        private DDrawingDocEvents_FileSavePostNotifyEventHandler drawingSavePost;
        private DDrawingDocEvents_FileSavePreNotifyEventHandler drawingSavePre;
        private DDrawingDocEvents_NewSelectionNotifyEventHandler drawingNewSelection;
        private DPartDocEvents_DestroyNotifyEventHandler partDestroy;
        private DPartDocEvents_FileSaveAsNotify2EventHandler partSaveAs;
        private DPartDocEvents_FileSavePostNotifyEventHandler partSavePost;
        private DPartDocEvents_FileSavePreNotifyEventHandler partSavePre;
        private DPartDocEvents_NewSelectionNotifyEventHandler partNewSelection;
        private readonly SwSelectionMgr selectionManager;

        public SwDocument(SwApplication application, string path, DocumentData data)
        {
            Application = application;
            PathName = path;
            Data = data;
            selectionManager = new SwSelectionMgr(this);
        }

        event DAssemblyDocEvents_DestroyNotifyEventHandler DAssemblyDocEvents_Event.DestroyNotify { add { assemblyDestroy += value; } remove { assemblyDestroy -= value; } }
        event DAssemblyDocEvents_FileSaveAsNotify2EventHandler DAssemblyDocEvents_Event.FileSaveAsNotify2 { add { assemblySaveAs += value; } remove { assemblySaveAs -= value; } }
        event DAssemblyDocEvents_FileSavePostNotifyEventHandler DAssemblyDocEvents_Event.FileSavePostNotify { add { assemblySavePost += value; } remove { assemblySavePost -= value; } }
        event DAssemblyDocEvents_FileSavePreNotifyEventHandler DAssemblyDocEvents_Event.FileSavePreNotify { add { assemblySavePre += value; } remove { assemblySavePre -= value; } }
        event DAssemblyDocEvents_NewSelectionNotifyEventHandler DAssemblyDocEvents_Event.NewSelectionNotify { add { assemblyNewSelection += value; } remove { assemblyNewSelection -= value; } }
        event DDrawingDocEvents_DestroyNotifyEventHandler DDrawingDocEvents_Event.DestroyNotify { add { drawingDestroy += value; } remove { drawingDestroy -= value; } }
        event DDrawingDocEvents_FileSaveAsNotify2EventHandler DDrawingDocEvents_Event.FileSaveAsNotify2 { add { drawingSaveAs += value; } remove { drawingSaveAs -= value; } }
        event DDrawingDocEvents_FileSavePostNotifyEventHandler DDrawingDocEvents_Event.FileSavePostNotify { add { drawingSavePost += value; } remove { drawingSavePost -= value; } }
        event DDrawingDocEvents_FileSavePreNotifyEventHandler DDrawingDocEvents_Event.FileSavePreNotify { add { drawingSavePre += value; } remove { drawingSavePre -= value; } }
        event DDrawingDocEvents_NewSelectionNotifyEventHandler DDrawingDocEvents_Event.NewSelectionNotify { add { drawingNewSelection += value; } remove { drawingNewSelection -= value; } }
        event DPartDocEvents_DestroyNotifyEventHandler DPartDocEvents_Event.DestroyNotify { add { partDestroy += value; } remove { partDestroy -= value; } }
        event DPartDocEvents_FileSaveAsNotify2EventHandler DPartDocEvents_Event.FileSaveAsNotify2 { add { partSaveAs += value; } remove { partSaveAs -= value; } }
        event DPartDocEvents_FileSavePostNotifyEventHandler DPartDocEvents_Event.FileSavePostNotify { add { partSavePost += value; } remove { partSavePost -= value; } }
        event DPartDocEvents_FileSavePreNotifyEventHandler DPartDocEvents_Event.FileSavePreNotify { add { partSavePre += value; } remove { partSavePre -= value; } }
        event DPartDocEvents_NewSelectionNotifyEventHandler DPartDocEvents_Event.NewSelectionNotify { add { partNewSelection += value; } remove { partNewSelection -= value; } }

        public SwApplication Application { get; }

        public DocumentData Data { get; }

        /// <summary>Set by every change through the API and by SetSaveFlag; cleared by saving.</summary>
        public bool Dirty { get; set; }

        public ConfigurationManager ConfigurationManager => new SwConfigurationManager(this);

        public ModelDocExtension Extension => new SwModelDocExtension(this);

        public string PathName { get; private set; }

        public object SelectionManager => selectionManager;

        public bool ActivateSheet(string Name)
        {
            SheetData sheet = Data.Sheets.FirstOrDefault(s => s.Name == Name);
            if (sheet == null)
                return false;
            Data.ActiveSheet = Name;
            return true;
        }

        internal SheetData CurrentSheet => Data.Sheets.FirstOrDefault(s => s.Name == Data.ActiveSheet) ?? Data.Sheets.FirstOrDefault();

        public void ClearSelection2(bool All) => selectionManager.Clear();

        /// <summary>Removes a configuration other than the active one.</summary>
        public bool DeleteConfiguration(string ConfigName)
        {
            if (ConfigName == Data.ActiveConfiguration)
                return false;
            bool removed = Data.Configurations.RemoveAll(c => c.Name == ConfigName) > 0;
            Dirty |= removed;
            return removed;
        }

        public bool DeleteSelection(bool Confirm) => selectionManager.DeleteSelected();

        public bool EditRebuild3() => true;

        /// <summary>The feature of that name; here the features are the tables in the views.</summary>
        public object FeatureByName(string Name)
        {
            foreach (SheetData sheet in Data.Sheets)
                foreach (ViewData view in sheet.Views)
                    foreach (TableData table in view.Tables)
                        if (table.Name == Name)
                            return new SwFeature(this, view, table);
            return null;
        }

        /// <summary>Hides the selected components.</summary>
        public bool HideComponent() => SetSelectedHidden(true);

        private bool SetSelectedHidden(bool hidden)
        {
            var selection = (SwSelectionMgr)SelectionManager;
            bool changed = false;
            for (int index = 1; index <= selection.GetSelectedObjectCount2(-1); index++)
            {
                if (selection.GetSelectedObject6(index, -1) is SwComponent component && component.Data != null)
                {
                    component.Data.Hidden = hidden;
                    changed = true;
                }
            }
            Dirty |= changed;
            return changed;
        }

        public object FirstFeature() => Data.Features.Count == 0 ? null : new SwTreeFeature(this, Data.Features, Data.Features[0]);

        public bool ForceRebuild3(bool TopOnly) => true;

        public object GetActiveConfiguration()
        {
            ConfigurationData configuration = Data.Configurations.FirstOrDefault(c => c.Name == Data.ActiveConfiguration) ?? Data.Configurations.FirstOrDefault();
            return configuration == null ? null : new SwConfiguration(this, configuration);
        }

        public int GetConfigurationCount() => Data.Configurations.Count;

        public object GetConfigurationNames() => Data.Configurations.Select(c => (object)c.Name).ToArray();

        public object GetCurrentSheet() => CurrentSheet == null ? null : new SwSheet(this, CurrentSheet);

        /// <summary>The names of the configuration's properties (the file's own where Configuration is "").</summary>
        public object GetCustomInfoNames2(string Configuration)
        {
            List<PropertyData> properties = string.IsNullOrEmpty(Configuration) ? Data.Properties : Data.Configurations.FirstOrDefault(c => c.Name == Configuration)?.Properties;
            return properties?.Select(p => (object)p.Name).ToArray();
        }

        /// <summary>swCustomInfoType_e: 30 text (every property here), 0 unknown.</summary>
        public int GetCustomInfoType3(string Configuration, string FieldName)
        {
            object names = GetCustomInfoNames2(Configuration);
            return names is object[] list && list.Any(n => string.Equals((string)n, FieldName, StringComparison.OrdinalIgnoreCase)) ? 30 : 0;
        }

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

        /// <summary>A weldment part holds a weld member feature ("WeldMemberFeat").</summary>
        public bool IsWeldment() => Data.Features.Any(f => f.Type == "WeldMemberFeat");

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

        public int Save2(bool Silent)
        {
            int errors = 0, warnings = 0;
            Save3(Silent ? 1 : 0, ref errors, ref warnings);
            return errors;
        }

        public bool Save3(int Options, ref int Errors, ref int Warnings)
        {
            Errors = 0;
            Warnings = 0;
            partSavePre?.Invoke(PathName);
            assemblySavePre?.Invoke(PathName);
            drawingSavePre?.Invoke(PathName);
            SaveTo(PathName);
            RaiseSavePost(1);
            return true;
        }

        /// <summary>Saves under a new name (swFileSaveTypes_e: 2 save as), which the document then carries.</summary>
        public int SaveAs3(string NewName, int SaveAsVersion, int Options)
        {
            partSaveAs?.Invoke(NewName);
            assemblySaveAs?.Invoke(NewName);
            drawingSaveAs?.Invoke(NewName);
            SaveTo(NewName);
            PathName = Path.GetFullPath(NewName);
            RaiseSavePost(2);
            return 0;
        }

        private void RaiseSavePost(int saveType)
        {
            partSavePost?.Invoke(saveType, PathName);
            assemblySavePost?.Invoke(saveType, PathName);
            drawingSavePost?.Invoke(saveType, PathName);
        }

        public void SaveTo(string path)
        {
            using (var writer = File.Create(path))
                Serializer.Serialize(writer, Data);
            Dirty = false;
        }

        public bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z) => false;

        public void SetSaveFlag() => Dirty = true;

        /// <summary>Makes the configuration the active one.</summary>
        public bool ShowConfiguration(string ConfigurationName)
        {
            if (!Data.Configurations.Any(c => c.Name == ConfigurationName))
                return false;
            Data.ActiveConfiguration = ConfigurationName;
            return true;
        }

        /// <summary>Shows the selected components.</summary>
        public bool ShowComponent() => SetSelectedHidden(false);

        public void SheetNext() => StepSheet(1);

        public void SheetPrevious() => StepSheet(-1);

        private void StepSheet(int step)
        {
            int index = Data.Sheets.IndexOf(CurrentSheet) + step;
            if (index >= 0 && index < Data.Sheets.Count)
                Data.ActiveSheet = Data.Sheets[index].Name;
        }
    }
}
