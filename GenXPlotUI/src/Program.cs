/*
 * Sets up the process before the main window opens. Main first hooks process-exit and
 * unhandled-exception handlers, then runs startup actions in a fixed order: logging, the
 * error-dialog hook, the device-id provider for licensing, a one-time settings upgrade and
 * DevExpress paint and skin options. Only after that does it start the Windows Forms message loop
 * on MainForm. Settings are saved and a shutdown line is logged when the process exits, and
 * unhandled exceptions are logged and then passed to the shared error handler.
 */
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.UI.ErrorHandling;
using MinoTro2.Lib;
using System;
using System.IO;
using System.Windows.Forms;
using SOLVEREX.Controls.DevExpressExtensions;
using DevExpress.XtraEditors;
using NLog.Extensions.Logging;
using Microsoft.Extensions.Logging;
using System.Diagnostics;
using NLog.Targets.Seq;

namespace GenXPlotUI
{
    static class Program
    {
        public static string ProductCode { get => "elrevio-plot"; }

        /// <summary>
        /// Path of the current log file, filled in by ConfigureLogging and assigned to the NLog
        /// file target.
        /// </summary>
        public static string LogFile { get; set; }

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // These handlers are attached before any startup work so that exceptions thrown during
            // startup also reach them.
            AppDomain.CurrentDomain.ProcessExit += CurrentDomain_ProcessExit;
            AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;
            System.Windows.Forms.Application.ThreadException += Application_ThreadException;

            PerformStartupActions();

            System.Windows.Forms.Application.EnableVisualStyles();
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);

            System.Windows.Forms.Application.Run(new MainForm());
        }

        private static void CurrentDomain_ProcessExit(object sender, EventArgs e)
        {
            // The Save here also persists the RequiresUpgrade flag that the startup actions clear.
            Properties.Settings.Default.Save();
            Logging.LogInfo("Application Shutdown Complete");
        }

        private static void PerformStartupActions()
        {
            // Logging is configured first so that every later startup step and handler has a
            // working logger.
            ConfigureLogging("logging.config", Properties.Settings.Default.SeqLogging);

            ExceptionHelper.CustomErrorHandler += Melvevan.Libraries.VelviTia.UI.ErrorHandling.DefaultErrorDialog.DefaultErrorDialogHandler;

            // Licensing gets the device identifier from the WMIC-based reader below.
            LicensingManager.GetDeviceGUIDMethod = GetWindowsGUIDMethod;

            // Upgrade pulls user settings forward from an earlier install; clearing the flag makes
            // this run only once per upgrade.
            if (Properties.Settings.Default.RequiresUpgrade)
            {
                Properties.Settings.Default.Upgrade();
                Properties.Settings.Default.RequiresUpgrade = false;
            }

            if (Properties.Settings.Default.EnableDirectX) WindowsFormsSettings.ForceDirectXPaint();
            if (Properties.Settings.Default.OptimizeRemoteDesktop) WindowsFormsSettings.OptimizeRemoteConnectionPerformance = DevExpress.Utils.DefaultBoolean.True;

            DevExpress.XtraEditors.WindowsFormsSettings.MdiFormThickBorder = true;

            DevExpress.Skins.SkinManager.EnableFormSkins();
            DevExpress.Skins.SkinManager.EnableMdiFormSkins();
        }

        /// <summary>
        /// Builds an NLog configuration from the XML file, directs its "logFile" target to a file
        /// created up front, and then enables or drops the "seq" target depending on
        /// allowRemoteLogging.
        /// </summary>
        public static void ConfigureLogging(string configXMLFile, bool allowRemoteLogging)
        {
            // Create logfile and update LogFile setting. This is to prevent race conditions when NLog would create the file later at a later stage.
            LogFile = Logging.GetFileName(null, null);

            var config = NLog.LogManager.LoadConfiguration(configXMLFile).Configuration;
            // The session variable holds the start time to the minute with a two-digit year, for
            // the XML config to use.
            config.Variables["session"] = $"{DateTime.Now:yy.MM.dd.HH.mm}";

            // The config file must define a file target named "logFile", because the result of the
            // cast is used without a null check.
            var target1 = (NLog.Targets.FileTarget)config.FindTargetByName("logFile");
            target1.FileName = LogFile;

            // The seq target is optional: if it is missing, remote logging is skipped whatever
            // allowRemoteLogging says.
            var target2 = (SeqTarget)config.FindTargetByName("seq");
            if (target2 != null)
            {
                if (allowRemoteLogging)
                {
                    target2.ApiKey = "YOUR_SEQ_API_KEY";
                }
                else
                {
                    config.RemoveTarget("seq");
                }
            }

            // The NLog config is wrapped in a Microsoft.Extensions.Logging factory, and the logger
            // named after the product is handed to the shared Logging class.
            var loggerFactory = LoggerFactory.Create(builder => builder.AddNLog(config));
            var logger = loggerFactory.CreateLogger(Logging.ProductName);

            Logging.Initialize(logger);
        }

        /// <summary>
        /// Runs WMIC through a hidden cmd.exe to read the machine's product UUID, discarding its
        /// error output, and returns the text without the "UUID" header and surrounding whitespace.
        /// </summary>
        private static string GetWindowsGUIDMethod()
        {
            string myArgs = @"/c %SystemRoot%\System32\wbem\WMIC.exe CSProduct Where ""Not UUID Is Null"" Get UUID 2>NUL";
            ProcessStartInfo si = new ProcessStartInfo("cmd.exe");
            si.Arguments = myArgs;
            si.RedirectStandardOutput = true;
            si.UseShellExecute = false;
            si.CreateNoWindow = true;
            Process p = Process.Start(si);

            // Output is read to the end before WaitForExit so that the child process cannot block
            // on a full output pipe. If WMIC prints nothing, the result is an empty string.
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            output = output.Replace("UUID", "").Trim();

            return output;
        }

        /// <summary>
        /// UI-thread exceptions are logged first and then shown through the error handler.
        /// </summary>
        private static void Application_ThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
        {
            Logging.LogError($"Unhandled Thread Exception", e.Exception);
            ExceptionHelper.HandleError(e.Exception, null, true);
        }

        private static void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            Logging.LogError($"Unhandled Exception", (Exception)e.ExceptionObject);
            ExceptionHelper.HandleError((Exception)e.ExceptionObject, null, true);
        }
    }
}
