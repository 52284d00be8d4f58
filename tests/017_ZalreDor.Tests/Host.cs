/*
 * Builds a test host that connects SwAddin to an SwApplication and writes every document into a
 * fresh temporary folder. The constructor creates the folder, sets the licence server address,
 * clears the settings key, starts the dialog timer and connects. Dispose undoes these steps in
 * reverse order. While a test call is blocked in a modal dialog, the timer's ticks record that
 * dialog's text in Dialogs and answer it, using the OnDialog action when one is set.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.Win32;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

namespace ZalreDor.Tests
{
    /// <summary>
    /// Connects the add-in to the stand-in application as SwHost does (unlicensed: the licence
    /// server at 127.0.0.1 refuses), on documents the tests write; modal dialogs are answered.
    /// </summary>
    public sealed class Host : IDisposable
    {
        /// <summary>
        /// Deleted both before connecting and at Dispose, so each test starts without settings from
        /// an earlier test.
        /// </summary>
        public const string Settings = "Software\\DraveTra\\ZalreDor";
        public readonly SwApplication App = new SwApplication();
        public readonly SwAddin Addin = new SwAddin();
        /// <summary>
        /// A new GUID per host gives each test its own folder, which Dispose deletes recursively.
        /// </summary>
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "ZalreDor.Tests", Guid.NewGuid().ToString("N"));
        public readonly List<string> Dialogs = new List<string>();
        /// <summary>
        /// A WinForms timer ticks on the UI thread whenever messages are pumped, including inside a
        /// modal dialog's own loop, which is when the tests need it.
        /// </summary>
        private readonly Timer timer = new Timer { Interval = 100 };
        /// <summary>
        /// Null means the default answer: the accept button, or Close.
        /// </summary>
        private Action<Form> dialogAction;

        public Host()
        {
            Directory.CreateDirectory(Folder);
            Registry.SetValue("HKEY_CURRENT_USER\\Software\\PWNetzlizenz\\misc", "serverip", "127.0.0.1");
            // The false argument makes a missing key no error.
            Registry.CurrentUser.DeleteSubKeyTree(Settings, false);
            timer.Tick += AnswerDialogs;
            timer.Start();
            // Cookie 1; the tests cannot run if the add-in fails to connect.
            Assert.True(Addin.ConnectToSW(App, 1));
        }

        public Form1 Pane => Addin.TaskPanWinFormControl;

        /// <summary>Modal dialogs go to the action (default: their OK button, else closed).</summary>
        public void OnDialog(Action<Form> action) => dialogAction = action;

        private void AnswerDialogs(object sender, EventArgs e)
        {
            // The open forms are copied with ToList first, because answering a dialog closes it
            // and changes Application.OpenForms during the loop.
            foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
            {
                // Forms with a private msgbox_text field are recorded by that text; any other form
                // falls back to its controls' texts joined with spaces.
                Dialogs.Add(form.Text + ": " + (form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(form) ?? string.Join(" ", form.Controls.Cast<Control>().Select(c => c.Text))));
                if (dialogAction != null)
                    dialogAction(form);
                else if (form.AcceptButton != null)
                    form.AcceptButton.PerformClick();
                else
                    form.Close();
            }
        }

        public SwDocument Open(DocumentData document, string name)
        {
            // The document is written first, then opened with its own Type as the document type;
            // OpenDoc6's errors and warnings are ignored.
            string file = Path.Combine(Folder, name);
            Write(document, file);
            int errors = 0, warnings = 0;
            return (SwDocument)App.OpenDoc6(file, document.Type, 0, "", ref errors, ref warnings);
        }

        public static void Write(DocumentData document, string file)
        {
            // File.Create overwrites an existing file, so a test may rewrite a document under the
            // same name.
            using (var stream = File.Create(file))
                new XmlSerializer(typeof(DocumentData)).Serialize(stream, document);
        }

        public static PropertyData Property(string name, string value) => new PropertyData { Name = name, Value = value };

        /// <summary>A part with file properties, two configurations and a cut-list folder.</summary>
        public static DocumentData Part(params PropertyData[] properties)
        {
            // The tests read the summary entries by index: 0 title, 1 subject, 4 comments, and the
            // last entry as the save date. The part's values: PartNo 4711-01 in Default, PartNo
            // 4711-02 and Length 300 in Long, and LENGTH 120 on the single body.
            var document = new DocumentData { Type = 1, ActiveConfiguration = "Default" };
            document.Properties.AddRange(properties);
            document.Configurations.Add(new ConfigurationData { Name = "Default", Properties = { Property("PartNo", "4711-01") } });
            document.Configurations.Add(new ConfigurationData { Name = "Long", Properties = { Property("PartNo", "4711-02"), Property("Length", "300") } });
            var body = new FeatureData { Name = "Plate 40x10", Type = "SolidBodyFolder", Properties = { Property("LENGTH", "120") } };
            document.Features.Add(new FeatureData { Name = "Cut list", Type = "CutListFolder", SubFeatures = { body } });
            document.SummaryInfo.AddRange(new[] { "Bracket", "Holder", "J. Smith", "steel", "first issue", "J. Smith", "2024-01-10", "2024-02-01" });
            return document;
        }

        /// <summary>Calls one of the pane's own handlers (they are private, as the designer wires them).</summary>
        public object Call(string handler, params object[] arguments)
        {
            // Public is included so a handler made public is still found; an unknown name leaves
            // method null.
            MethodInfo method = typeof(Form1).GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
            try
            {
                return method.Invoke(Pane, arguments);
            }
            catch (TargetInvocationException ex)
            {
                // Invoke wraps what the handler throws, so the inner exception is rethrown for the
                // test to see.
                throw ex.InnerException;
            }
        }

        public T Control<T>(string name) => (T)typeof(Form1).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(Pane);

        /// <summary>
        /// The first two cells of each row except the new-row placeholder, with empty cells as
        /// null, so expected rows compare as name/value pairs.
        /// </summary>
        public List<string[]> Rows(string grid) => Control<DataGridView>(grid).Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
            .Select(r => new[] { r.Cells[0].Value?.ToString(), r.Cells[1].Value?.ToString() }).ToList();

        public void Dispose()
        {
            timer.Stop();
            Addin.DisconnectFromSW();
            Registry.CurrentUser.DeleteSubKeyTree(Settings, false);
            Directory.Delete(Folder, true);
        }
    }
}
