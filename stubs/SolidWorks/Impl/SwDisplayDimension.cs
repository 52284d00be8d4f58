// Stand-in for a SolidWorks DisplayDimension in a drawing view: text, type and precision come
// from the stored dimension. In a part it belongs to a feature.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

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

        public string GetLowerText() => TextPart(0);

        public DisplayDimension GetNext5() => GetNext3();

        /// <summary>The tokens of one text part, as defined and as shown (the same here: the
        /// whole text is one token); answers the number of tokens.</summary>
        public int GetTextFormatItems(int WhichText, out object TokensDefinition, out object TokensEvaluated)
        {
            string text = GetText(WhichText);
            TokensDefinition = new[] { text };
            TokensEvaluated = new[] { text };
            return 1;
        }

        public bool SetLowerText(string Text)
        {
            SetTextPart(0, Text);
            return true;
        }

        public void SetText(int WhichText, string Text)
        {
            if (WhichText == 2)
            {
                Data.Prefix = Text;
                document.Dirty = true;
            }
            else
                SetTextPart(WhichText, Text);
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

        /// <summary>The prefix (2, swDimensionTextPrefix) and the other stored text parts.</summary>
        public string GetText(int WhichText) => WhichText == 2 ? Data.Prefix : TextPart(WhichText);

        /// <summary>The precision is the dimension's own (stored), not the document's.</summary>
        public bool GetUseDocPrecision() => false;

        public bool IsHoleCallout() => Data.IsHoleCallout;

        private void SetTextPart(int part, string text)
        {
            PropertyData entry = Data.Texts.FirstOrDefault(t => t.Name == part.ToString());
            if (entry == null)
                Data.Texts.Add(entry = new PropertyData { Name = part.ToString() });
            entry.Value = text;
            document.Dirty = true;
        }

        private string TextPart(int part) => Data.Texts.FirstOrDefault(t => t.Name == part.ToString())?.Value ?? "";
        public bool ShowDimensionValue { get; set; } = true;
        /// <summary>Index 0 the first, 1 the second dimension of a chamfer; other display
        /// dimensions hold one, and Index is ignored.</summary>
        public Dimension GetDimension2(int Index) =>
            Index == 1 && Data.DimensionType == (int)swDimensionType_e.swChamferDimension
                ? (Data.SecondDimension == null ? null : new SwDimension(document, Data.SecondDimension, feature?.Name))
                : (Dimension)GetDimension();
        public object GetDisplayData() { throw new System.NotImplementedException(); }
        /// <summary>The stand-in keeps no overridden value text.</summary>
        public bool GetOverride() => false;
        /// <summary>The tolerance is shown at the dimension's own (stored) precision.</summary>
        public int GetPrimaryTolPrecision2() => Data.Precision;
        public bool Inspection { get; set; }
        public bool IsReferenceDim() { throw new System.NotImplementedException(); }
    }
}
