using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GenXPlotUI.Tests
{
    /// <summary>The main window on a data set in a temporary folder; its dialogs are answered by Ui.</summary>
    public abstract class MainFormTestBase : IDisposable
    {
        public const string Fruit = "Name\tWeight\tPicked\napple\t1.5\t2024-03-01\napricot\t2\t2024-03-02\nbanana\t\t2024-03-03\n";
        public const string Sales = "Region\tSales\nNorth\t10\nSouth\t20\n";

        protected readonly string Dir = Path.Combine(Path.GetTempPath(), "gxp" + Guid.NewGuid().ToString("N"));
        protected static string LastError;
        protected MainForm Main;

        static MainFormTestBase()
        {
            ExceptionHelper.Silent = true;
            // The data manager records the last file under the logging product name, the window reads it under its own.
            typeof(Logging).GetProperty("ProductName").SetValue(null, Application.ProductName);
            ExceptionHelper.CustomErrorHandler += (s, e) => LastError = e.E.ToString();
        }

        /// <summary>Closes a dialog nobody answers, so a test fails instead of hanging.</summary>
        private readonly System.Windows.Forms.Timer _watchdog = new System.Windows.Forms.Timer { Interval = 60000 };

        protected MainFormTestBase()
        {
            Directory.CreateDirectory(Dir);
            LastError = null;
            _watchdog.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                {
                    LastError = "Unanswered dialog: " + f.Text;
                    f.Close();
                }
            };
            _watchdog.Start();
        }

        public virtual void Dispose()
        {
            _watchdog.Dispose();
            if (Main != null && !Main.IsDisposed)
            {
                foreach (var plot in Main.MdiChildren.OfType<SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.frmPlotAnythingBase>())
                    plot.DoNotAskToSaveTemplate = true;
                Main.Dispose();
            }
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }

        protected string PathOf(string name) => Path.Combine(Dir, name);

        /// <summary>Writes a data set with clipboard sources (name, text pairs), as an earlier session would have.</summary>
        protected string MakeSet(string file, params string[] sources)
        {
            var dm = new DataSourceManager();
            dm.CreateNewDataSet(PathOf(file));
            for (int i = 0; i < sources.Length; i += 2)
            {
                string errs = "";
                Assert.True(dm.CreateDataTable(sources[i], ref errs), errs);
                dm.ConnectDataSource(sources[i], new cTextClipBoardConnector { OriginalData = sources[i + 1] });
                Ui.Wait(dm.RefreshDataSourceAsync(sources[i]));
            }
            dm.FinalizeDataSources(true, false);
            return PathOf(file);
        }

        /// <summary>
        /// Adds the text as a clipboard source through New Datasource: the picker (its offered connectors handed to the
        /// check), the connector's settings and the name prompt (each name in turn, refusals handed on).
        /// </summary>
        protected void AddClipboardSource(string text, Action<string[]> offered, Action<string> refused, params string[] names)
        {
            Clipboard.SetText(text);
            var picker = Ui.When<frmCreateConnector>(f =>
            {
                var list = Ui.Field<ListView>(f, "lvConnectors");
                offered?.Invoke(list.Items.Cast<ListViewItem>().Select(i => i.Text).ToArray());
                list.Items.Cast<ListViewItem>().Single(i => i.Text == "Clipboard").Selected = true;
                return Ui.Click(f, "OK");
            });
            var settings = Ui.When<frmConnectorProperties>(f => Ui.Click(f, "Finish"));
            var name = Ui.Name("Data Source Name", refused, names);
            Main.bbiNewDatasource.PerformClick();
            Ui.Pump(() => Sources.Contains(names.Last()));
            picker(); settings(); name();
        }

        /// <summary>Shows the main window, waits for its connector list, and opens the file as the command line does.</summary>
        protected MainForm Start(string file = null)
        {
            Main = new MainForm();
            Main.Show();
            Ui.Pump(() => Ui.Field<Dictionary<string, Type>>(Main, "_connectorTypes").Count > 0);
            if (file != null) Call("OpenFile", file);
            Application.DoEvents();
            return Main;
        }

        protected DataSourceManager Data => Ui.Field<DataSourceManager>(Main, "_dataMan");
        protected object Call(string method, params object[] args) => Ui.Call(Main, method, args);
        protected T Field<T>(string name) => Ui.Field<T>(Main, name);
        protected List<string> Sources => Main.kkcboTables.Properties.Items.Cast<object>().Select(o => o.ToString()).ToList();
    }

    internal static class Ui
    {
        public static T Field<T>(object o, string name)
        {
            for (var t = o.GetType(); t != null; t = t.BaseType)
            {
                var f = t.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (f != null) return (T)f.GetValue(o);
            }
            throw new MissingFieldException(o.GetType().Name, name);
        }

        public static object Call(object o, string method, params object[] args)
        {
            var m = o.GetType().GetMethods(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
                .Single(x => x.Name == method && x.GetParameters().Length == args.Length && x.GetParameters().Zip(args, (p, a) => a == null || p.ParameterType.IsInstanceOfType(a)).All(b => b));
            try { return m.Invoke(o, args); }
            catch (TargetInvocationException e) { System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw(); throw; }
        }

        /// <summary>Runs the window's message loop until the condition holds.</summary>
        public static void Pump(Func<bool> until, int ms = 30000)
        {
            var sw = Stopwatch.StartNew();
            while (!until())
            {
                if (sw.ElapsedMilliseconds > ms) throw new TimeoutException("The condition was not met in time.");
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        public static void Wait(Task t) => Pump(() => t.IsCompleted);
        public static T Wait<T>(Task<T> t) { Pump(() => t.IsCompleted); return t.Result; }

        /// <summary>
        /// Answers the next shown form that matches, from a timer on this thread's message loop (which a modal dialog
        /// keeps running); the step is tried again until it reports done (a button may still be off). The returned
        /// action checks that it ran and rethrows what failed in it.
        /// </summary>
        public static Action When(Func<Form, bool> isIt, Func<Form, bool> act)
        {
            Exception failure = null;
            bool done = false;
            var timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Visible && isIt(x));
                if (f == null) return;
                timer.Stop();
                try { done = act(f); }
                catch (Exception ex) { failure = ex; done = true; f.Close(); }
                if (!done) timer.Start();
            };
            timer.Start();
            return () =>
            {
                timer.Stop();
                if (failure != null) throw failure;
                Assert.True(done, "The expected dialog was not shown.");
            };
        }

        public static Action When(Func<Form, bool> isIt, Action<Form> act) => When(isIt, f => { act(f); return true; });

        public static Action When<T>(Action<T> act) where T : Form => When(f => f is T, f => act((T)f));
        public static Action When<T>(Func<T, bool> act) where T : Form => When(f => f is T, f => act((T)f));

        /// <summary>Answers the program's name prompt: each name in turn, the refusal shown for all but the last.</summary>
        public static Action Name(string title, Action<string> refused, params string[] names) => When(f => f.Text == title && Find<TextBox>(f, t => t.Name == "txtValue") != null, f =>
        {
            for (int i = 0; i < names.Length; i++)
            {
                Find<TextBox>(f, t => t.Name == "txtValue").Text = names[i];
                Assert.True(Click(f, "OK"));
                if (i < names.Length - 1) refused(Find<Label>(f, l => l.Name == "lblError").Text);
            }
        });

        /// <summary>Answers the next message box with the button, handing its text to the check.</summary>
        public static Action Message(string button, Action<string> text = null) => When(f => f.GetType().Name == "MessageBoxForm", f =>
        {
            text?.Invoke(Field<string>(f, "msgbox_text"));
            Assert.True(Click(f, button), "No " + button + " button.");
        });

        /// <summary>Types a path into a Mono file dialog and accepts it (or cancels with a null path).</summary>
        public static Action FileDialog(string path, string accept) => When(f => f.GetType().FullName.Contains("CommonDialog"), f =>
        {
            if (path == null) { Assert.True(Click(f, "Cancel")); return; }
            Find<ComboBox>(f, c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
            Assert.True(Click(f, accept), "No " + accept + " button.");
        });

        public static T Find<T>(Control root, Func<T, bool> match = null) where T : Control
        {
            if (root is T t && (match == null || match(t))) return t;
            foreach (Control c in root.Controls)
            {
                T found = Find(c, match);
                if (found != null) return found;
            }
            return null;
        }

        /// <summary>Sets the text of the control with the name.</summary>
        public static void Type(Form f, string name, string text) => Find<Control>(f, c => c.Name == name).Text = text;

        public static bool Click(Form f, string text)
        {
            Control b = Find<Control>(f, x => (x is ButtonBase || x is DevExpress.XtraEditors.SimpleButton) && x.Text.Replace("&", "") == text && x.Enabled);
            if (b is IButtonControl bc) bc.PerformClick();
            else if (b != null) Call(b, "OnClick", EventArgs.Empty);
            return b != null;
        }
    }
}
