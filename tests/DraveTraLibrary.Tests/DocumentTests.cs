/*
 * Writes a small drawing file with two sheets, document and configuration properties, one view and
 * one note, then opens it through the host's OpenDoc6 in each test. One test expands file-name
 * tokens from that document. The other lays a 0.007 grid over the active sheet and checks which
 * cells come back free. xUnit builds a new instance per test, so each test gets its own temporary
 * file, and Dispose deletes it.
 */
using System;
using System.IO;
using DraveTraLibrary.DrawingRaster;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.sldworks;
using Xunit;

namespace DraveTraLibrary.Tests
{
    /// <summary>File names and free cells from a drawing in the host stand-in.</summary>
    public class DocumentTests : IDisposable
    {
        private readonly SwApplication host = new SwApplication();
        private readonly string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".slddrw");

        public DocumentTests()
        {
            // Sheet2 is active and is 0.07 wide and high, so a 0.007 cell gives a 10 by 10 grid.
            // The view outline spans x from 0 to 0.034 and y from 0.035 to 0.07, and the note sits
            // at 0.06, 0.06.
            File.WriteAllText(path, @"<Document>
  <Type>3</Type>
  <ActiveConfiguration>Default</ActiveConfiguration>
  <ActiveSheet>Sheet2</ActiveSheet>
  <Property Name=""Revision"" Value=""B"" />
  <Property Name=""Customer"" Value=""Smith/Sons"" />
  <Configuration Name=""Default""><Property Name=""Revision"" Value=""C"" /></Configuration>
  <Sheet Name=""Sheet1"" />
  <Sheet Name=""Sheet2"">
    <Width>0.07</Width><Height>0.07</Height>
    <View Name=""Drawing View1""><Outline><double>0</double><double>0.035</double><double>0.034</double><double>0.07</double></Outline>
      <Note Text=""1"" X=""0.06"" Y=""0.06"" /></View>
  </Sheet>
</Document>");
        }

        public void Dispose()
        {
            File.Delete(path);
        }

        private ModelDoc2 Open()
        {
            int errors = 0, warnings = 0;
            // Type 3 matches the Type element written in the file; the errors and warnings passed
            // by ref are not checked.
            return (ModelDoc2)host.OpenDoc6(path, 3, 0, "", ref errors, ref warnings);
        }

        [Fact]
        public void ResolveAllExpandsTheTokensFromTheDocument()
        {
            string name = CDlgOptionsFileformatDef.ResolveAll(Open(),
                "$PRP:\"SW-File Name\"_$PRP:\"SW-Sheet Name\"_$PRP:\"SW-Configuration Name\"_$PRP:\"Revision\"_$part.prop(\"Customer\")_$part.name()_$DATE:\"yyyy\"", true);
            string file = Path.GetFileNameWithoutExtension(path);
            // Revision comes out as C, the configuration's value, not the document's B, and the
            // slash in Smith/Sons comes back as an underscore.
            Assert.Equal(file + "_Sheet2_Default_C_Smith_Sons_" + file + "_" + DateTime.Now.Year, name);
        }

        [Fact]
        public void FreeCellsAvoidViewsNotesAndTakenCells()
        {
            var grid = new cDrawingRaster(host, (DrawingDoc)Open(), 0.007, 0.007);
            grid.ProcessCellsinViews(cDrawingRaster.CELLS_VIEWS | cDrawingRaster.CELLS_NOTES);
            double[] cell = new double[3];

            // Cell centres lie at 0.0035 plus k times 0.007. The first answer is column 5, row 8,
            // on the target's row just right of the view: cell 4 spans 0.028 to 0.035 and so
            // overlaps the view, which ends at 0.034.
            Assert.True(grid.GetFreeCellPos(new[] { 0.01, 0.06, 0.0 }, true, ref cell, 0));
            Assert.Equal(0.0385, cell[0], 6);
            Assert.Equal(0.0595, cell[1], 6);
            grid.SetCellInUse(cell[0], cell[1], true);
            // With that cell marked in use, the answer moves to column 1, row 4, the band just
            // below the view, whose bottom edge is at 0.035.
            Assert.True(grid.GetFreeCellPos(new[] { 0.01, 0.06, 0.0 }, true, ref cell, 0));
            Assert.Equal(0.0105, cell[0], 6);
            Assert.Equal(0.0315, cell[1], 6);
            // The same query with a last argument of 1 finds no cell.
            Assert.False(grid.GetFreeCellPos(new[] { 0.01, 0.06, 0.0 }, true, ref cell, 1));
            Assert.True(grid.GetFreeCellPos(new[] { 0.0595, 0.0595, 0.0 }, true, ref cell, 0));
            // Asking for the note's own cell returns a neighbour one cell step away, so the summed
            // x and y offsets equal 0.007.
            Assert.Equal(0.007, Math.Abs(cell[0] - 0.0595) + Math.Abs(cell[1] - 0.0595), 6);
        }
    }
}
