// Stand-in for a SolidWorks DisplayDimension in a drawing view: text, type and precision come
// from the stored dimension.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwDisplayDimension : DisplayDimension
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwDisplayDimension(SwDocument document, ViewData view, DimensionData data)
        {
            this.document = document;
            this.view = view;
            Data = data;
        }

        public DimensionData Data { get; }

        public bool Diametric
        {
            get { return Data.Diametric; }
            set { Data.Diametric = value; document.Dirty = true; }
        }

        public int Type2 => Data.DimensionType;

        public Annotation GetAnnotation() => new SwAnnotation(new[] { Data.X, Data.Y, 0.0 });

        public object GetDimension() => new SwDimension(document, Data);

        public object GetHoleCalloutVariables()
        {
            if (!Data.IsHoleCallout || Data.Callouts.Count == 0)
                return null;
            return Data.Callouts.Select(c => (object)new SwCalloutVariable(c)).ToArray();
        }

        public DisplayDimension GetNext3()
        {
            int index = view.Dimensions.IndexOf(Data) + 1;
            return index < view.Dimensions.Count ? new SwDisplayDimension(document, view, view.Dimensions[index]) : null;
        }

        public int GetPrimaryPrecision2() => Data.Precision;

        /// <summary>Only the prefix text (1, swDimensionTextPrefix) is stored.</summary>
        public string GetText(int WhichText) => WhichText == 1 ? Data.Prefix : "";

        public bool IsHoleCallout() => Data.IsHoleCallout;

        public Dimension GetDimension2(int Index) => (Dimension)GetDimension();
        public object GetDisplayData() { throw new System.NotImplementedException(); }
        public bool GetOverride() { throw new System.NotImplementedException(); }
        public int GetPrimaryTolPrecision2() { throw new System.NotImplementedException(); }
        public bool Inspection { get; set; }
        public bool IsReferenceDim() { throw new System.NotImplementedException(); }
    }
}
