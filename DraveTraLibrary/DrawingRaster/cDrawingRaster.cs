using System;
using SolidWorks.Interop.sldworks;

namespace DraveTraLibrary.DrawingRaster
{
    /// <summary>A grid of cells over the current sheet of a drawing, for placing notes where
    /// nothing else is: ProcessCellsinViews marks the cells that the sheet's objects cover as in
    /// use, GetFreeCellPos finds a free cell near a point, SetCellInUse takes a cell. Sheet
    /// coordinates in metres, origin at the sheet's lower left corner.</summary>
    public class cDrawingRaster
    {
        /// <summary>What ProcessCellsinViews marks as in use (flags, combined with Or).</summary>
        public const int CELLS_VIEWS = 1;
        public const int CELLS_NOTES = 2;
        public const int CELLS_DIMENSIONS = 4;
        public const int CELLS_TABLES = 8;
        public const int CELLS_BORDER = 16;

        private readonly double cellHeight;
        private readonly double cellWidth;
        private readonly int columns;
        private readonly DrawingDoc drawing;
        private readonly bool[,] inUse;
        private readonly int rows;

        public cDrawingRaster(SldWorks swApp, DrawingDoc drawing, double cellW = 0.007, double cellH = 0.007)
        {
            this.drawing = drawing;
            cellWidth = cellW;
            cellHeight = cellH;
            double width = 0, height = 0;
            Sheet sheet = drawing.GetCurrentSheet() as Sheet;
            if (sheet != null)
                sheet.GetSize(ref width, ref height);
            columns = Math.Max(1, (int)Math.Floor(width / cellW));
            rows = Math.Max(1, (int)Math.Floor(height / cellH));
            inUse = new bool[columns, rows];
        }

        /// <summary>The centre of the nearest free cell to point (x, y[, z]) in cell: x, y, z (z of
        /// the point). With nearest false, the first free cell from the top left. maxDistance
        /// limits the search to that many cells around the point (0: the whole sheet). False when
        /// no cell is free.</summary>
        public bool GetFreeCellPos(double[] point, bool nearest, ref double[] cell, int maxDistance)
        {
            int pointColumn = Column(point[0]);
            int pointRow = Row(point[1]);
            int bestColumn = -1, bestRow = -1;
            double bestDistance = double.MaxValue;
            for (int row = rows - 1; row >= 0; row--)
            {
                for (int column = 0; column < columns; column++)
                {
                    if (inUse[column, row])
                        continue;
                    if (maxDistance > 0 && Math.Max(Math.Abs(column - pointColumn), Math.Abs(row - pointRow)) > maxDistance)
                        continue;
                    if (!nearest)
                        return Centre(column, row, point, ref cell);
                    double dx = (column + 0.5) * cellWidth - point[0];
                    double dy = (row + 0.5) * cellHeight - point[1];
                    double distance = dx * dx + dy * dy;
                    if (distance < bestDistance)
                    {
                        bestDistance = distance;
                        bestColumn = column;
                        bestRow = row;
                    }
                }
            }
            return bestColumn >= 0 && Centre(bestColumn, bestRow, point, ref cell);
        }

        /// <summary>Marks the cells covered by the current sheet's objects of the kinds in
        /// flags (CELLS_...) as in use.</summary>
        public void ProcessCellsinViews(int flags)
        {
            if ((flags & CELLS_BORDER) != 0)
            {
                for (int column = 0; column < columns; column++)
                    inUse[column, 0] = inUse[column, rows - 1] = true;
                for (int row = 0; row < rows; row++)
                    inUse[0, row] = inUse[columns - 1, row] = true;
            }
            // The first view is the sheet itself: its tables are the sheet's, its outline is the sheet.
            View sheetView = drawing.GetFirstView() as View;
            for (View view = sheetView; view != null; view = view.GetNextView() as View)
            {
                double[] outline = view == sheetView ? null : view.GetOutline() as double[];
                if ((flags & CELLS_VIEWS) != 0 && outline != null)
                    MarkArea(outline[0], outline[1], outline[2], outline[3]);
                if ((flags & CELLS_NOTES) != 0)
                    for (Note note = view.GetFirstNote() as Note; note != null; note = note.GetNext() as Note)
                        MarkAnnotation(note.GetAnnotation());
                if ((flags & CELLS_DIMENSIONS) != 0)
                    for (DisplayDimension dimension = view.GetFirstDisplayDimension5() as DisplayDimension; dimension != null; dimension = dimension.GetNext3())
                        MarkAnnotation(dimension.GetAnnotation());
                if ((flags & CELLS_TABLES) != 0)
                    for (TableAnnotation table = view.GetFirstTableAnnotation(); table != null; table = table.GetNext())
                        MarkAnnotation(table.GetAnnotation());
            }
        }

        /// <summary>Marks the cell at (x, y) as in use or free; points off the sheet are ignored.</summary>
        public void SetCellInUse(double x, double y, bool used)
        {
            int column = Column(x);
            int row = Row(y);
            if (column >= 0 && column < columns && row >= 0 && row < rows)
                inUse[column, row] = used;
        }

        private bool Centre(int column, int row, double[] point, ref double[] cell)
        {
            cell = new[] { (column + 0.5) * cellWidth, (row + 0.5) * cellHeight, point.Length > 2 ? point[2] : 0.0 };
            return true;
        }

        private int Column(double x)
        {
            return (int)Math.Floor(x / cellWidth);
        }

        private void MarkAnnotation(Annotation annotation)
        {
            double[] position = annotation == null ? null : annotation.GetPosition() as double[];
            if (position != null)
                SetCellInUse(position[0], position[1], true);
        }

        private void MarkArea(double xMin, double yMin, double xMax, double yMax)
        {
            for (int column = Math.Max(0, Column(xMin)); column <= Math.Min(columns - 1, Column(xMax)); column++)
                for (int row = Math.Max(0, Row(yMin)); row <= Math.Min(rows - 1, Row(yMax)); row++)
                    inUse[column, row] = true;
        }

        private int Row(double y)
        {
            return (int)Math.Floor(y / cellHeight);
        }
    }
}
