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
            if (WhichText == 1)
            {
                Data.Prefix = Text;
                document.Dirty = true;
            }
            else
                SetTextPart(WhichText, Text);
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

        /// <summary>The prefix (1, swDimensionTextPrefix) and the other stored text parts.</summary>
        public string GetText(int WhichText) => WhichText == 1 ? Data.Prefix : TextPart(WhichText);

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
    }
}
