using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Microsoft.Extensions.Logging;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;

namespace GenXData.Tests
{
    /// <summary>A temporary folder per test, data sets in it, and sources added as the program adds them.</summary>
    public abstract class DataSetTestBase : IDisposable
    {
        public const string Las = @"~VERSION INFORMATION
 VERS.                 2.0 :   CWLS LOG ASCII STANDARD -VERSION 2.0
 WRAP.                  NO :   ONE LINE PER DEPTH STEP
~WELL INFORMATION
 STRT.M          1670.0000 :   START DEPTH
 STOP.M          1669.7500 :   STOP DEPTH
 STEP.M          -0.1250   :   STEP
 NULL.           -999.25   :   NULL VALUE
 WELL.           AAAAA 1-1 :   WELL
~CURVE INFORMATION
 DEPT.M                    :   1  DEPTH
 DT  .US/F                 :   2  SONIC TRANSIT TIME
 RHOB.G/C3                 :   3  BULK DENSITY
~A  DEPTH     DT    RHOB
1670.000   123.450 2550.000
1669.875   123.450 -999.25
1669.750   -999.25 2550.000
";
        public const string Clip = "Name\tWeight\tPicked\n apple \t1.5\t2024-03-01\napricot\t2\t2024-03-02\nbanana\t\t2024-03-03\n";

        protected readonly string Dir = Path.Combine(Path.GetTempPath(), "gxd" + Guid.NewGuid().ToString("N"));

        /// <summary>What the code last reported through ExceptionHelper (it shows no dialog in tests).</summary>
        protected static string LastError;

        static DataSetTestBase()
        {
            ExceptionHelper.Silent = true;
            // The program takes the product name (the registry key of its last file) from the entry exe; the test host has none.
            typeof(Logging).GetProperty("ProductName").SetValue(null, "GenXData.Tests");
            ExceptionHelper.CustomErrorHandler += (s, e) => LastError = e.E.ToString();
            EventBus.Instance.Subscribe<LogEvent>(e => { if (e.Level == LogLevel.Error) LastError = e.Message; });
        }

        protected DataSetTestBase()
        {
            Directory.CreateDirectory(Dir);
            LastError = null;
        }

        public void Dispose()
        {
            BaseConnector.ConfigurationFileLocation = null;
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }

        protected string PathOf(string name) => Path.Combine(Dir, name);

        protected DataSourceManager NewSet()
        {
            var dm = new DataSourceManager();
            dm.CreateNewDataSet(PathOf("set.xdb"));
            return dm;
        }

        protected static async Task AddSource(DataSourceManager dm, string name, BaseConnector connector)
        {
            string errs = "";
            if (!dm.CreateDataTable(name, ref errs)) throw new InvalidOperationException(errs);
            dm.ConnectDataSource(name, connector);
            await dm.RefreshDataSourceAsync(name);
        }

        protected Task AddLas(DataSourceManager dm)
        {
            File.WriteAllText(PathOf("well.las"), Las);
            return AddSource(dm, "Well", new cLASConnector { FileOrURL = new FileSource { Path = PathOf("well.las") } });
        }

        protected static Task AddClip(DataSourceManager dm, string name = "Fruit", string text = Clip)
            => AddSource(dm, name, new cTextClipBoardConnector { OriginalData = text });
    }

    /// <summary>Drives the modal dialogs the code opens: a timer on the dialog's message loop finds the form and acts on it.</summary>
    internal static class Ui
    {
        /// <summary>The title of the dialog last acted on.</summary>
        public static string LastTitle;

        public static void WhenShown(Func<Form, bool> isIt, Func<Form, bool> act)
        {
            var timer = new Timer { Interval = 50 };
            int ticks = 0;
            timer.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Visible && isIt(x));
                if (f != null) LastTitle = f.Text;
                if ((f != null && act(f)) || ++ticks > 200)
                {
                    timer.Stop();
                    if (ticks > 200) foreach (Form open in Application.OpenForms.Cast<Form>().ToList()) open.Close();
                }
            };
            timer.Start();
        }

        /// <summary>Runs nested dialogs on a thread of their own: Mono leaves its WinForms synchronization context
        /// behind on the thread after nested modal loops, and later awaits there would never resume.</summary>
        public static void OnOwnThread(Action act)
        {
            Exception error = null;
            var thread = new System.Threading.Thread(() => { try { act(); } catch (Exception e) { error = e; } });
            thread.SetApartmentState(System.Threading.ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null) System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(error).Throw();
        }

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

        public static bool Click(Form f, string buttonText)
        {
            Button b = Find<Button>(f, x => x.Text.Replace("&", "") == buttonText && x.Enabled);
            b?.PerformClick();
            return b != null;
        }

        /// <summary>Types a path into a Mono file dialog and accepts it.</summary>
        public static void FileDialog(string path, string accept)
        {
            WhenShown(f => f.GetType().FullName.Contains("CommonDialog"), f =>
            {
                Find<ComboBox>(f, c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
                return Click(f, accept);
            });
        }

        public static T Field<T>(object o, string name)
            => (T)o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(o);
    }
}
