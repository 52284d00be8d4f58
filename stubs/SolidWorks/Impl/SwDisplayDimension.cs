// Stand-in for a SolidWorks DisplayDimension in a drawing view: text, type and precision come
// from the stored dimension. In a part it belongs to a feature.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwDisplayDimension : DisplayDimension
    {
        private readonly SwDocument document;
        private readonly ViewData view;
        private readonly FeatureData feature;

        public SwDisplayDimension(SwDocument document, ViewData view, DimensionData data)
        {
            this.document = document;
            this.view = view;
            Data = data;
        }

        /// <summary>A dimension of a feature of a part.</summary>
        public SwDisplayDimension(SwDocument document, FeatureData feature, DimensionData data)
        {
            this.document = document;
            this.feature = feature;
            Data = data;
        }

        public int ArrowSide { get; set; }

        public DimensionData Data { get; }

        public bool Diametric
        {
            get { return Data.Diametric; }
            set { Data.Diametric = value; document.Dirty = true; }
        }

        public int Type2 => Data.DimensionType;

        public Annotation GetAnnotation() => new SwAnnotation(new[] { Data.X, Data.Y, 0.0 }) { Dimension = Data };

        public int GetArrowHeadStyle2(ref int Arrow1, ref int Arrow2) => 0;

        public object GetDimension() => new SwDimension(document, Data, feature?.Name);

        public object GetHoleCalloutVariables()
        {
            if (!Data.IsHoleCallout || Data.Callouts.Count == 0)
                return null;
            return Data.Callouts.Select(c => (object)new SwCalloutVariable(c)).ToArray();
        }

        public DisplayDimension GetNext3()
        {
            if (feature != null)
            {
                int next = feature.Dimensions.IndexOf(Data) + 1;
                return next < feature.Dimensions.Count ? new SwDisplayDimension(document, feature, feature.Dimensions[next]) : null;
            }
            int index = view.Dimensions.IndexOf(Data) + 1;
            return index < view.Dimensions.Count ? new SwDisplayDimension(document, view, view.Dimensions[index]) : null;
        }

        public int GetPrimaryPrecision() => Data.Precision;

        public int GetPrimaryPrecision2() => Data.Precision;

        /// <summary>Only the prefix text (1, swDimensionTextPrefix) is stored.</summary>
        public string GetText(int WhichText) => WhichText == 1 ? Data.Prefix : "";

        /// <summary>The precision is the dimension's own (stored), not the document's.</summary>
        public bool GetUseDocPrecision() => false;

        public bool IsHoleCallout() => Data.IsHoleCallout;

        public bool ShowDimensionValue { get; set; } = true;
        public Dimension GetDimension2(int Index) => (Dimension)GetDimension();
        public object GetDisplayData() { throw new System.NotImplementedException(); }
        public bool GetOverride() { throw new System.NotImplementedException(); }
        public int GetPrimaryTolPrecision2() { throw new System.NotImplementedException(); }
        public bool Inspection { get; set; }
        public bool IsReferenceDim() { throw new System.NotImplementedException(); }
    }
}
