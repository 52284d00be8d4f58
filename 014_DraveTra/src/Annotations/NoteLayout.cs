/*
 * Holds a note's text together with its measured size and placed position. ApplyNoteText writes
 * the text into a note and records the note's extent. PlaceAndAdvance then uses that size to
 * position the note and move a running x cursor, so width and height stay zero until a measurement
 * succeeds.
 */
namespace Annotations
{
    internal class NoteLayout
    {
        private double textHeight;

        private double textWidth;

        private double xPos;

        private double yPos;

        private string text;

        public NoteLayout(string text)
        {
            this.text = "";
            this.text = text;
        }

        public double GetTextHeight()
        {
            return textHeight;
        }

        public string GetText()
        {
            return text;
        }

        public double GetTextWidth()
        {
            return textWidth;
        }

        public double XPos
        {
            get
            {
                return xPos;
            }
            set
            {
                xPos = value;
            }
        }

        public double YPos
        {
            get
            {
                return yPos;
            }
            set
            {
                yPos = value;
            }
        }

        /// <summary>
        /// Stores x as the left edge, then advances the caller's x by the width so the next layout
        /// starts after this one; with y=10, textHeight=4 and height=6, yPos becomes 10+4-3=11.
        /// </summary>
        public bool PlaceAndAdvance(ref double x, double y, double height)
        {
            xPos = x;
            x += textWidth;
            yPos = y + textHeight - height / 2.0;
            return true;
        }

        public bool ApplyNoteText(SolidWorks.Interop.sldworks.INote note)
        {
            // Empty text leaves the note untouched and keeps the previous size.
            if (text.Length > 0)
            {
                if (!note.SetText(text))
                {
                    return false;
                }
                double[] array = (double[])note.GetExtent();
                // Width is the extent's x span (indices 3 and 0) widened by 30%, so 0.04 becomes
                // 0.052; height is the y span (indices 4 and 1).
                textWidth = array[3] - array[0];
                textWidth *= 1.3;
                textHeight = array[4] - array[1];
            }
            return true;
        }
    }
}
