/*
 * Sets up an add-in connection for tests and tears it down again. The constructor copies the
 * shipped INI and Wst block files into a fresh temp folder, points the registry data paths and the
 * licence server setting at them, starts a timer that answers modal dialogs, and then connects.
 * Open serializes a DocumentData built by Drawing and AddWstBlock to an .slddrw file and opens it
 * in App. Dispose disconnects, puts back the data-path values read when the Host was created, and
 * deletes the folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using DraveTra.QuaneRa;
using Microsoft.Win32;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace QuaneRa.Tests
{
    /// <summary>
    /// Connects the add-in to the stand-in application as SwHost does, with its shipped INI in a
    /// data folder of its own, on drawings the tests write.
    /// </summary>
    public sealed class Host : IDisposable
    {
        private const string DataPaths = @"HKEY_CURRENT_USER\Software\DraveTra\DataPath";
        public readonly SwApplication App = new SwApplication();
        public readonly SwAddin Addin = new SwAddin();
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "QuaneRa.Tests", Guid.NewGuid().ToString("N"));
        private readonly Timer timer = new Timer { Interval = 100 };
        /// <summary>
        /// These values are read in the field initializers, before the constructor overwrites them,
        /// so Dispose can write the earlier values back or delete values that were absent.
        /// </summary>
        private readonly object savedIniPath = Registry.GetValue(DataPaths, "QuaneRa", null);
        private readonly object savedBlockPath = Registry.GetValue(DataPaths, "#7058", null);
        /// <summary>
        /// Null selects the default answers in AnswerDialogs; OnDialog replaces them for every
        /// later dialog.
        /// </summary>
        private Action<Form> dialogAction;

        /// <summary>Modal dialogs (message boxes too) seen while the add-in ran.</summary>
        public readonly List<string> Dialogs = new List<string>();

        public Host()
        {
            Directory.CreateDirectory(Folder);
            string shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data");
            // File.Copy fails if the target exists, which the fresh GUID-named folder rules out.
            File.Copy(Path.Combine(shipped, "QuaneRa.ini"), IniFile);
            Directory.CreateDirectory(BlockFolder);
            foreach (string block in Directory.GetFiles(Path.Combine(shipped, "Wst")))
                File.Copy(block, Path.Combine(BlockFolder, Path.GetFileName(block)));
            // The licence server on this machine (it refuses); a port set by a test running beside is kept.
            if (!Convert.ToString(Registry.GetValue(@"HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "")).StartsWith("127.0.0.1"))
                Registry.SetValue(@"HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1");
            // These values are in place before ConnectToSW, since the add-in reads its INI when it
            // connects.
            Registry.SetValue(@"HKEY_CURRENT_USER\Software\DraveTra", "iniFile", "QuaneRa.ini");
            Registry.SetValue(DataPaths, "QuaneRa", Folder);
            Registry.SetValue(DataPaths, "#7058", BlockFolder);
            // The timer starts before connecting so that any dialog the connect opens gets
            // answered. A WinForms timer ticks only while messages are pumped, as they are inside
            // a modal loop.
            timer.Tick += AnswerDialogs;
            timer.Start();
            Assert.True(Addin.ConnectToSW(App, 1));
        }

        public string BlockFolder => Path.Combine(Folder, "Wst");

        public string IniFile => Path.Combine(Folder, "QuaneRa.ini");

        /// <summary>Modal dialogs are handed to the action (default: OK, as SwHost --ok).</summary>
        public void OnDialog(Action<Form> action)
        {
            dialogAction = action;
        }

        private void AnswerDialogs(object sender, EventArgs e)
        {
            // ToList copies the open forms first, because answering a form closes it and changes
            // Application.OpenForms during the loop. A form still open at the next tick is handled
            // and logged again.
            foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
            {
                Dialogs.Add(form.Text);
                // Answers are tried in this order: the custom action, else the accept button, else
                // any nested OK button, else a plain close.
                if (dialogAction != null)
                    dialogAction(form);
                else if (form.AcceptButton != null)
                    form.AcceptButton.PerformClick();
                else if (OkButton(form) != null)
                    OkButton(form).PerformClick();
                else
                    form.Close();
            }
        }

        /// <summary>The dialog's button that closes it with OK.</summary>
        public static Button OkButton(Control control)
        {
            // Searches depth-first through nested containers and returns the first button whose
            // DialogResult is OK, or null if there is none.
            foreach (Control child in control.Controls)
            {
                if (child is Button button && button.DialogResult == DialogResult.OK)
                    return button;
                Button inner = OkButton(child);
                if (inner != null)
                    return inner;
            }
            return null;
        }

        public SwDocument Open(DocumentData document)
        {
            // The file is named after the count of App.Documents, for example Drawing0.slddrw when
            // no document is open.
            string file = Path.Combine(Folder, "Drawing" + App.Documents.Count + ".slddrw");
            using (FileStream stream = File.Create(file))
                new XmlSerializer(typeof(DocumentData)).Serialize(stream, document);
            int errors = 0, warnings = 0;
            // Type 3 is the drawing type that Drawing also sets; the errors and warnings are not
            // checked.
            return (SwDocument)App.OpenDoc6(file, 3, 0, "", ref errors, ref warnings);
        }

        /// <summary>An A3 drawing; its view holds surface-finish symbols of the given type and
        /// roughness (swSFSymType_e, maximum roughness).</summary>
        public static DocumentData Drawing(params (int type, string roughness)[] symbols)
        {
            var sheet = new SheetData { Name = "Sheet1" };
            var view = new ViewData { Name = "Drawing View1" };
            // Each symbol is placed 0.02 above the one before it: the first at y 0.12, the second
            // at 0.14.
            double y = 0.1;
            foreach (var (type, roughness) in symbols)
            {
                var symbol = new SurfaceFinishSymbolData { Symbol = type, X = 0.1, Y = y += 0.02 };
                // the maximum roughness (swSFSymbolMaximumRoughness)
                symbol.Texts.AddRange(new[] { "", "", "", "", "", roughness });
                view.SFSymbols.Add(symbol);
            }
            sheet.Views.Add(view);
            var document = new DocumentData { Type = 3, ActiveSheet = "Sheet1" };
            document.Sheets.Add(sheet);
            return document;
        }

        /// <summary>A Wst block placed on the drawing's sheet with one attribute set, its definition
        /// read from the shipped block file.</summary>
        public static void AddWstBlock(DocumentData drawing, string block, double x, double y, string tag, string value)
        {
            // A block's definition is added only once per drawing, and later instances reuse it.
            if (!drawing.BlockDefinitions.Any(b => b.Name == block))
            {
                string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Wst", block);
                using (FileStream stream = File.OpenRead(file))
                {
                    var definition = (BlockData)new XmlSerializer(typeof(BlockData)).Deserialize(stream);
                    // The definition takes its file name as its name, which is the name instances
                    // refer to.
                    definition.Name = block;
                    drawing.BlockDefinitions.Add(definition);
                }
            }
            var instance = new BlockInstanceData { Block = block, X = x, Y = y };
            instance.Attributes.Add(new PropertyData { Name = tag, Value = value });
            drawing.Sheets[0].BlockInstances.Add(instance);
        }

        public void Dispose()
        {
            timer.Stop();
            Addin.DisconnectFromSW();
            Restore("QuaneRa", savedIniPath);
            Restore("#7058", savedBlockPath);
            Directory.Delete(Folder, true);
        }

        private static void Restore(string name, object value)
        {
            // A value that existed is written back. One that did not is deleted, and a missing key
            // is tolerated.
            if (value != null)
                Registry.SetValue(DataPaths, name, value);
            else
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\DraveTra\DataPath", true))
                    key?.DeleteValue(name, false);
        }
    }
}
