// Stand-in for the SolidWorks DisplayData of an annotation: what it shows. No geometry kernel, so
// it shows texts only (no lines, arcs or other shapes): one text a line, unrotated, the first at
// the annotation's position and each further one a line below it (lines as in SwNote).
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwDisplayData : DisplayData
    {
        private readonly double height;
        private readonly double[] position;
        private readonly List<string> texts;

        public SwDisplayData(IEnumerable<string> texts, double[] position, double height)
        {
            this.texts = texts.ToList();
            this.position = position;
            this.height = height;
        }

        public object GetArcAtIndex2(int Index) { throw new System.NotImplementedException(); }

        public int GetArcCount() => 0;

        public int GetArrowHeadCount() => 0;

        public int GetEllipseCount() => 0;

        public object GetLineAtIndex3(int Index) { throw new System.NotImplementedException(); }

        public int GetLineCount() => 0;

        public int GetParabolaCount() => 0;

        public int GetPolygonCount() => 0;

        public int GetPolyLineCount() => 0;

        public double GetTextAngleAtIndex(int Index) => 0;

        public string GetTextAtIndex(int Index) => texts[Index];

        public int GetTextCount() => texts.Count;

        public double GetTextHeightAtIndex(int Index) => height;

        /// <summary>No font metrics: each character is as wide as the text is high.</summary>
        public double GetTextInBoxWidthAtIndex(int Index) => texts[Index].Length * height;

        public double GetTextLineSpacingAtIndex(int Index) => height * 0.3;

        public object GetTextPositionAtIndex(int Index) => new[] { position[0], position[1] - Index * height * 1.3, position[2] };

        public int GetTriangleCount() => 0;
    }
}
