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
    public class SwDocument : ModelDoc2, PartDoc, DrawingDoc, AssemblyDoc, ModelDoc
    {
        private static readonly XmlSerializer Serializer = new XmlSerializer(typeof(DocumentData));
        private DAssemblyDocEvents_DestroyNotifyEventHandler assemblyDestroy;
        private DAssemblyDocEvents_NewSelectionNotifyEventHandler assemblyNewSelection;
        private DDrawingDocEvents_DestroyNotifyEventHandler drawingDestroy;
        private DDrawingDocEvents_NewSelectionNotifyEventHandler drawingNewSelection;
        private DPartDocEvents_DestroyNotifyEventHandler partDestroy;
        private DPartDocEvents_NewSelectionNotifyEventHandler partNewSelection;
        private DPartDocEvents_UserSelectionPostNotifyEventHandler partUserSelectionPost;
        private DAssemblyDocEvents_UserSelectionPostNotifyEventHandler assemblyUserSelectionPost;
        private DDrawingDocEvents_UserSelectionPostNotifyEventHandler drawingUserSelectionPost;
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
        event DPartDocEvents_UserSelectionPostNotifyEventHandler DPartDocEvents_Event.UserSelectionPostNotify { add { partUserSelectionPost += value; } remove { partUserSelectionPost -= value; } }
        event DAssemblyDocEvents_UserSelectionPostNotifyEventHandler DAssemblyDocEvents_Event.UserSelectionPostNotify { add { assemblyUserSelectionPost += value; } remove { assemblyUserSelectionPost -= value; } }
        event DDrawingDocEvents_UserSelectionPostNotifyEventHandler DDrawingDocEvents_Event.UserSelectionPostNotify { add { drawingUserSelectionPost += value; } remove { drawingUserSelectionPost -= value; } }

        public bool ActivateView(string ViewName)
        {
            ViewData view = CurrentSheet?.Views.FirstOrDefault(v => v.Name == ViewName);
            if (view == null)
                return false;
            ActiveView = view;
            return true;
        }

        /// <summary>The drawing view activated last (new notes go there when nothing picked names a view).</summary>
        internal ViewData ActiveView { get; private set; }

        public SwApplication Application { get; }

        public object ConfigurationManager { get { throw new NotImplementedException(); } }

        public DocumentData Data { get; }

        /// <summary>Set by every change through the API and by SetSaveFlag; cleared by saving.</summary>
        public bool Dirty { get; set; }

        /// <summary>Back to editing the assembly itself: the stand-in edits no components in place.</summary>
        public bool EditAssembly() => true;

        public void EditDelete() => DeleteSelection(false);

        /// <summary>An entity of the model (or of a model a drawing view shows) by its name (a vertex),
        /// or null when there is none.</summary>
        internal object Entity(string name)
        {
            VertexData vertex = name == null ? null : Data.Vertices.FirstOrDefault(v => v.Name == name);
            if (vertex != null)
                return new SwVertex(this, vertex);
            EdgeData edge = name == null ? null : Data.Edges.FirstOrDefault(e => e.Name == name);
            if (edge != null)
                return new SwEdge(this, edge);
            VertexData refPoint = name == null ? null : Data.ReferencePoints.FirstOrDefault(p => p.Name == name);
            if (refPoint != null)
                return new SwRefPoint(this, refPoint);
            SketchData sketch = name == null ? null : Data.Sketches.FirstOrDefault(s => s.Points.Any(p => p.Name + "@" + s.Name == name));
            if (sketch != null)
                return new SwSketchPoint(this, new SwSketch(this, sketch), sketch.Points.First(p => p.Name + "@" + sketch.Name == name));
            sketch = name == null ? null : Data.Sketches.FirstOrDefault(s => s.Segments.Any(g => g.Name + "@" + s.Name == name));
            if (sketch != null)
                return new SwSketchSegment(this, new SwSketch(this, sketch), sketch.Segments.First(g => g.Name + "@" + sketch.Name == name));
            string[] parts = name?.Split('@');
            ComponentData component = parts?.Length == 2 ? Data.Components.FirstOrDefault(c => c.Name == parts[1]) : null;
            if (component != null)
            {
                var swComponent = new SwComponent(this, component);
                VertexData componentVertex = (swComponent.GetModelDoc() as SwDocument)?.Data.Vertices.FirstOrDefault(v => v.Name == parts[0]);
                return componentVertex == null ? null : new SwVertex(this, componentVertex, swComponent);
            }
            var models = Data.Sheets.SelectMany(s => s.Views).Select(v => ViewOf(v).ReferencedDocument as SwDocument).Where(d => d != null && d != this);
            return name == null ? null : models.Select(d => d.Entity(name)).FirstOrDefault(e => e != null);
        }

        /// <summary>Opens the selected sketch for editing.</summary>
        public void EditSketch()
        {
            if (selectionManager.First()?.item is SwSketch sketch)
                ActiveSketch = sketch.Data;
        }

        public ModelDocExtension Extension => new SwModelDocExtension(this);

        public object FeatureManager => new SwFeatureManager(this);

        /// <summary>The features of the tree the document file holds: its coordinate systems, then its sketches.</summary>
        internal System.Collections.Generic.List<Feature> Features => Data.CoordinateSystems.Select(c => (Feature)new SwCoordinateSystem(this, c))
            .Concat(Data.ReferencePoints.Select(p => new SwRefPoint(this, p))).Concat(Data.Sketches.Select(s => new SwSketch(this, s))).ToList();

        public object FirstFeature() => Features.FirstOrDefault();

        internal object NextFeature(Feature feature)
        {
            var features = Features;
            int index = features.IndexOf(feature) + 1;
            return index > 0 && index < features.Count ? features[index] : null;
        }

        /// <summary>The sketch open for editing (Insert3DSketch opens and closes one), or null.</summary>
        internal SketchData ActiveSketch { get; private set; }

        public object GetActiveSketch2() => ActiveSketch == null ? null : new SwSketch(this, ActiveSketch);

        /// <summary>The box around the model's vertices: xmin, ymin, zmin, xmax, ymax, zmax.</summary>
        public object GetBox(int Options)
        {
            if (Data.Vertices.Count == 0)
                return new double[6];
            return new[] { Data.Vertices.Min(v => v.X), Data.Vertices.Min(v => v.Y), Data.Vertices.Min(v => v.Z), Data.Vertices.Max(v => v.X), Data.Vertices.Max(v => v.Y), Data.Vertices.Max(v => v.Z) };
        }

        /// <summary>The first note of a part or assembly.</summary>
        public object GetFirstAnnotation() => Data.Notes.Count == 0 ? null : new SwNote(this, null, Data.Notes[0]).GetAnnotation();

        public object GetFirstAnnotation2() => GetFirstAnnotation();

        public object GetPartBox(bool NoUpdate) => GetBox(0);

        public bool GetUserPreferenceToggle(int UserPreferenceToggle) => UserPreferenceToggles.TryGetValue(UserPreferenceToggle, out bool value) ? value : Application.GetUserPreferenceToggle(UserPreferenceToggle);

        /// <summary>Per sheet: the sheet's own view, then its views.</summary>
        public object GetViews() => Data.Sheets.Select(s => (object)new[] { new SwView(this, s, s) }.Concat(s.Views.Select(v => new SwView(this, s, v))).Cast<object>().ToArray()).ToArray();

        /// <summary>Opens a new 3D sketch, or closes the one open.</summary>
        public void Insert3DSketch()
        {
            if (ActiveSketch != null)
            {
                ActiveSketch = null;
                return;
            }
            ActiveSketch = new SketchData { Is3D = true, Name = "3DSketch" + (Data.Sketches.Count + 1) };
            Data.Sketches.Add(ActiveSketch);
            Dirty = true;
        }

        /// <summary>A note with the text; attached to the entity selected first (at its point), if any.</summary>
        public object InsertNote(string Text)
        {
            var note = new NoteData { Text = Text, Name = "DetailItem" + (Data.Notes.Count + Data.Sheets.Sum(s => s.Notes.Count + s.Views.Sum(v => v.Notes.Count)) + 1) };
            var entry = selectionManager.First();
            ViewData view = Data.Type == (int)swDocumentTypes_e.swDocDRAWING ? (entry?.view as SwView)?.Data ?? ActiveView ?? CurrentSheet : null;
            if (entry?.item is SwSketchPoint sketchPoint)
            {
                note.Attached = SwSelectionMgr.NameOf(sketchPoint);
                note.Leader = new[] { sketchPoint.X, sketchPoint.Y, sketchPoint.Z };
                note.X = sketchPoint.X;
                note.Y = sketchPoint.Y;
                note.Z = sketchPoint.Z;
            }
            if (entry?.item is SwRefPoint refPoint)
            {
                note.Attached = refPoint.Name;
                note.Leader = new[] { refPoint.Data.X, refPoint.Data.Y, refPoint.Data.Z };
                note.X = refPoint.Data.X;
                note.Y = refPoint.Data.Y;
                note.Z = refPoint.Data.Z;
            }
            if (entry?.item is SwEdge || entry?.item is SwSketchSegment)
            {
                // a note on an edge or sketch segment stands where it was picked
                note.Attached = SwSelectionMgr.NameOf(entry.Value.item);
                note.Leader = entry.Value.point;
                note.X = entry.Value.point[0];
                note.Y = entry.Value.point[1];
                note.Z = entry.Value.point[2];
            }
            if (entry?.item is SwVertex vertex)
            {
                // in a drawing the note stands where the vertex was picked on the sheet, or where the
                // active view shows it
                double[] point = (double[])vertex.GetPoint();
                if (vertex.Component != null)
                    point = ((SwMathTransform)vertex.Component.Transform2).Apply(point);
                if (entry.Value.view != null)
                    point = entry.Value.point;
                else if (view != null && view != CurrentSheet)
                    point = ((SwMathTransform)ViewOf(view).ModelToViewTransform).Apply(point);
                note.Attached = vertex.SelectName;
                note.Leader = point;
                note.X = point[0];
                note.Y = point[1];
                note.Z = point[2];
            }
            (view?.Notes ?? Data.Notes).Add(note);
            Dirty = true;
            return new SwNote(this, view, note);
        }

        /// <summary>Closes the sketch open for editing (the stand-in opens no 2D sketches).</summary>
        public void InsertSketch() => ActiveSketch = null;

        public string PathName { get; private set; }

        /// <summary>swUserBlockingState_e the add-in set: the user may not change the model while it is set.</summary>
        public int BlockingState { get; private set; }

        public void ResetBlockingState() => BlockingState = 0;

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

        public bool DeleteSelection(bool Confirm) => selectionManager.DeleteSelected();

        public bool EditRebuild3() => true;

        public bool ForceRebuild3(bool TopOnly) => true;

        public object GetActiveConfiguration()
        {
            ConfigurationData configuration = Data.Configurations.FirstOrDefault(c => c.Name == Data.ActiveConfiguration) ?? Data.Configurations.FirstOrDefault();
            return configuration == null ? null : new SwConfiguration(this, configuration);
        }

        public object GetCurrentSheet() => CurrentSheet == null ? null : new SwSheet(this, CurrentSheet);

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
            ViewData sheet = Data.Type == (int)swDocumentTypes_e.swDocDRAWING ? CurrentSheet : ModelView;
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

        /// <summary>The notes and tables of a part or assembly, as a view holds those of a drawing.</summary>
        internal ViewData ModelView => new ViewData { Notes = Data.Notes, Tables = Data.Tables };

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

        internal void RaiseUserSelectionPost()
        {
            partUserSelectionPost?.Invoke();
            assemblyUserSelectionPost?.Invoke();
            drawingUserSelectionPost?.Invoke();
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

        /// <summary>Replaces a selected edge with its midpoint.</summary>
        public bool SelectMidpoint()
        {
            if (!(selectionManager.First()?.item is SwEdge edge))
                return false;
            selectionManager.Clear();
            double[] point = edge.MidPoint();
            selectionManager.Select(new SwEdgePoint(edge, point), (int)swSelectType_e.swSelPOINTREFS, 0, null, point);
            return true;
        }

        public void SetAddToDB(bool Setting) => AddToDB = Setting;

        /// <summary>Sketch entities are added straight to the model, without snapping.</summary>
        public bool AddToDB { get; private set; }

        public void SetBlockingState(int StateIn) => BlockingState = StateIn;

        public void SetSaveFlag() => Dirty = true;

        public bool SetUserPreferenceToggle(int UserPreferenceValue, bool OnFlag)
        {
            UserPreferenceToggles[UserPreferenceValue] = OnFlag;
            return true;
        }

        /// <summary>The document's own settings (swUserPreferenceToggle_e); the others come from the application.</summary>
        public Dictionary<int, bool> UserPreferenceToggles { get; } = new Dictionary<int, bool>();

        /// <summary>A drawing view of this document.</summary>
        internal SwView ViewOf(ViewData view) => new SwView(this, Data.Sheets.FirstOrDefault(s => s == view || s.Views.Contains(view)), view);

        public void SheetNext() => StepSheet(1);

        public void SheetPrevious() => StepSheet(-1);

        private void StepSheet(int step)
        {
            int index = Data.Sheets.IndexOf(CurrentSheet) + step;
            if (index >= 0 && index < Data.Sheets.Count)
                Data.ActiveSheet = Data.Sheets[index].Name;
        }

        public object SketchManager => new SwSketchManager(this);
    }
}
