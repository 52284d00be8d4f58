// Stand-in for a SolidWorks surface-finish symbol (SFSymbol) of a drawing view: its symbol
// type, lay direction, texts and profile.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwSFSymbol : SFSymbol
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwSFSymbol(SwDocument document, ViewData view, SurfaceFinishSymbolData data)
        {
            this.document = document;
            this.view = view;
            Data = data;
        }

        public SurfaceFinishSymbolData Data { get; }

        public double ProfileAngle
        {
            get => Data.ProfileAngle;
            set { Data.ProfileAngle = value; document.Dirty = true; }
        }

        public int ProfileDirection
        {
            get => Data.ProfileDirection;
            set { Data.ProfileDirection = value; document.Dirty = true; }
        }

        internal bool Delete()
        {
            bool removed = view.SFSymbols.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public override bool Equals(object obj) => obj is SwSFSymbol other && other.Data == Data;

        public Annotation GetAnnotation() => new SwAnnotation(document, view, Data);

        public int GetDirectionOfLay() => Data.DirectionOfLay;

        public override int GetHashCode() => Data.GetHashCode();

        public int GetSymbol() => Data.Symbol;

        public int GetSymbolSurfaceTexture() => Data.SurfaceTexture;

        public string GetText(int WhichText) => WhichText >= 0 && WhichText < Data.Texts.Count ? Data.Texts[WhichText] ?? "" : "";

        public bool SetSymbol(int Symbol, int SurfaceTexture, bool AllAround)
        {
            Data.Symbol = Symbol;
            Data.SurfaceTexture = SurfaceTexture;
            document.Dirty = true;
            return true;
        }

        public bool SetText(int WhichText, string Text)
        {
            if (WhichText < 0)
                return false;
            while (Data.Texts.Count <= WhichText)
                Data.Texts.Add("");
            Data.Texts[WhichText] = Text ?? "";
            document.Dirty = true;
            return true;
        }

        public double GetAngle() { throw new System.NotImplementedException(); }

        public object GetLineAtIndex(int Index) { throw new System.NotImplementedException(); }

        public int GetLineCount() { throw new System.NotImplementedException(); }

        public bool GetSymbolAllAround() { throw new System.NotImplementedException(); }

        public string GetTextAtIndex(int Index) { throw new System.NotImplementedException(); }

        public int GetTextCount() { throw new System.NotImplementedException(); }

        public double GetTextHeightAtIndex(int Index) { throw new System.NotImplementedException(); }

        public object GetTextPositionAtIndex(int Index) { throw new System.NotImplementedException(); }
    }
}
