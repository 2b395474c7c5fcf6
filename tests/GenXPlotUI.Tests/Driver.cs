/*
 * Main writes any requested last-file setting, starts a 100 ms timer and then invokes the
 * program's private Program.Main, which runs the application's message loop on this thread. On
 * each tick Step looks at the visible forms and answers the first match, in this order: the start
 * dialog, a message box, a file dialog. Only when the main window is the only form left does it
 * report. Report prints the state and exits with code 0; Step exits with code 2 after 90 seconds.
 * "closed" is printed only if the program's Main returns by itself.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraBars;
using Microsoft.VisualBasic;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;

namespace GenXPlotUI.Tests
{
    /// <summary>
    /// Runs the program's own Program.Main in a child process started by StartTests, so the program sees its own
    /// command line and finds the plug-ins beside it. GXP_DRIVER names the start dialog's choice (New, Browse,
    /// Recent, Close), or with a file argument Plugin (open the first plug-in of the New menu) or nothing (report); GXP_FILE is the file the open dialog takes
    /// and GXP_RECENT the recorded last file. A timer answers the dialogs and prints what the window then shows.
    /// </summary>
    public static class Driver
    {
        private static string _scenario;
        private static bool _chosen;
        private static DateTime _started;
        private static bool _hasFile;

        [STAThread]
        public static int Main(string[] args)
        {
            // With no variable set the scenario is empty, which maps to the start dialog's close
            // handler.
            _scenario = Environment.GetEnvironmentVariable("GXP_DRIVER") ?? "";
            string recent = Environment.GetEnvironmentVariable("GXP_RECENT");
            // Written before the program starts so that it reads this file as the last one opened.
            if (recent != null) Interaction.SaveSetting(Application.ProductName, "Options", "LastFileName", recent);
            _started = DateTime.Now;
            _hasFile = args.Length > 0;
            // A Windows Forms timer ticks on the thread's message loop, so Step runs on the same
            // thread as the program's forms once Main starts its loop.
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) => Step();
            timer.Start();
            // Program.Main is static and non-public and takes no arguments; this call blocks until
            // the application exits.
            typeof(MainForm).Assembly.GetType("GenXPlotUI.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);
            Console.WriteLine("closed");
            return 0;
        }

        private static T Field<T>(object o, string name) => Ui.Field<T>(o, name);

        private static void Step()
        {
            // Guards against a dialog that is never answered hanging the parent test.
            if ((DateTime.Now - _started).TotalSeconds > 90) { Console.WriteLine("timeout"); Environment.Exit(2); }
            var open = Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList();
            var start = open.OfType<frmSpecialOpen2>().FirstOrDefault();
            var box = open.FirstOrDefault(f => f.GetType().Name == "MessageBoxForm");
            var fileDialog = open.FirstOrDefault(f => f.GetType().FullName.Contains("CommonDialog"));
            var main = open.OfType<MainForm>().FirstOrDefault();
            if (start != null)
            {
                // Records that a choice was made, which allows a report when no file argument was
                // given.
                _chosen = true;
                string handler = _scenario == "New" ? "lnkStartNew_LinkClicked" : _scenario == "Browse" ? "lnkBrowse_LinkClicked" : _scenario == "Recent" ? "lnkRecent_LinkClicked" : "picClose_Click";
                Console.WriteLine("recent link " + (Field<Control>(start, "lnkRecent").Enabled ? "on" : "off"));
                // The handlers are called with a null sender; the close handler gets
                // EventArgs.Empty and the link handlers get null.
                Ui.Call(start, handler, null, handler == "picClose_Click" ? EventArgs.Empty : null);
            }
            else if (box != null)
            {
                // Prints the box's private text so the parent can check the question.
                Console.WriteLine("asked: " + Field<string>(box, "msgbox_text"));
                Ui.Click(box, "Yes");
            }
            else if (fileDialog != null)
            {
                // Types GXP_FILE into the dialog's editable combo box, matched by its exact type,
                // and accepts it.
                Ui.Find<ComboBox>(fileDialog, c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = Environment.GetEnvironmentVariable("GXP_FILE");
                Ui.Click(fileDialog, "Open");
            }
            else if (main != null && open.Count == 1 && _scenario != "Close" && (_chosen || _hasFile))
                Report(main);
        }

        private static void Report(MainForm main)
        {
            // Returns until the connector types are loaded; the next tick tries again.
            if (Field<System.Collections.Generic.Dictionary<string, Type>>(main, "_connectorTypes").Count == 0) return;
            var data = Field<DataSourceManager>(main, "_dataMan");
            if (_scenario == "Plugin")
            {
                // Waits until the plug-ins are ready and the New menu is enabled.
                if (!Field<bool>(main, "_pluginsReady") || !main.bsiNewMenu.Enabled) return;
                var items = main.bsiNewMenu.ItemLinks.Cast<BarItemLink>().Select(l => l.Item).ToList();
                Console.WriteLine("menu: " + string.Join(", ", items.Select(i => i.Caption)));
                items.First().PerformClick();
                var plot = main.MdiChildren.OfType<frmPlotAnythingBase>().FirstOrDefault();
                Console.WriteLine("plot: " + plot?.DataSourceName + " demo=" + (plot != null && Field<bool>(plot, "m_bDemoMode")));
                // Marks the plot so that no question about saving a template appears.
                if (plot != null) plot.DoNotAskToSaveTemplate = true;
            }
            // The sources are listed only when the data set is ready, and otherwise an empty list
            // is printed.
            Console.WriteLine("ready=" + data.DataSetIsReady() + " file=" + data.Filename + " sources=" + string.Join(",", data.DataSetIsReady() ? data.DataSources() : new System.Collections.Generic.List<string>())
                + " add=" + main.bbiNewDatasource.Enabled + " view=" + main.bbiViewData.Enabled);
            // Flushed so the parent process reads the whole report before the process exits.
            Console.Out.Flush();
            // Exits straight away with code 0 without closing the window, so no close prompts
            // appear.
            Environment.Exit(0);
        }
    }
}
