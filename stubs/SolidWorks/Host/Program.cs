// SwHost: does the SolidWorks host's part for an add-in on the stand-in application
// (stubs/SolidWorks): loads the add-in, connects it, opens documents, calls command callbacks by
// name, closes an open PropertyManager page and the add-in's dialogs with OK (--ok), saves the documents the add-in changed,
// prints what the add-in registered and changed, and disconnects it.
//   SwHost <addin.dll> [--open <document>]... [--run <callback>]... [--ok] [--show]
//   SwHost --register   (writes the keys an installation writes)
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Win32;
using SolidWorks.Interop.Impl;
using SolidWorks.Interop.swpublished;

namespace SwHost
{
    public static class Program
    {
        private const int Cookie = 1;

        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length == 1 && args[0] == "--register")
                return Register();
            if (args.Length == 0 || args[0].StartsWith("--"))
            {
                Console.Error.WriteLine("usage: SwHost <addin.dll> [--open <document>]... [--run <callback>]... [--ok] [--show] | SwHost --register");
                return 2;
            }
            var open = new List<string>();
            var run = new List<string>();
            bool ok = false, show = false;
            for (int i = 1; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--open": open.Add(args[++i]); break;
                    case "--run": run.Add(args[++i]); break;
                    case "--ok": ok = true; break;
                    case "--show": show = true; break;
                    default: Console.Error.WriteLine("unknown argument " + args[i]); return 2;
                }
            }

            Assembly assembly = Assembly.LoadFrom(Path.GetFullPath(args[0]));
            Type addinType = assembly.GetTypes().FirstOrDefault(t => t.IsClass && !t.IsAbstract && typeof(ISwAddin).IsAssignableFrom(t)
                && t.GetCustomAttributes(typeof(ComVisibleAttribute), false).Cast<ComVisibleAttribute>().Any(a => a.Value));
            if (addinType == null)
            {
                Console.Error.WriteLine("no COM-visible class implementing SwAddin in " + args[0]);
                return 1;
            }
            if (ok)
                AnswerDialogs();
            var app = new SwApplication();
            var addin = (ISwAddin)Activator.CreateInstance(addinType);
            bool connected = addin.ConnectToSW(app, Cookie);
            Console.WriteLine("ConnectToSW " + addinType.FullName + ": " + connected);
            PrintRegistrations(app);

            foreach (string document in open)
            {
                int errors = 0, warnings = 0;
                object opened = app.OpenDoc6(document, 0, 0, "", ref errors, ref warnings);
                Console.WriteLine("open " + document + ": " + (opened == null ? "error " + errors : "ok"));
            }
            object callbacks = app.AddinCallbacks.TryGetValue(Cookie, out object target) ? target : addin;
            foreach (string callback in run)
            {
                MethodInfo method = callbacks.GetType().GetMethods().FirstOrDefault(m => string.Equals(m.Name, callback, StringComparison.OrdinalIgnoreCase) && m.GetParameters().Length == 0);
                if (method == null)
                {
                    Console.WriteLine("run " + callback + ": no such callback");
                    continue;
                }
                object result;
                try
                {
                    result = method.Invoke(callbacks, null);
                }
                catch (TargetInvocationException ex)
                {
                    // as SolidWorks: the add-in's error is reported and the host goes on
                    Console.WriteLine("run " + callback + " failed: " + ex.InnerException.Message);
                    continue;
                }
                Console.WriteLine("run " + callback + (result == null ? "" : ": " + result));
            }
            if (show)
                ShowWindows(app);
            SwPropertyManagerPage page = app.Pages.LastOrDefault(p => p.Shown);
            if (page != null)
            {
                PrintPage(page);
                if (ok)
                {
                    page.Close(true);
                    Console.WriteLine("page " + page.Title + " closed with OK");
                }
            }
            foreach (SwDocument document in app.Documents.Where(d => d.Dirty).ToList())
            {
                document.SaveTo(document.PathName);
                Console.WriteLine("saved " + document.PathName);
            }
            foreach (SwDocument document in app.Documents)
                PrintDocument(document);
            foreach (string message in app.Messages)
                Console.WriteLine("message: " + message);
            foreach (string macro in app.MacroRuns)
                Console.WriteLine("macro run: " + macro);
            try
            {
                Console.WriteLine("DisconnectFromSW: " + addin.DisconnectFromSW());
            }
            catch (Exception ex)
            {
                Console.WriteLine("DisconnectFromSW failed: " + (ex.InnerException ?? ex).Message);
            }
            return connected ? 0 : 1;
        }

        /// <summary>With --ok, a modal dialog that the add-in opens is answered once with its OK
        /// (accept) button, or closed where it has none, as the user would; after the timer's tick,
        /// so a message the dialog shows on closing is answered by a later tick. The library's
        /// progress window (FormProgress) is left alone: it closes itself when its work ends.</summary>
        private static void AnswerDialogs()
        {
            var timer = new Timer { Interval = 200 };
            var answered = new HashSet<Form>();
            timer.Tick += (sender, e) =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.GetType().FullName != "DraveTraLibrary.FormProgress" && answered.Add(f)).ToList())
                {
                    Console.WriteLine("dialog " + form.Text + " answered with OK");
                    form.BeginInvoke((Action)(() =>
                    {
                        if (form.AcceptButton != null)
                            form.AcceptButton.PerformClick();
                        else if (OkButton(form) != null)
                            OkButton(form).PerformClick();
                        else
                            form.Close();
                    }));
                }
            };
            timer.Start();
        }

        /// <summary>A button of the dialog that closes it with OK, where it names none as its accept button.</summary>
        private static Button OkButton(Control control)
        {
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

        private static void PrintDocument(SwDocument document)
        {
            Console.WriteLine("document " + document.PathName);
            foreach (var sheet in document.Data.Sheets)
            {
                foreach (var table in sheet.Tables)
                {
                    Console.WriteLine("  sheet " + sheet.Name + " table " + table.Name);
                    foreach (var row in table.Rows)
                        Console.WriteLine("    " + (row.Hidden ? "(hidden) " : "") + string.Join(" | ", row.Cells));
                }
            }
        }

        private static void PrintPage(SwPropertyManagerPage page)
        {
            Console.WriteLine("page " + page.Title);
            foreach (SwPropertyManagerPageControl control in page.Controls)
                Console.WriteLine("  control " + control.Id + " " + control.Caption + (control.Text != "" ? " text=" + control.Text : "") + (control.Checked ? " checked" : "") + (control.CurrentSelection >= 0 ? " selection=" + control.CurrentSelection : ""));
        }

        private static void PrintRegistrations(SwApplication app)
        {
            var manager = (SwCommandManager)app.GetCommandManager(Cookie);
            foreach (SwCommandGroup group in manager.Groups.Values)
            {
                Console.WriteLine("command group " + group.UserId + " " + group.Title);
                foreach (var item in group.Items)
                    Console.WriteLine("  command " + item.name + " -> " + item.callback + " (enable " + item.enable + ")");
            }
            foreach (SwCommandTab tab in manager.Tabs)
                Console.WriteLine("command tab " + tab.Name + " for document type " + tab.DocType);
            foreach (string menu in app.MenuItems)
                Console.WriteLine("menu " + menu);
            foreach (SwPropertyManagerPage page in app.Pages)
                Console.WriteLine("page " + page.Title + " (" + page.Controls.Count() + " controls)");
        }

        /// <summary>Writes the keys a SolidWorks installation writes, for programs that look for
        /// the installed releases before they start it.</summary>
        private static int Register()
        {
            var app = new SwApplication();
            int major = int.Parse(app.RevisionNumber().Split('.')[0]);
            string year = (1992 + major).ToString();
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\SolidWorks\SOLIDWORKS " + year + @"\Setup"))
                key.SetValue("SolidWorks Folder", AppDomain.CurrentDomain.BaseDirectory);
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\SolidWorks\SldWorks.Application." + major))
                key.SetValue("", "SldWorks.Application");
            using (RegistryKey key = Registry.ClassesRoot.CreateSubKey(@"SldWorks.Application." + major + @"\CLSID"))
                key.SetValue("", typeof(SwApplication).GUID.ToString("B"));
            Console.WriteLine("registered SOLIDWORKS " + year + " (" + app.RevisionNumber() + ")");
            return 0;
        }

        /// <summary>Shows the controls the add-in handed to the host in a plain window.</summary>
        private static void ShowWindows(SwApplication app)
        {
            var controls = app.HostedControls.ToList();
            if (controls.Count == 0)
                return;
            var form = new Form { Text = "SwHost", Width = 800, Height = 600 };
            foreach (Control control in controls)
            {
                control.Dock = DockStyle.Fill;
                form.Controls.Add(control);
            }
            Application.Run(form);
        }
    }
}
