// Stand-in for the SolidWorks ModelDocExtension of a document.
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

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        public int AnnotationViewCount { get; set; }
        public object AnnotationViews { get; set; }
        public CustomPropertyManager CustomPropertyManager(string ConfigName) { throw new System.NotImplementedException(); }
        public int GetAnnotationCount() { throw new System.NotImplementedException(); }
        public object GetAnnotations() { throw new System.NotImplementedException(); }
        public int GetOLEObjectCount(int Options) { throw new System.NotImplementedException(); }
        public object GetOLEObjects(int Options) { throw new System.NotImplementedException(); }
        public int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption) =>
            document.UserPreferenceIntegers.TryGetValue(UserPreferenceValue, out int value) ? value : 0;
        /// <summary>
        /// Selects a drawing view ("DRAWINGVIEW", by its name or the sheet's) or a dimension
        /// ("DIMENSION", "name@view") of the current sheet; other types are not found.
        /// </summary>
        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, Callout Callout, int SelectOption)
        {
            SwSelectionMgr selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            SheetData sheet = document.CurrentSheet;
            if (sheet == null)
                return false;
            switch (Type)
            {
                case "DRAWINGVIEW":
                    ViewData view = Name == sheet.Name ? sheet : sheet.Views.FirstOrDefault(v => v.Name == Name);
                    if (view == null)
                        return false;
                    selection.Select(new SwView(document, sheet, view), (int)swSelectType_e.swSelDRAWINGVIEWS, Mark);
                    return true;
                case "DIMENSION":
                    foreach (ViewData owner in sheet.Views)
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
                    foreach (ViewData owner in new ViewData[] { sheet }.Concat(sheet.Views))
                    {
                        foreach (BlockData block in owner.Blocks.Where(b => b.Name == Name || b.Name + "@" + owner.Name == Name || System.IO.Path.GetFileNameWithoutExtension(b.Definition) == Name))
                        {
                            selection.Select(new SwSketchBlockInstance(document, sheet, owner, block), (int)swSelectType_e.swSelSUBSKETCHINST, Mark, new SwView(document, sheet, owner));
                            found = true;
                        }
                    }
                    return found;
                default:
                    return false;
            }
        }
        public bool SetUserPreferenceToggle(int UserPreferenceValue, int UserPreferenceOption, bool Value)
        {
            document.UserPreferenceToggles[UserPreferenceValue] = Value;
            return true;
        }
    }
}
