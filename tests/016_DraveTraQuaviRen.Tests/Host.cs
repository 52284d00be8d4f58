using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using DraveTra.QuaviRen;
using Microsoft.Win32;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.Impl.Data;
using Xunit;

// The tests share the registry, the user settings and the Windows Forms message loop.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace QuaviRen.Tests
{
    /// <summary>
    /// Connects the add-in to the stand-in application as SwHost does, on drawings the tests write;
    /// the licence server at 127.0.0.1 (nothing listens there, so the add-in runs unlicensed).
    /// </summary>
    public sealed class Host : IDisposable
    {
        public const string Options = @"HKEY_CURRENT_USER\Software\CV.ConfigurationTranslate";
        public readonly SwApplication App = new SwApplication();
        public readonly SwAddin Addin = new SwAddin();
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "QuaviRen.Tests", Guid.NewGuid().ToString("N"));
        public readonly List<string> Dialogs = new List<string>();
        /// <summary>A test's answer to a modal dialog: true when it took the dialog, else it is closed.</summary>
        public Func<Form, bool> Answer;
        private readonly Timer timer = new Timer { Interval = 100 };

        public Host(string databaseType = "Excel", Action<Host> setup = null)
        {
            Directory.CreateDirectory(Folder);
            Registry.SetValue(@"HKEY_CURRENT_USER\Software\DraveTra\DataPath", "DraveTra", Folder);
            File.WriteAllText(Path.Combine(Folder, "XLIFF_Demo.xlsx"), Workbook);
            Registry.SetValue(@"HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1");
            Registry.SetValue(Options, "DatabaseType", databaseType);
            setup?.Invoke(this);
            timer.Tick += (sender, e) =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                {
                    if (Answer != null && Answer(form))
                        continue;
                    Dialogs.Add(form.GetType().Name);
                    // Closed after this tick, so a message the form shows on closing is answered too.
                    form.BeginInvoke((Action)form.Close);
                }
            };
            timer.Start();
            Assert.True(Addin.ConnectToSW(App, 1));
        }

        /// <summary>The Excel translation database (the Office stand-in's text form): the texts
        /// per language and the language layers (language, layer, main layer, red, green, blue).
        /// The loader takes the header row from column F to its end, so it has seven columns at least.</summary>
        public const string Workbook = "[Data]\nDSTR_SAID_DE\tDSTR_SAID_EN\tDSTR_SAID_FR\tDSTR_SAID_IT\tDSTR_SAID_ES\tDSTR_SAID_NL\tDSTR_SAID_PL\nHallo\tHello\nWelt\tWorld\n[LayerLink]\nDSTR_SAID_DE\tDE\tTRUE\t0\t0\t0\nDSTR_SAID_EN\tEN\tFALSE\t0\t0\t255\n";

        public SwDocument Open(DocumentData document)
        {
            string file = Path.Combine(Folder, "Drawing" + App.Documents.Count + ".slddrw");
            using (var stream = File.Create(file))
                new XmlSerializer(typeof(DocumentData)).Serialize(stream, document);
            int errors = 0, warnings = 0;
            return (SwDocument)App.OpenDoc6(file, 3, 0, "", ref errors, ref warnings);
        }

        /// <summary>A drawing with the language layers "DE" and "EN" and the notes on its sheet.</summary>
        public static DocumentData Drawing(params NoteData[] notes)
        {
            var sheet = new SheetData { Name = "Sheet1" };
            var view = new ViewData { Name = "Drawing View1", Outline = new[] { 0.05, 0.05, 0.15, 0.15 } };
            sheet.Views.Add(view);
            sheet.Notes.AddRange(notes);
            var document = new DocumentData { Type = 3, ActiveSheet = "Sheet1" };
            document.Layers.Add(new LayerData { Name = "DE" });
            document.Layers.Add(new LayerData { Name = "EN" });
            document.Sheets.Add(sheet);
            return document;
        }

        public void Dispose()
        {
            timer.Stop();
            try { Addin.DisconnectFromSW(); } catch (Exception) { }
            try { Directory.Delete(Folder, true); } catch (Exception) { }
        }
    }
}
