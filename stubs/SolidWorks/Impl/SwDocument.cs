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
        private DAssemblyDocEvents_ActiveConfigChangePostNotifyEventHandler assemblyActiveConfigChange;
        private DAssemblyDocEvents_ComponentStateChangeNotify2EventHandler assemblyComponentStateChange;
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
        private DPartDocEvents_ActiveConfigChangePostNotifyEventHandler partActiveConfigChange;
        private DDrawingDocEvents_RegenPostNotifyEventHandler drawingRegenPost;
        private DPartDocEvents_DestroyNotifyEventHandler partDestroy;
        private DPartDocEvents_FileSaveAsNotify2EventHandler partSaveAs;
        private DPartDocEvents_FileSavePostNotifyEventHandler partSavePost;
        private DPartDocEvents_FileSavePreNotifyEventHandler partSavePre;
        private DPartDocEvents_NewSelectionNotifyEventHandler partNewSelection;
        private DPartDocEvents_UserSelectionPostNotifyEventHandler partUserSelectionPost;
        private DAssemblyDocEvents_UserSelectionPostNotifyEventHandler assemblyUserSelectionPost;
        private DDrawingDocEvents_UserSelectionPostNotifyEventHandler drawingUserSelectionPost;
        private readonly SwModelView modelView = new SwModelView();
        private readonly SwSelectionMgr selectionManager;
        private readonly SwSketchManager sketchManager;

        public SwDocument(SwApplication application, string path, DocumentData data)
        {
            Application = application;
            PathName = path;
            Data = data;
            selectionManager = new SwSelectionMgr(this);
            sketchManager = new SwSketchManager(this);
        }

        event DAssemblyDocEvents_ActiveConfigChangePostNotifyEventHandler DAssemblyDocEvents_Event.ActiveConfigChangePostNotify { add { assemblyActiveConfigChange += value; } remove { assemblyActiveConfigChange -= value; } }
        event DAssemblyDocEvents_ComponentStateChangeNotify2EventHandler DAssemblyDocEvents_Event.ComponentStateChangeNotify2 { add { assemblyComponentStateChange += value; } remove { assemblyComponentStateChange -= value; } }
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
        event DPartDocEvents_ActiveConfigChangePostNotifyEventHandler DPartDocEvents_Event.ActiveConfigChangePostNotify { add { partActiveConfigChange += value; } remove { partActiveConfigChange -= value; } }
        event DDrawingDocEvents_RegenPostNotifyEventHandler DDrawingDocEvents_Event.RegenPostNotify { add { drawingRegenPost += value; } remove { drawingRegenPost -= value; } }
        event DPartDocEvents_DestroyNotifyEventHandler DPartDocEvents_Event.DestroyNotify { add { partDestroy += value; } remove { partDestroy -= value; } }
        event DPartDocEvents_FileSaveAsNotify2EventHandler DPartDocEvents_Event.FileSaveAsNotify2 { add { partSaveAs += value; } remove { partSaveAs -= value; } }
        event DPartDocEvents_FileSavePostNotifyEventHandler DPartDocEvents_Event.FileSavePostNotify { add { partSavePost += value; } remove { partSavePost -= value; } }
        event DPartDocEvents_FileSavePreNotifyEventHandler DPartDocEvents_Event.FileSavePreNotify { add { partSavePre += value; } remove { partSavePre -= value; } }
        event DPartDocEvents_NewSelectionNotifyEventHandler DPartDocEvents_Event.NewSelectionNotify { add { partNewSelection += value; } remove { partNewSelection -= value; } }
        event DPartDocEvents_UserSelectionPostNotifyEventHandler DPartDocEvents_Event.UserSelectionPostNotify { add { partUserSelectionPost += value; } remove { partUserSelectionPost -= value; } }
        event DAssemblyDocEvents_UserSelectionPostNotifyEventHandler DAssemblyDocEvents_Event.UserSelectionPostNotify { add { assemblyUserSelectionPost += value; } remove { assemblyUserSelectionPost -= value; } }
        event DDrawingDocEvents_UserSelectionPostNotifyEventHandler DDrawingDocEvents_Event.UserSelectionPostNotify { add { drawingUserSelectionPost += value; } remove { drawingUserSelectionPost -= value; } }

        /// <summary>A drawing's active view (the sheet's own view when none is active), which is
        /// also the document's window; a model's window.</summary>
        public object ActiveView
        {
            get
            {
                if (Data.Type != (int)swDocumentTypes_e.swDocDRAWING || CurrentSheet == null)
                    return modelView;
                SheetData sheet = CurrentSheet;
                ViewData view = sheet.Views.FirstOrDefault(v => v.Name == Data.ActiveView) ?? sheet;
                return new SwActiveView(this, sheet, view, modelView);
            }
        }

        public SwApplication Application { get; }

        public ConfigurationManager ConfigurationManager => new SwConfigurationManager(this);

        public DocumentData Data { get; }

        /// <summary>Set by every change through the API and by SetSaveFlag; cleared by saving.</summary>
        public bool Dirty { get; set; }

        /// <summary>The stand-in keeps no clipboard; nothing is copied.</summary>
        public void EditCopy()
        {
        }

        /// <summary>True while the sheet format (template) is edited instead of the sheet.</summary>
        public bool EditingTemplate { get; private set; }

        public void EditSheet() => EditingTemplate = false;

        public void EditTemplate() => EditingTemplate = true;

        public bool ForceRebuild() => EditRebuild3();

        /// <summary>Nothing is ever copied (see EditCopy), so nothing is pasted.</summary>
        public bool PasteSheet(int InsertOption, int RenameOption) => false;

        /// <summary>Back to editing the assembly itself: the stand-in edits no components in place.</summary>
        public bool EditAssembly() => true;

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
                VertexData componentVertex = (swComponent.GetModelDoc2() as SwDocument)?.Data.Vertices.FirstOrDefault(v => v.Name == parts[0]);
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

        /// <summary>The features of the tree the document file holds: its coordinate systems, reference
        /// points and sketches, then the top level of its other features (which walk on by themselves).</summary>
        internal System.Collections.Generic.List<Feature> Features => Data.CoordinateSystems.Select(c => (Feature)new SwCoordinateSystem(this, c))
            .Concat(Data.ReferencePoints.Select(p => new SwRefPoint(this, p))).Concat(Data.Sketches.Select(s => new SwSketch(this, s)))
            .Concat(Data.Features.Select(f => new SwTreeFeature(this, Data.Features, f)))
            .Concat(Data.Attributes.Select(a => new SwAttributeFeature(this, a))).ToList();

        public dynamic FirstFeature() => Features.FirstOrDefault();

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

        /// <summary>The document's own option where it has one, else as set in the application's options.</summary>
        public bool GetUserPreferenceToggle(int UserPreferenceValue) => UserPreferenceToggles.TryGetValue(UserPreferenceValue, out bool value) ? value : Application.GetUserPreferenceToggle(UserPreferenceValue);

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

        /// <summary>A note with the text, on the current layer; attached to the entity selected first
        /// (at its point), if any. In a drawing such a note goes to the view of the pick (or the active
        /// view, else the current sheet); any other goes to the current sheet at the point last
        /// selected.</summary>
        public dynamic InsertNote(string Text)
        {
            var note = new NoteData { Text = Text, Name = "DetailItem" + (Data.Notes.Count + Data.Sheets.Sum(s => s.Notes.Count + s.Views.Sum(v => v.Notes.Count)) + 1), Layer = Data.CurrentLayer };
            var entry = selectionManager.First();
            bool drawing = Data.Type == (int)swDocumentTypes_e.swDocDRAWING;
            if (drawing && CurrentSheet == null)
                return null;
            bool entity = entry?.item is SwSketchPoint || entry?.item is SwRefPoint || entry?.item is SwEdge || entry?.item is SwSketchSegment || entry?.item is SwVertex;
            ViewData activeView = CurrentSheet?.Views.FirstOrDefault(v => v.Name == Data.ActiveView);
            ViewData view = !drawing ? null : entity ? (entry?.view as SwView)?.Data ?? activeView ?? CurrentSheet : CurrentSheet;
            if (drawing && !entity)
            {
                double[] point = LastSelectionPoint();
                note.X = point[0];
                note.Y = point[1];
            }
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
        public int FeatureManagerWidth { get; set; } = 200;

        /// <summary>Views saved under a name (NameView), as the user's named views.</summary>
        public HashSet<string> NamedViews { get; } = new HashSet<string>();

        public string PathName { get; private set; }

        /// <summary>swUserBlockingState_e the add-in set: the user may not change the model while it is set.</summary>
        public int BlockingState { get; private set; }

        public void ResetBlockingState() => BlockingState = 0;

        public object SelectionManager => selectionManager;

        public SketchManager SketchManager => sketchManager;

        /// <summary>The named view last shown (ShowNamedView2).</summary>
        public string ShownView { get; private set; }

        public bool Visible { get; set; } = true;

        /// <summary>Document options (swUserPreferenceIntegerValue_e): 26 angular unit (1 degrees), 29-32 precisions,
        /// 49/50 decimal places of detailing and of linear units (2, as a new document has them).</summary>
        public Dictionary<int, int> UserPreferenceIntegers { get; } = new Dictionary<int, int> { [26] = 1, [29] = 2, [30] = 2, [31] = 0, [32] = 0, [49] = 2, [50] = 2 };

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

        /// <summary>A balloon (a note holding its item number) per kind of component of the
        /// assembly shown in each view of the current sheet, numbered in the assembly's order.</summary>
        public object AutoBalloon5(AutoBalloonOptions BalloonOptions)
        {
            var balloons = new List<object>();
            foreach (ViewData view in CurrentSheet?.Views ?? new List<ViewData>())
            {
                var assembly = new SwView(this, CurrentSheet, view).ReferencedDocument as SwDocument;
                if (assembly == null || assembly.GetType() != 2)
                    continue;
                var kinds = SwView.BomComponents(assembly, false).Select(c => Path.GetFileNameWithoutExtension(c.Path) + "|" + c.Configuration).Distinct().ToList();
                for (int item = 0; item < kinds.Count; item++)
                {
                    var note = new NoteData { Name = "Balloon" + (item + 1), Text = (item + 1).ToString(), X = view.Position?[0] ?? 0, Y = view.Position?[1] ?? 0 };
                    view.Notes.Add(note);
                    balloons.Add(new SwNote(this, view, note));
                }
            }
            Dirty |= balloons.Count > 0;
            return balloons.Count == 0 ? null : balloons.ToArray();
        }

        /// <summary>The front, top and right views of a model (first-angle projection) on the
        /// current sheet; the top and right views are projected from the front view.</summary>
        public bool Create1stAngleViews2(string ModelName)
        {
            SheetData sheet = CurrentSheet;
            SwDocument model = Application.Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), ModelName, StringComparison.OrdinalIgnoreCase));
            if (sheet == null || model == null)
                return false;
            ViewData front = AddView(sheet, model, "", 0.25, 0.65);
            AddView(sheet, model, front.Name, 0.25, 0.25);
            AddView(sheet, model, front.Name, 0.7, 0.65);
            return true;
        }

        private ViewData AddView(SheetData sheet, SwDocument model, string baseView, double x, double y)
        {
            int number = 1;
            while (Data.Sheets.SelectMany(s => s.Views).Any(v => v.Name == "Drawing View" + number))
                number++;
            double px = sheet.Width * x, py = sheet.Height * y, half = sheet.Width * 0.1;
            var view = new ViewData { Name = "Drawing View" + number, BaseView = baseView, ReferencedDocument = model.GetPathName(), ReferencedConfiguration = model.Data.ActiveConfiguration, Position = new[] { px, py }, Outline = new[] { px - half, py - half, px + half, py + half } };
            sheet.Views.Add(view);
            Dirty = true;
            return view;
        }

        public AutoBalloonOptions CreateAutoBalloonOptions() => new SwAutoBalloonOptions();

        /// <summary>A view of a model (open in the session) on the current sheet; the stand-in
        /// keeps no orientations, so every named view ("*Front", ...) is a view of its own.</summary>
        public View CreateDrawViewFromModelView3(string ModelName, string ViewName, double LocX, double LocY, double LocZ)
        {
            SheetData sheet = CurrentSheet;
            SwDocument model = Application.Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), ModelName, StringComparison.OrdinalIgnoreCase));
            if (sheet == null || model == null)
                return null;
            ViewData view = AddView(sheet, model, "", 0.5, 0.5);
            if (LocX != 0 || LocY != 0)
                new SwView(this, sheet, view).Position = new[] { LocX, LocY };
            return new SwView(this, sheet, view);
        }

        internal SheetData CurrentSheet => Data.Sheets.FirstOrDefault(s => s.Name == Data.ActiveSheet) ?? Data.Sheets.FirstOrDefault();

        public void ClearSelection() => selectionManager.Clear();

        public void ClearSelection2(bool All = false) => selectionManager.Clear();

        /// <summary>Groups the selected annotations; the stand-in keeps no groups.</summary>
        public bool CreateGroup() => selectionManager.GetSelectedObjectCount2(-1) > 0;

        public bool DeleteNamedView(string ViewName) => NamedViews.Remove(ViewName);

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

        public void EditDelete() => selectionManager.DeleteSelected();

        /// <summary>The dimensions of the features and their sub-features.</summary>
        internal static IEnumerable<DimensionData> DimensionsOf(List<FeatureData> features) => features.SelectMany(f => f.Dimensions.Concat(DimensionsOf(f.SubFeatures)));

        /// <summary>The display dimension of a part's feature by "D1@Sketch1", "D1@Sketch1@Part" or its full name.</summary>
        private SwDisplayDimension FindDimension(List<FeatureData> features, string name)
        {
            foreach (FeatureData feature in features)
            {
                foreach (DimensionData dimension in feature.Dimensions)
                {
                    var found = new SwDimension(this, dimension, feature.Name);
                    if (name == dimension.Name + "@" + feature.Name || name == found.GetNameForSelection() || name == found.FullName)
                        return new SwDisplayDimension(this, feature, dimension);
                }
                SwDisplayDimension inSubFeature = FindDimension(feature.SubFeatures, name);
                if (inSubFeature != null)
                    return inSubFeature;
            }
            return null;
        }

        /// <summary>Rebuilds; a drawing tells of it afterwards (RegenPostNotify).</summary>
        public bool EditRebuild3()
        {
            SwEvents.Raise(drawingRegenPost);
            return true;
        }

        /// <summary>The feature of a block definition, a table or the feature tree by its name, null
        /// when none has it.</summary>
        public dynamic FeatureByName(string Name)
        {
            BlockData block = Data.BlockDefinitions.FirstOrDefault(b => b.Name == Name);
            if (block != null)
                return new SwBlockFeature(this, block);
            foreach (SheetData sheet in Data.Sheets)
                foreach (ViewData view in SwSketchBlockDefinition.ViewsOf(sheet))
                    foreach (TableData table in view.Tables.Where(t => t.Name == Name))
                        return new SwFeature(this, view, table);
            return SwTreeFeature.Find(this, Data.Features, Name);
        }

        internal SwAttributeFeature FirstAttributeFeature() => Data.Attributes.Count == 0 ? null : new SwAttributeFeature(this, Data.Attributes[0]);

        public FeatureManager FeatureManager => new SwFeatureManager(this);

        private SwTreeFeature FindFeature(List<FeatureData> features, string name)
        {
            foreach (FeatureData feature in features)
            {
                if (feature.Name == name)
                    return new SwTreeFeature(this, features, feature);
                SwTreeFeature found = FindFeature(feature.SubFeatures, name);
                if (found != null)
                    return found;
            }
            return null;
        }


        /// <summary>Exports a part's views or flat pattern to DXF/DWG: a small text file naming the
        /// format, the source, the configuration and the views.</summary>
        public bool ExportToDWG2(string FilePath, string ModelName, int Action, bool ExportToSingleFile, object Alignment, bool IsXDirFlipped, bool IsYDirFlipped, int SheetMetalOptions, object Views)
        {
            string views = Action == 1 ? "flat pattern " + SheetMetalOptions : string.Join(", ", (Views as string[]) ?? new string[0]);
            int errors = 0;
            return WriteExport(FilePath, "views: " + views, ref errors);
        }

        public bool ForceRebuild3(bool TopOnly) => EditRebuild3();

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

        public object GetActiveConfiguration()
        {
            ConfigurationData configuration = Data.Configurations.FirstOrDefault(c => c.Name == Data.ActiveConfiguration) ?? Data.Configurations.FirstOrDefault();
            return configuration == null ? null : new SwConfiguration(this, configuration);
        }

        /// <summary>The bodies of the type (swBodyType_e, -1 all); null when there is none.</summary>
        public dynamic GetBodies2(int BodyType, bool BVisibleOnly)
        {
            object[] bodies = Data.Bodies.Where(b => (BodyType == -1 || b.Type == BodyType) && (b.Visible || !BVisibleOnly)).Select(b => (object)new SwBody(b)).ToArray();
            return bodies.Length == 0 ? null : bodies;
        }

        /// <summary>swBlockingStates_e: nothing blocks the stand-in's documents.</summary>
        public int GetBlockingState() => 0;

        public dynamic GetConfigurationByName(string Name)
        {
            ConfigurationData configuration = Data.Configurations.FirstOrDefault(c => c.Name == Name);
            return configuration == null ? null : new SwConfiguration(this, configuration);
        }

        public int GetConfigurationCount() => Data.Configurations.Count;

        /// <summary>The stand-in loads every component fully: nothing to resolve.</summary>
        public int ResolveAllLightWeightComponents(bool WarnUser) => 0;

        public dynamic GetConfigurationNames() => Data.Configurations.Select(c => c.Name).ToArray();

        /// <summary>The stand-in keeps no sheet-metal features: every part is unbent (swSMBendStateNone).</summary>
        public int GetBendState() => 0;

        public int GetComponentCount(bool TopLevelOnly) => Data.Components.Count;

        public object GetComponents(bool TopLevelOnly) => Data.Components.Select(c => (object)new SwComponent(this, c)).ToArray();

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

        public object GetFirstModelView() => modelView;

        public int GetFeatureManagerWidth() => FeatureManagerWidth;

        public object GetFirstView() => CurrentSheet == null ? null : new SwView(this, CurrentSheet, CurrentSheet);

        public object GetNext() => Application.NextDocument(this);

        public string GetPathName() => PathName;

        public int GetSheetCount() => Data.Sheets.Count;

        public object GetSheetNames() => Data.Sheets.Select(s => s.Name).ToArray();

        public dynamic GetLayerManager() => new SwLayerMgr(this);

        public int GetTessellationQuality() => Data.TessellationQuality;

        public string GetTitle() => Path.GetFileName(PathName);

        public new int GetType() => Data.Type;

        /// <summary>The document's option where it has one, else the application's (as Extension.GetUserPreferenceInteger).</summary>
        public int GetUserPreferenceIntegerValue(int UserPreferenceValue) => ((SwModelDocExtension)Extension).GetUserPreferenceInteger(UserPreferenceValue, 0);

        /// <summary>The document's text format for the kind of annotation: the font of new notes.</summary>
        public dynamic GetUserPreferenceTextFormat(int UserPreferenceValue) => new SwTextFormat();

        /// <summary>Per sheet an array of its sheet view and its views.</summary>
        public object GetViews() => Data.Sheets.Select(s => (object)SwSketchBlockDefinition.ViewsOf(s).Select(v => (object)new SwView(this, s, v)).ToArray()).ToArray();

        public void GraphicsRedraw2()
        {
        }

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

        /// <summary>The model dimensions (swInsertAnnotation_e: 8 those marked for drawing, 0x80000
        /// those not marked) in the views of the current sheet that show a model; a dimension goes
        /// into the first view only unless DuplicateDims. The inserted annotations, null for none.</summary>
        public object InsertModelAnnotations3(int Option, int Types, bool AllViews, bool DuplicateDims, bool HiddenFeatureDims, bool UsePlacementInSketch)
        {
            var inserted = new List<object>();
            var done = new HashSet<string>();
            foreach (ViewData view in CurrentSheet?.Views ?? new List<ViewData>())
            {
                var model = new SwView(this, CurrentSheet, view).ReferencedDocument as SwDocument;
                foreach (DimensionData dimension in model?.Data.Dimensions ?? new List<DimensionData>())
                {
                    bool wanted = (dimension.MarkedForDrawing && (Types & 0x8) != 0) || (!dimension.MarkedForDrawing && (Types & 0x80000) != 0);
                    if (!wanted || view.Dimensions.Any(d => d.Name == dimension.Name) || (!DuplicateDims && !done.Add(model.PathName + "|" + dimension.Name)))
                        continue;
                    var copy = (DimensionData)new XmlSerializer(typeof(DimensionData)).Deserialize(new StringReader(Serialize(dimension)));
                    copy.X = view.Position?[0] ?? 0;
                    copy.Y = view.Outline?[3] ?? 0;
                    view.Dimensions.Add(copy);
                    inserted.Add(new SwDisplayDimension(this, view, copy).GetAnnotation());
                }
            }
            Dirty |= inserted.Count > 0;
            return inserted.Count == 0 ? null : inserted.ToArray();
        }

        private static string Serialize(DimensionData dimension)
        {
            var writer = new StringWriter();
            new XmlSerializer(typeof(DimensionData)).Serialize(writer, dimension);
            return writer.ToString();
        }

        /// <summary>Fills the views of the current sheet that show no model yet (the predefined
        /// views of a template) with the model.</summary>
        public bool InsertModelInPredefinedView(string ModelName)
        {
            SwDocument model = Application.Documents.FirstOrDefault(d => string.Equals(d.GetPathName(), ModelName, StringComparison.OrdinalIgnoreCase));
            var empty = CurrentSheet?.Views.Where(v => string.IsNullOrEmpty(v.ReferencedDocument)).ToList();
            if (model == null || empty == null || empty.Count == 0)
                return false;
            foreach (ViewData view in empty)
            {
                view.ReferencedDocument = model.GetPathName();
                view.ReferencedConfiguration = model.Data.ActiveConfiguration;
            }
            Dirty = true;
            return true;
        }

        /// <summary>A weldment part holds a weld member feature ("WeldMemberFeat").</summary>
        public bool IsWeldment() => Data.Weldment || Data.Features.Any(f => f.Type == "WeldMemberFeat");

        public ModelViewManager ModelViewManager => modelView;

        /// <summary>The dimension named "D1@Sketch1" (null when none has that name).</summary>
        public object Parameter(string StringIn) => FindDimension(Data.Features, StringIn)?.GetDimension();

        /// <summary>The summary information field (swSummInfoField_e), as Model(n) reads it.</summary>
        public string this[int FieldId] => SummaryInfo[FieldId];

        /// <summary>The notes and tables of a part or assembly, as a view holds those of a drawing.</summary>
        internal ViewData ModelView => new ViewData { Notes = Data.Notes, Tables = Data.Tables };

        internal double[] LastSelectionPoint()
        {
            int count = selectionManager.GetSelectedObjectCount2(-1);
            return count == 0 ? new double[3] : (double[])selectionManager.GetSelectionPoint2(count, -1);
        }

        public static SwDocument Load(SwApplication application, string path)
        {
            using (var reader = File.OpenRead(path))
                return new SwDocument(application, path, (DocumentData)Serializer.Deserialize(reader));
        }

        /// <summary>Adds a sheet and makes it the current one; false when the name is taken.</summary>
        public bool NewSheet(string Name, int PaperSize, int TemplateIn, double Scale1, double Scale2)
        {
            if (Data.Sheets.Any(s => s.Name == Name))
                return false;
            var sheet = new SheetData { Name = Name };
            SetPaper(sheet, PaperSize, 0, 0);
            Data.Sheets.Add(sheet);
            Data.ActiveSheet = Name;
            Dirty = true;
            return true;
        }

        public void NameView(string VName) => NamedViews.Add(VName);

        internal int RaiseDestroy()
        {
            modelView.RaiseDestroy();
            SwEvents.Raise(partDestroy);
            SwEvents.Raise(assemblyDestroy);
            return (int?)SwEvents.Raise(drawingDestroy) ?? 0;
        }

        internal void RaiseNewSelection()
        {
            SwEvents.Raise(partNewSelection);
            SwEvents.Raise(assemblyNewSelection);
            SwEvents.Raise(drawingNewSelection);
        }

        internal void RaiseUserSelectionPost()
        {
            SwEvents.Raise(partUserSelectionPost);
            SwEvents.Raise(assemblyUserSelectionPost);
            SwEvents.Raise(drawingUserSelectionPost);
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
            SwEvents.Raise(partSavePre, PathName);
            SwEvents.Raise(assemblySavePre, PathName);
            SwEvents.Raise(drawingSavePre, PathName);
            SaveTo(PathName);
            RaiseSavePost(1);
            return true;
        }

        /// <summary>Saves under a new name (swFileSaveTypes_e: 2 save as), which the document then carries.</summary>
        public int SaveAs3(string NewName, int SaveAsVersion, int Options)
        {
            SwEvents.Raise(partSaveAs, NewName);
            SwEvents.Raise(assemblySaveAs, NewName);
            SwEvents.Raise(drawingSaveAs, NewName);
            SaveTo(NewName);
            PathName = Path.GetFullPath(NewName);
            RaiseSavePost(2);
            return 0;
        }

        private void RaiseSavePost(int saveType)
        {
            SwEvents.Raise(partSavePost, saveType, PathName);
            SwEvents.Raise(assemblySavePost, saveType, PathName);
            SwEvents.Raise(drawingSavePost, saveType, PathName);
        }

        /// <summary>Saves the document under another path (a '\\' is taken as the folder
        /// separator), which becomes its path; a missing folder fails with swGenericSaveError.
        /// Another format is exported as Extension.SaveAs does, leaving the document as it was.</summary>
        public bool SaveAs4(string Name, int Version, int Options, ref int Errors, ref int Warnings)
        {
            if (!new[] { ".sldprt", ".sldasm", ".slddrw" }.Contains(Path.GetExtension(Name).ToLowerInvariant()))
                return Extension.SaveAs(Name, Version, Options, null, ref Errors, ref Warnings);
            Warnings = 0;
            string path = Path.GetFullPath(Name.Replace('\\', Path.DirectorySeparatorChar));
            if (!Directory.Exists(Path.GetDirectoryName(path)))
            {
                Errors = 1;
                return false;
            }
            SaveTo(path);
            PathName = path;
            Errors = 0;
            return true;
        }

        public void SaveTo(string path)
        {
            using (var writer = File.Create(path))
                Serializer.Serialize(writer, Data);
            Dirty = false;
        }

        public bool SelectByID(string SelectionString, string ObjectType, double X, double Y, double Z) => SelectByName(SelectionString, X, Y, 0);

        private static readonly string[] AnnotationSelectTypes = { "NOTE", "SFSYMBOL", "GTOL", "DATUMTAG", "DATUMTARGETSYM", "WELD" };

        /// <summary>Selects (appending) a dimension of a part by its name for selection, a sheet or a drawing view by its
        /// name, or an annotation of a sheet by its
        /// name, the separator and the sheet's (or its view's) name (the separator itself is not checked; the
        /// longest name that fits wins). A select type of annotations must fit the annotation;
        /// other object types are not checked.</summary>
        internal bool SelectByName(string name, double x, double y, int mark, string type = "")
        {
            SheetData sheet = Data.Sheets.FirstOrDefault(s => s.Name == name);
            if (sheet != null)
            {
                selectionManager.Select(new SwSheet(this, sheet), (int)swSelectType_e.swSelSHEETS, mark, null, new[] { x, y, 0 });
                return true;
            }
            SwDisplayDimension dimension = FindDimension(Data.Features, name ?? "");
            if (dimension != null)
            {
                selectionManager.Select(dimension, (int)swSelectType_e.swSelDIMENSIONS, mark);
                return true;
            }
            foreach (SheetData candidate in Data.Sheets)
            {
                ViewData view = candidate.Views.FirstOrDefault(v => v.Name == name);
                if (view != null)
                {
                    var selectedView = new SwView(this, candidate, view);
                    selectionManager.Select(selectedView, (int)swSelectType_e.swSelDRAWINGVIEWS, mark, selectedView, new[] { x, y, 0 });
                    return true;
                }
            }
            object best = null;
            ViewData bestView = null;
            int bestLength = 0;
            foreach (SheetData candidate in Data.Sheets.Where(s => !string.IsNullOrEmpty(name)))
            {
                foreach (ViewData view in SwSketchBlockDefinition.ViewsOf(candidate))
                {
                    // the annotation's name, a separator and the sheet's name, or its view's name
                    string owner = name.EndsWith(view.Name) ? view.Name : name.EndsWith(candidate.Name) ? candidate.Name : null;
                    if (owner == null)
                        continue;
                    string head = name.Substring(0, name.Length - owner.Length);
                    // a type of annotation named by its select type must fit; other types are not checked
                    foreach (object annotation in SwAnnotation.AnnotationsOf(view).Where(a => !AnnotationSelectTypes.Contains(type) || type == (a is NoteData ? "NOTE" : "SFSYMBOL")))
                    {
                        string annotationName = new SwAnnotation(this, view, annotation).GetName();
                        if (annotationName != "" && head.StartsWith(annotationName) && annotationName.Length > bestLength)
                        {
                            best = annotation;
                            bestView = view;
                            bestLength = annotationName.Length;
                        }
                    }
                }
            }
            return best != null && new SwAnnotation(this, bestView, best).Select2(true, mark);
        }

        public int SetFeatureManagerWidth(int Width)
        {
            int old = FeatureManagerWidth;
            FeatureManagerWidth = Width;
            return old;
        }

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

        public bool SetUserPreferenceToggle(int UserPreferenceValue, bool OnFlag)
        {
            UserPreferenceToggles[UserPreferenceValue] = OnFlag;
            return true;
        }

        /// <summary>A drawing view of this document.</summary>
        internal SwView ViewOf(ViewData view) => new SwView(this, Data.Sheets.FirstOrDefault(s => s == view || s.Views.Contains(view)), view);

        private static void SetPaper(SheetData sheet, int paperSize, double width, double height)
        {
            double[][] sizes = { new[] { 0.2794, 0.2159 }, new[] { 0.2159, 0.2794 }, new[] { 0.4318, 0.2794 }, new[] { 0.5588, 0.4318 }, new[] { 0.8636, 0.5588 }, new[] { 1.1176, 0.8636 },
                new[] { 0.297, 0.21 }, new[] { 0.21, 0.297 }, new[] { 0.42, 0.297 }, new[] { 0.594, 0.42 }, new[] { 0.841, 0.594 }, new[] { 1.189, 0.841 } };
            sheet.PaperSize = paperSize;
            if (paperSize >= 0 && paperSize < sizes.Length)
            {
                sheet.Width = sizes[paperSize][0];
                sheet.Height = sizes[paperSize][1];
            }
            else if (width > 0 && height > 0)
            {
                sheet.Width = width;
                sheet.Height = height;
            }
        }

        /// <summary>Sets a sheet's paper size and sheet format (swDwgTemplates_e 12 custom: the
        /// given file, which must exist; 13 none).</summary>
        public bool SetupSheet5(string Name, int PaperSize, int TemplateIn, double Scale1, double Scale2, bool FirstAngle, string TemplateName, double Width, double Height, string PropertyViewName, bool RemoveModifiedNotes)
        {
            SheetData sheet = Data.Sheets.FirstOrDefault(s => s.Name == Name) ?? CurrentSheet;
            if (sheet == null || (TemplateIn == 12 && !File.Exists(TemplateName)))
                return false;
            sheet.Name = Name;
            Data.ActiveSheet = Name;
            SetPaper(sheet, PaperSize, Width, Height);
            sheet.Template = TemplateIn == 12 ? TemplateName : "";
            Dirty = true;
            return true;
        }

        public void SetSaveFlag() => Dirty = true;

        /// <summary>Shows the selected components.</summary>
        public bool ShowComponent() => SetSelectedHidden(false);

        /// <summary>Makes the configuration the active one (as ShowConfiguration2).</summary>
        public bool ShowConfiguration(string ConfigurationName) => ShowConfiguration2(ConfigurationName);

        /// <summary>Activates a configuration as the user does (raises ActiveConfigChangePostNotify).</summary>
        public bool ShowConfiguration2(string Name)
        {
            if (Data.Configurations.All(c => c.Name != Name))
                return false;
            Data.ActiveConfiguration = Name;
            SwEvents.Raise(partActiveConfigChange);
            SwEvents.Raise(assemblyActiveConfigChange);
            return true;
        }

        public IndexedProperty<string> SummaryInfo => new IndexedProperty<string>(
            (index, unused) => index < Data.SummaryInfo.Count ? Data.SummaryInfo[index] ?? "" : "",
            (index, unused, value) =>
            {
                while (Data.SummaryInfo.Count <= index)
                    Data.SummaryInfo.Add("");
                Data.SummaryInfo[index] = value;
                Dirty = true;
            });

        public Sheet Sheet(string Name)
        {
            SheetData sheet = Data.Sheets.FirstOrDefault(s => s.Name == Name);
            return sheet == null ? null : new SwSheet(this, sheet);
        }

        public void SheetNext() => StepSheet(1);

        public void SheetPrevious() => StepSheet(-1);

        private void StepSheet(int step)
        {
            int index = Data.Sheets.IndexOf(CurrentSheet) + step;
            if (index >= 0 && index < Data.Sheets.Count)
                Data.ActiveSheet = Data.Sheets[index].Name;
        }

        public void ViewZoomToSelection()
        {
        }

        public void WindowRedraw()
        {
        }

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
        public dynamic ActiveDrawingView
        {
            get
            {
                ViewData view = CurrentSheet?.Views.FirstOrDefault(v => v.Name == Data.ActiveView);
                return view == null ? null : new SwView(this, CurrentSheet, view);
            }
        }

        /// <summary>Views here are never broken.</summary>
        public bool BreakView() => false;

        public bool GetSaveFlag() => Dirty;

        public object LayerManager => new SwLayerMgr(this);

        public bool SetCurrentLayer(string LayerName) => new SwLayerMgr(this).SetCurrentLayer(LayerName);

        public bool UnBreakView() => false;

        public void ViewZoomout() { throw new System.NotImplementedException(); }

        /// <summary>Shows a named view (by name, or by its view id when the name is "").</summary>
        public void ShowNamedView2(string VName, int ViewId) => ShownView = string.IsNullOrEmpty(VName) ? "#" + ViewId : VName;

        public void ViewZoomtofit2()
        {
        }

        /// <summary>What the stand-in writes for an export to another format (it is no renderer): a
        /// small text file naming the format (the extension), the source document, its active
        /// configuration and the given detail (sheets or views). A missing folder fails with
        /// swGenericSaveError.</summary>
        internal bool WriteExport(string path, string detail, ref int Errors)
        {
            path = path.Replace('\\', Path.DirectorySeparatorChar);
            if (!Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(path))))
            {
                Errors = 1;
                return false;
            }
            File.WriteAllText(path, "format: " + Path.GetExtension(path).TrimStart('.').ToUpperInvariant() + "\nsource: " + PathName + "\nconfiguration: " + Data.ActiveConfiguration + "\n" + detail + "\n");
            Errors = 0;
            return true;
        }
    }
}
