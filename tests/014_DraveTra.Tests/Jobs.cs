/*
 * Drives the surface-finish add-in's commands (create, update, remove, selection, Wst refresh and
 * rebuild) against drawings that Host writes and opens, then checks the resulting sheet data,
 * notes, block definitions and the messages and dialogs the host records. Every test opens its own
 * Host in a using block, so the registry, temporary folder and INI it sets up are torn down after
 * each test. The "registry" collection keeps these tests from running alongside others that share
 * that state.
 */
using System.Linq;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace QuaneRa.Tests
{
    /// <summary>
    /// The add-in's jobs through its command callbacks on the stand-in application, unlicensed
    /// (the licence server at 127.0.0.1 refuses). Surface-finish texts and names made from hidden
    /// strings are their placeholders ("#" and the id).
    /// </summary>
    [Collection("registry")]
    public class Jobs
    {
        /// <summary>
        /// The symbol type that Host.Drawing gives each symbol it puts on the drawing view.
        /// </summary>
        private const int MachiningRequired = 1;
        private const int JisNoMachining = 7;

        /// <summary>
        /// Reads the sixth text entry of a symbol, which these tests compare with roughness values
        /// such as "6.3".
        /// </summary>
        private static string Roughness(SurfaceFinishSymbolData symbol) => symbol.Texts[5];

        [Fact]
        public void CreateSymbolsWritesMainSymbolBracketsAndTheDistinctSymbolsSorted()
        {
            using (var host = new Host())
            {
                // Two of the three symbols share 6.3, so the note is expected to hold only the two
                // distinct values.
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3"), (MachiningRequired, "1.6"), (MachiningRequired, "6.3")));
                host.Addin.CreateSymbols();
                SheetData sheet = document.Data.Sheets[0];
                // the main symbol of [MainSymbol1] at the A3 format's place, then the two others
                var placed = sheet.SFSymbols.OrderBy(s => s.X).ToList();
                Assert.Equal(new[] { "#2600", "#2601", "#2602" }, placed.Select(s => s.Name));
                // The main symbol comes first with 3.2, then the distinct values in ascending
                // order: 1.6 before 6.3, although 6.3 comes first on the drawing.
                Assert.Equal(new[] { "3.2", "1.6", "6.3" }, placed.Select(Roughness));
                // All symbols sit on one row at Y = 0.06, compared to six decimal places.
                Assert.All(placed, s => Assert.Equal(0.06, s.Y, 6));
                Assert.InRange(placed[0].X, 0.32, 0.33);
                // "(" and ")" (hidden strings) around the two symbols
                Assert.Equal(new[] { "#15504", "#15510" }, sheet.Notes.OrderBy(n => n.X).Select(n => n.Text));
                // The leftmost note lies left of the first other symbol and the rightmost lies
                // right of the last, so the two notes enclose them.
                Assert.True(sheet.Notes.Min(n => n.X) < placed[1].X && sheet.Notes.Max(n => n.X) > placed[2].X);
                // The unlicensed notice saying that only the first symbol is processed for demo
                // purposes.
                Assert.Contains("Für Demozwecke wird temporär nur das erste Symbol bearbeitet.", host.App.Messages);
            }
        }

        [Fact]
        public void CreateKeepsJisNoMachiningSymbolsThatDifferInTheirTexture()
        {
            using (var host = new Host())
            {
                // Both symbols have the same type and roughness, so only the texture set below
                // tells them apart.
                DocumentData drawing = Host.Drawing((JisNoMachining, "6.3"), (JisNoMachining, "6.3"));
                // swSFJIS_Surface_Texture_1 and _2
                drawing.Sheets[0].Views[0].SFSymbols[0].SurfaceTexture = 3;
                drawing.Sheets[0].Views[0].SFSymbols[1].SurfaceTexture = 4;
                SwDocument document = host.Open(drawing);
                host.Addin.CreateSymbols();
                // the main symbol and both others
                Assert.Equal(3, document.Data.Sheets[0].SFSymbols.Count);
            }
        }

        [Fact]
        public void UnlicensedCreateTakesOnlyTheFirstTwoSymbols()
        {
            using (var host = new Host())
            {
                // Worked case: the distinct values sort to 0.8, 1.6, 6.3, and unlicensed only the
                // first two after sorting are kept, so 6.3 is dropped although it is first on the
                // drawing.
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3"), (MachiningRequired, "1.6"), (MachiningRequired, "0.8")));
                host.Addin.CreateSymbols();
                Assert.Equal(new[] { "3.2", "0.8", "1.6" }, document.Data.Sheets[0].SFSymbols.OrderBy(s => s.X).Select(Roughness));
                // The dialog the host recorded and closed during the unlicensed run.
                Assert.Contains("#4534", host.Dialogs);
            }
        }
    
        [Fact]
        public void UpdateChangesNothingWhereItFindsNoCollectiveNoteOfItsOwn()
        {
            // It seeks the note's main symbol by a name (a hidden string) that no code writes, so
            // it finds none, not even in a note placed by Create.
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3")));
                host.Addin.Update();
                // No symbol appears on the sheet, and no "not found" message is shown either.
                Assert.Empty(document.Data.Sheets[0].SFSymbols);
                Assert.DoesNotContain("Symbol nicht gefunden.", host.App.Messages);
            }
        }

        [Fact]
        public void SecondCreateReplacesTheFirstNote()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3"), (MachiningRequired, "1.6")));
                host.Addin.CreateSymbols();
                // Running Create a second time must not add to the first result.
                host.Addin.CreateSymbols();
                // Still the main symbol and two others, with the same names as after one run.
                Assert.Equal(new[] { "#2600", "#2601", "#2602" }, document.Data.Sheets[0].SFSymbols.OrderBy(s => s.X).Select(s => s.Name));
                // The two bracket notes only, not four.
                Assert.Equal(2, document.Data.Sheets[0].Notes.Count);
            }
        }

        [Fact]
        public void RemoveAsksFirstThenDeletesTheNoteAndKeepsTheDrawingsSymbols()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3"), (MachiningRequired, "1.6")));
                host.Addin.CreateSymbols();
                host.Addin.Remove();
                // The confirmation question must be asked; the host's message handling answers it
                // so that removal goes ahead.
                Assert.Contains("Funktion entfernt die SolidWorks Symbole komplett. Wollen Sie fortsetzen?", host.App.Messages);
                Assert.Empty(document.Data.Sheets[0].SFSymbols);
                Assert.Empty(document.Data.Sheets[0].Notes);
                // The two symbols on the drawing view itself stay untouched.
                Assert.Equal(2, document.Data.Sheets[0].Views[0].SFSymbols.Count);
            }
        }

        [Fact]
        public void SelectingASymbolOfTheNoteSelectsItsEqualsOnTheDrawing()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3"), (MachiningRequired, "1.6"), (MachiningRequired, "6.3")));
                host.Addin.CreateSymbols();
                // the note's symbol of 6.3, as the selection handler hands it on
                var noteSymbol = ((object[])((SwView)document.GetFirstView()).GetSFSymbols()).Cast<SwSFSymbol>().Single(s => s.Data.Name == "#2602");
                host.Addin.ProcessSelection(noteSymbol);
                var selection = (SwSelectionMgr)document.SelectionManager;
                // Mark -1 counts selections of any mark; both 6.3 symbols of the drawing view are
                // expected, and the 1.6 one is not.
                Assert.Equal(2, selection.GetSelectedObjectCount2(-1));
                // Selected objects are numbered from 1, so indexes 1 and 2 cover both selections.
                Assert.All(new[] { 1, 2 }, i => Assert.Equal("6.3", Roughness(((SwSFSymbol)selection.GetSelectedObject6(i, -1)).Data)));
            }
        }

        [Fact]
        public void RefreshCopiesTheSheetsWstBlocksIntoOneBlockNamedAfterTheSheet()
        {
            using (var host = new Host())
            {
                DocumentData drawing = Host.Drawing();
                // Two Wst blocks at X 0.05 and 0.15, each with its value in a different attribute.
                Host.AddWstBlock(drawing, "#18942#19042", 0.05, 0.1, "#19060", "1x#159226.3");
                Host.AddWstBlock(drawing, "#18942#19042", 0.15, 0.1, "#19090", "2x#159221.6");
                SwDocument document = host.Open(drawing);
                host.Addin.RefreshWKSammelangabe();
                BlockData collective = document.Data.BlockDefinitions.Single(b => b.Name == "Sheet1BEZUGSGES");
                // Empty notes are filtered out; the remaining texts come in the order of the
                // source blocks.
                Assert.Equal(new[] { "1x#159226.3", "2x#159221.6" }, collective.Notes.Where(n => n.Text != "").Select(n => n.Text));
                BlockInstanceData placed = document.Data.Sheets[0].BlockInstances.Single(b => b.Block == "Sheet1BEZUGSGES");
                // The collective block is placed at X 0.233 and Y 0.09.
                Assert.Equal(0.233, placed.X, 6);
                Assert.Equal(0.09, placed.Y, 6);
                // The two source block instances remain on the sheet next to the copy.
                Assert.Equal(2, document.Data.Sheets[0].BlockInstances.Count(b => b.Block == "#18942#19042"));
            }
        }
    
        [Fact]
        public void RebuildRunsUpdateOnlyWhenRegenUpdateIsSet()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing((MachiningRequired, "6.3")));
                // With RegenUpdate=0 in the INI, a rebuild must not run Update, so no demo notice
                // appears.
                document.EditRebuild3();
                Assert.DoesNotContain(host.App.Messages, m => m.StartsWith("Für Demozwecke"));
                // Switches the flag in the INI file and reloads the options so that the add-in
                // sees it without reconnecting.
                System.IO.File.WriteAllText(host.IniFile, System.IO.File.ReadAllText(host.IniFile).Replace("RegenUpdate=0", "RegenUpdate=1"));
                host.Addin.GetOptions().Reload(host.IniFile, null);
                document.EditRebuild3();
                // Update has run: unlicensed, it says so before it looks for its note
                Assert.Single(host.App.Messages, m => m.StartsWith("Für Demozwecke"));
            }
        }
    }
}
