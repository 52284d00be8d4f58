/*
 * Tests the Wst commands: inserting a block from the shipped block files through the wstForm
 * dialog, editing the selected block, and removing the sheet's collective Wst copy. Values are
 * entered by EnterValue through private controls found by reflection. The edit tests share
 * ShowEditWstOn, which selects the sheet's only block before calling the command, because
 * EnableEditWST and ShowEditWST work on the current selection.
 */
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DraveTra.QuaneRa;
using DraveTraLibrary;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace QuaneRa.Tests
{
    /// <summary>
    /// Wst symbols: insert from the shipped block files, edit the selected one, remove the
    /// sheet's Wst copy. Block, attribute and separator names are hidden strings (placeholders).
    /// </summary>
    [Collection("registry")]
    public class Wst
    {
        /// <summary>
        /// Reads a private instance field by name; an unknown name gives null from GetField and the
        /// test fails.
        /// </summary>
        private static T Field<T>(object owner, string name) => (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);

        /// <summary>One value "2x" and the first of the INI's Kantenangaben at the first position, then OK.</summary>
        private static void EnterValue(Form form)
        {
            // The multiplier text comes first, so that the value written into the block begins
            // with "2x".
            Field<ComboBox>(form, "singleMultiplierComboBox").Text = "2x";
            Field<ComboBox>(form, "singleValueComboBox").SelectedIndex = 0;
            Field<ComboBox>(form, "positionComboBox").SelectedIndex = 0;
            // OK writes the value into a block; the tests then read the block's attributes.
            Field<Button>(form, "okButton").PerformClick();
        }

        [Fact]
        public void ShowWstInsertsTheBlockWithTheValueAndHandsItToTheDragHelper()
        {
            using (var host = new Host())
            {
                SwDocument document = host.Open(Host.Drawing());
                host.Addin.ShowWST();
                // ShowWST returns while its form is still open, so the form is found among the
                // open forms instead of through the dialog callback.
                Form form = Application.OpenForms.OfType<wstForm>().Single();
                EnterValue(form);
                form.Close();
                BlockInstanceData block = document.Data.Sheets[0].BlockInstances.Single();
                Assert.Equal("#18942#19042", block.Block);
                // The value goes into the first attribute, starting with the multiplier from
                // EnterValue.
                Assert.Equal("2x#159220.5mm x 45deg", block.Attributes.Single(a => a.Name == "#19060").Value);
                // The second attribute stays empty, because only one value was entered.
                Assert.Equal("", block.Attributes.Single(a => a.Name == "#19090").Value);
                cDragSWXObject drag = host.Addin.GetDragSWXObject;
                // The inserted block is handed to the drag helper, so that the user can place it
                // afterwards.
                Assert.Equal(block, ((SwSketchBlockInstance)drag.DraggedBlock).Data);
            }
        }

        /// <summary>Selects the sheet's only block, opens the edit dialog on it and enters the value.</summary>
        private static SwDocument ShowEditWstOn(Host host, DocumentData drawing)
        {
            SwDocument document = host.Open(drawing);
            // Wraps the sheet's first block instance so that it can be selected through the
            // document's selection.
            var instance = new SwSketchBlockInstance(document, document.Data.Sheets[0], document.Data.Sheets[0].BlockInstances[0]);
            instance.Select(false, null);
            // With one block selected the edit command must report itself enabled, which is 1
            // here.
            Assert.Equal(1, host.Addin.EnableEditWST());
            bool entered = false;
            host.OnDialog(form =>
            {
                // once the dialog's own loop runs
                if (form is wstForm && !entered)
                    form.BeginInvoke(new System.Action(() => EnterValue(form)));
                // Set after the check, so the entry is posted only the first time the form is
                // seen.
                entered |= form is wstForm;
            });
            // Blocks until the modal dialog closes, so the block data can be read on return.
            host.Addin.ShowEditWST();
            return document;
        }

        [Fact]
        public void ShowEditWstRewritesTheSelectedBlocksValue()
        {
            using (var host = new Host())
            {
                DocumentData drawing = Host.Drawing();
                Host.AddWstBlock(drawing, "#18942#19042", 0.05, 0.1, "#19090", "1x#159221.6");
                // the add-in knows its symbols by a hidden text in the block's name
                drawing.BlockDefinitions[0].Name = drawing.Sheets[0].BlockInstances[0].Block = "#18942#19566";
                SwDocument document = ShowEditWstOn(host, drawing);
                BlockInstanceData block = document.Data.Sheets[0].BlockInstances.Single();
                // The value moves to the first attribute and the old second attribute is cleared.
                Assert.Equal("2x#159220.5mm x 45deg", block.Attributes.Single(a => a.Name == "#19060").Value);
                Assert.Equal("", block.Attributes.Single(a => a.Name == "#19090").Value);
            }
        }

        [Fact]
        public void ShowEditWstOnAnotherBlockInsertsASymbolAndLeavesThatBlock()
        {
            using (var host = new Host())
            {
                DocumentData drawing = Host.Drawing();
                Host.AddWstBlock(drawing, "#18942#19042", 0.05, 0.1, "#19090", "1x#159221.6");
                SwDocument document = ShowEditWstOn(host, drawing);
                // The block names are left as written, so the add-in does not treat the selected
                // block as one of its own.
                var blocks = document.Data.Sheets[0].BlockInstances;
                Assert.Equal("1x#159221.6", blocks[0].Attributes.Single(a => a.Name == "#19090").Value);
                // A second block is inserted with the entered value instead of the selected one
                // being changed.
                Assert.Equal("2x#159220.5mm x 45deg", blocks[1].Attributes.Single(a => a.Name == "#19060").Value);
            }
        }

        [Fact]
        public void ShowWstRemoveDeletesTheSheetsWstCopyOnly()
        {
            using (var host = new Host())
            {
                DocumentData drawing = Host.Drawing();
                Host.AddWstBlock(drawing, "#18942#19042", 0.05, 0.1, "#19060", "1x#159226.3");
                SwDocument document = host.Open(drawing);
                // Creates the sheet's collective copy, so that there is something to remove.
                host.Addin.RefreshWKSammelangabe();
                Assert.Contains(document.Data.BlockDefinitions, b => b.Name == "Sheet1BEZUGSGES");
                host.Addin.ShowWstRemove();
                Assert.DoesNotContain(document.Data.BlockDefinitions, b => b.Name == "Sheet1BEZUGSGES");
                // Only the original block instance is left on the sheet.
                Assert.Equal("#18942#19042", document.Data.Sheets[0].BlockInstances.Single().Block);
                // The confirmation question must be asked before the copy is deleted.
                Assert.Contains("Mit Funktion wird Wst-Kopie der originalen SolidWorks Symbole gelöscht. Wollen Sie fortsetzen?", host.App.Messages);
            }
        }
    }
}
