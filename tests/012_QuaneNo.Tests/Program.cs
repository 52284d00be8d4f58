using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;
using DraveTraLibrary;
using Microsoft.Win32;
using SolidWorks.Interop.Impl.Data;

// The tests share the program's registry settings, so they run one after the other.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace QuaneNo.Tests
{
    /// <summary>
    /// Starts the program's main form as Program.Main does (unlicensed: the licence server at
    /// 127.0.0.1 is not running), answers its message boxes with their first button, and writes
    /// the SolidWorks documents the tests work on.
    /// </summary>
    public sealed class Program : IDisposable
    {
        public const string SettingsKey = @"SOFTWARE\DraveTra\GPP\FileManager\Settings";
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "QuaneNo.Tests", Guid.NewGuid().ToString("N"));
        public readonly List<string> Messages = new List<string>();
        /// <summary>The files the next open/save dialogs are answered with.</summary>
        public readonly Queue<string> FileAnswers = new Queue<string>();
        /// <summary>Answers a dialog of the program's own (true when it did); each dialog once.</summary>
        public Func<Form, bool> OnDialog;
        private readonly HashSet<Form> answered = new HashSet<Form>();
        public FormMain Form;
        public FilePropControl Control;
        private readonly Timer timer = new Timer { Interval = 100 };

        /// <summary>The settings as a first start leaves them (grid mode or rule mode).</summary>
        public Program(bool gridMode = true, params string[] args) : this(gridMode, null, args)
        {
        }

        /// <summary>Starts with the given INI file as the rule file (rule mode).</summary>
        public Program(bool gridMode, string iniFile, params string[] args)
        {
            Directory.CreateDirectory(Folder);
            Registry.SetValue(@"HKEY_CURRENT_USER\Software\PWNetzlizenz\misc", "serverip", "127.0.0.1");
            Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, false);
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(SettingsKey))
            {
                key.SetValue("mode_user", gridMode ? 1 : 0, RegistryValueKind.DWord);
                // All three grids are loaded (the configuration and cut-list panes start paused).
                key.SetValue("config_properties_pause", 0, RegistryValueKind.DWord);
                key.SetValue("cutlist_properties_pause", 0, RegistryValueKind.DWord);
                // Edits are allowed and asked for (the preview mode starts on).
                key.SetValue("preview_mode", 0, RegistryValueKind.DWord);
                if (iniFile != null)
                    key.SetValue("INIFile", iniFile);
            }
            timer.Tick += AnswerDialogs;
            timer.Start();
            Form = new FormMain(args);
            Control = Get<FilePropControl>(Form, "_wcFileProp");
        }

        public void Dispose()
        {
            timer.Stop();
            Form.Dispose();
            Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, false);
            if (!Directory.Exists(Folder))
                return;
            foreach (string file in Directory.GetFiles(Folder, "*", SearchOption.AllDirectories))
                File.SetAttributes(file, FileAttributes.Normal);
            Directory.Delete(Folder, true);
        }

        /// <summary>Modal message boxes are answered with their first button; the progress
        /// dialogs close themselves when their work is done.</summary>
        private void AnswerDialogs(object sender, EventArgs e)
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && !(f is FormProgress)).ToList())
            {
                if (answered.Contains(form))
                    continue;
                if (OnDialog != null && OnDialog(form))
                {
                    answered.Add(form);
                    continue;
                }
                // Mono's file dialogs: the file name is typed and Open/Save pressed.
                FieldInfo owner = form.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic).FirstOrDefault(f => typeof(FileDialog).IsAssignableFrom(f.FieldType) || f.FieldType == typeof(CommonDialog));
                if (owner?.GetValue(form) is FileDialog dialog && FileAnswers.Count > 0)
                {
                    Get<ComboBox>(dialog, "fileNameComboBox").Text = FileAnswers.Dequeue();
                    Get<Button>(dialog, "openSaveButton").PerformClick();
                    continue;
                }
                // Mono's message box keeps its text in a field (it draws it itself).
                FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                Messages.Add(text != null ? (string)text.GetValue(form) : form.Text);
                Button first = form.Controls.OfType<Button>().OrderBy(b => b.Left).FirstOrDefault();
                if (first != null)
                    first.PerformClick();
                else
                    form.Close();
            }
        }

        public T Get<T>(string name) => Get<T>(Control, name);

        public static T Get<T>(object owner, string name)
        {
            for (Type type = owner.GetType(); type != null; type = type.BaseType)
            {
                FieldInfo field = type.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (field != null)
                    return (T)field.GetValue(owner);
            }
            throw new MissingFieldException(owner.GetType().Name, name);
        }

        /// <summary>Calls a handler or method of the control by name.</summary>
        public object Call(string name, params object[] args)
        {
            MethodInfo method = typeof(FilePropControl).GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
                .First(m => m.Name == name && m.GetParameters().Length == args.Length);
            try
            {
                return method.Invoke(Control, args);
            }
            catch (TargetInvocationException ex)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
        }

        public void Click(string handler) => Call(handler, null, EventArgs.Empty);

        /// <summary>A part with file properties, two configurations (with their own properties)
        /// and a cut-list item.</summary>
        public string Part(string name, string material = "Steel")
        {
            DocumentData data = new DocumentData { Type = 1, ActiveConfiguration = "Default" };
            data.Properties.Add(new PropertyData { Name = "Material", Value = material });
            data.Properties.Add(new PropertyData { Name = "Description", Value = "Plate " + name });
            ConfigurationData first = new ConfigurationData { Name = "Default" };
            first.Properties.Add(new PropertyData { Name = "PartNo", Value = name + "-1" });
            ConfigurationData second = new ConfigurationData { Name = "Long" };
            second.Properties.Add(new PropertyData { Name = "PartNo", Value = name + "-2" });
            data.Configurations.Add(first);
            data.Configurations.Add(second);
            FeatureData item = new FeatureData { Name = "Cut-List-Item1", Type = "SolidBodyFolder" };
            item.Properties.Add(new PropertyData { Name = "LENGTH", Value = "100" });
            data.Features.Add(new FeatureData { Name = "Cut list", Type = "CutListFolder", SubFeatures = { item } });
            return Write(Path.Combine(Folder, name + ".sldprt"), data);
        }

        public static string Write(string file, DocumentData data)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            using (FileStream stream = File.Create(file))
                new XmlSerializer(typeof(DocumentData)).Serialize(stream, data);
            return file;
        }

        public static DocumentData Read(string file)
        {
            using (FileStream stream = File.OpenRead(file))
                return (DocumentData)new XmlSerializer(typeof(DocumentData)).Deserialize(stream);
        }
    }
}
