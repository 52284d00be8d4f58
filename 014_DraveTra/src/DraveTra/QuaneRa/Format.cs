/*
 * Holds placement and layout settings for symbols on a drawing: a SolidWorks paper size with width
 * and height, an X/Y position, an alignment code and how symbols are split over lines. Init is the
 * only way to set them. It checks each argument in turn, shows an error message box and returns
 * false at the first bad value, and the read-only properties then hand back the stored values.
 * Before any Init call the fields keep the defaults below.
 */
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using System.Windows.Forms;
using DraveTraLibrary;
namespace DraveTra.QuaneRa
{
    public class Format
    {
        /// <summary>
        /// Defaults before Init: user-defined paper size, zero width, height and position,
        /// alignment 1, no splitting, at most 4 symbols per line, and upward ordering off.
        /// </summary>
        private swDwgPaperSizes_e m_iPaperSize = swDwgPaperSizes_e.swDwgPapersUserDefined;
        private double m_dPaperWidth, m_dPaperHeight, m_dXPos, m_dYPos;
        private int m_iAlign = 1;
        private bool m_bSplitSymbolsOverMultipleLines;
        private int m_iSplitSymbolsMaxNumbersSymbolsPerLine = 4;
        private bool m_bSplittedSymbolsAreOrderedUpwards;

        /// <summary>
        /// Checks run in argument order and each field is written right after its own check. A
        /// false return can therefore leave earlier fields already updated: a negative ypos returns
        /// false after paper size, width, height and XPos were stored. Paper width and height are
        /// stored without any check.
        /// </summary>
        public bool Init(int papersize, double dPaperWidth, double dPaperHeight,
            double xpos, double ypos, int align, bool bSplitSymbolsOverMultipleLines,
            int iSplitSymbolsMaxNumbersSymbolsPerLine, bool bSplitUpwards)
        {
            // Accepts 0 through 12 inclusive, then casts the number straight to swDwgPaperSizes_e.
            if ((papersize < 0 | papersize > 12))
            {
                MessageBox.Show("Value for this parameter is out of valid range", "PWDimensionTolerance::Format::Init",
                MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }
            m_iPaperSize = (swDwgPaperSizes_e)papersize;
            m_dPaperWidth = dPaperWidth;
            m_dPaperHeight = dPaperHeight;

            if ((xpos < 0))
            {
                MessageBox.Show("Value for this parameter is out of valid range", "PWDimensionTolerance::Format::Init",
                MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }
            m_dXPos = xpos;
            if ((ypos < 0))
            {
                MessageBox.Show("Value for this parameter is out of valid range", "PWDimensionTolerance::Format::Init",
                MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }
            m_dYPos = ypos;
            // Only 1 and 2 are accepted as alignment codes.
            if ((align < 1 | align > 2))
            {
                MessageBox.Show("Value for this parameter is out of valid range", "PWDimensionTolerance::Format::Init",
                MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }
            m_iAlign = align;
            m_bSplitSymbolsOverMultipleLines = bSplitSymbolsOverMultipleLines;
            // A count below 1 is an error only when splitting is requested; otherwise it is
            // replaced by the default. For example, (0, false) stores 4, while (0, true) fails and
            // keeps the previous count.
            if ((iSplitSymbolsMaxNumbersSymbolsPerLine < 1))
            {
                if (m_bSplitSymbolsOverMultipleLines == true)
                {
                    MessageBox.Show("Value for this parameter is out of valid range", "PWDimensionTolerance::Format::Init",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
                iSplitSymbolsMaxNumbersSymbolsPerLine = 4;
            }
            m_iSplitSymbolsMaxNumbersSymbolsPerLine = iSplitSymbolsMaxNumbersSymbolsPerLine;
            m_bSplittedSymbolsAreOrderedUpwards = bSplitUpwards;
            return true;
        }
        public swDwgPaperSizes_e PaperSize
        {
            get { return m_iPaperSize; }
        }
        public double PaperWidth
        {
            get { return m_dPaperWidth; }
        }
        public double PaperHeight
        {
            get { return m_dPaperHeight; }
        }
        public double XPos
        {
            get { return m_dXPos; }
        }
        public double YPos
        {
            get { return m_dYPos; }
        }
        public int Align
        {
            get { return m_iAlign; }
        }
        public bool SplitSymbolsOverMultipleLines
        {
            get { return m_bSplitSymbolsOverMultipleLines; }
        }
        /// <summary>
        /// At least 1 after every successful Init, even when splitting is off.
        /// </summary>
        public int SplitSymbolsMaxNumbersSymbolsPerLine
        {
            get { return m_iSplitSymbolsMaxNumbersSymbolsPerLine; }
        }
        public bool SplitUpwards
        {
            get { return m_bSplittedSymbolsAreOrderedUpwards; }
        }
    }
}
