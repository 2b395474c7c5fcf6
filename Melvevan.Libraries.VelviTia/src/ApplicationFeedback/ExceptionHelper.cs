/*
 * Formats exception details into a boxed text report, writes it to the error log and raises
 * CustomErrorHandler so a host can present the error. HandleError builds the report lines with
 * GetExceptionMessageInfo and logs them one by one. It then joins the same lines with
 * GetExceptionMessageText for the event args. The static Silent and FriendlyMode flags are read
 * when the event is raised and copied into the args. GetProcessInfoList separately gathers a
 * snapshot of the current process's statistics as label and value pairs.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using Melvevan.Libraries.VelviTia.Extensions;

namespace Melvevan.Libraries.VelviTia.ApplicationFeedback
{
    /// <summary>
    /// Data handed to CustomErrorHandler subscribers; Message and LogFile can be set only from
    /// within this assembly.
    /// </summary>
    public class ErrorHandlerEventArgs : EventArgs
    {
        public Exception E { get; set; }

        public string ExceptionMessageText { get; set; }

        public string ExtraInformation { get; set; }

        public bool SilentMode { get; set; }
        public bool VisualErrors { get; set; }

        public bool Friendly { get; set; }

        public string Message { get; internal set; }
        public string LogFile { get; internal set; }
    }

    public static class ExceptionHelper
    {
        /// <summary>
        /// Process-wide switches copied into each ErrorHandlerEventArgs that HandleError raises;
        /// changing them affects later errors only.
        /// </summary>
        public static bool Silent = false;
        public static bool FriendlyMode = false;

        public static event EventHandler<ErrorHandlerEventArgs> CustomErrorHandler;

        private const string DATE_FORMAT = "dd-MMM-yyy HH:mm:ss";

        /// <summary>
        /// A null E throws NullReferenceException while the report is built, before anything is
        /// logged. Logging happens before the event, so the log entries exist even if a subscriber
        /// throws. The event is raised with a null sender, since there is no instance.
        /// </summary>
        public static void HandleError(Exception E, string extraInformation = null, bool showVisualErrors = true)
        {
            //Write to error log.
            List<string> ExceptionMessageInfo = GetExceptionMessageInfo(E, extraInformation);
            foreach (string txt in ExceptionMessageInfo)
                Logging.LogError(txt);

            CustomErrorHandler?.Invoke(null, new ErrorHandlerEventArgs
            {
                E = E,
                Message = E.Message,
                ExceptionMessageText = GetExceptionMessageText(ExceptionMessageInfo),
                ExtraInformation = extraInformation,
                SilentMode = Silent,
                Friendly = FriendlyMode,
                VisualErrors = showVisualErrors
            });
        }

        /// <summary>
        /// Every entry is read while the Process object is open, and the using block releases it
        /// afterwards. Nothing here catches, so any property getter that throws propagates to the
        /// caller.
        /// </summary>
        public static List<Tuple<string, object>> GetProcessInfoList()
        {
            var list = new List<Tuple<string, object>>();

            using (Process sProc = Process.GetCurrentProcess())
            {
                // Report Date is the local time of collection, not the process start time.
                list.Add(new Tuple<string, object>("Report Date", DateTime.Now));
                list.Add(new Tuple<string, object>("Machine Name", sProc.MachineName));
                list.Add(new Tuple<string, object>("Name", sProc.ProcessName));
                list.Add(new Tuple<string, object>("Start Time", sProc.StartTime));
                list.Add(new Tuple<string, object>("Base Priority", sProc.BasePriority));
                list.Add(new Tuple<string, object>("Total Processor Time", sProc.TotalProcessorTime.AsTimeString(true, true)));
                list.Add(new Tuple<string, object>("User Processor Time", sProc.UserProcessorTime.AsTimeString(true, true)));
                list.Add(new Tuple<string, object>("Priviledged Processsor Time", sProc.PrivilegedProcessorTime.AsTimeString(true, true)));
                list.Add(new Tuple<string, object>("Handle count", sProc.HandleCount));
                list.Add(new Tuple<string, object>("Process ID (PID)", sProc.Id));
                list.Add(new Tuple<string, object>("Main Module", sProc.MainModule));
                list.Add(new Tuple<string, object>("Main Window Title", sProc.MainWindowTitle));
                list.Add(new Tuple<string, object>("Max Working Set", sProc.MaxWorkingSet));
                list.Add(new Tuple<string, object>("Min Working Set", sProc.MinWorkingSet));
                list.Add(new Tuple<string, object>("Modules", sProc.Modules));
                list.Add(new Tuple<string, object>("Processor Affinity", sProc.ProcessorAffinity));
                list.Add(new Tuple<string, object>("Priority Boost Enabled", sProc.PriorityBoostEnabled));
                list.Add(new Tuple<string, object>("Priority Class", sProc.PriorityClass));
                // Memory figures are turned into text by the AsByteString extension with format
                // "0.00", while counts and identifiers stay as raw objects.
                list.Add(new Tuple<string, object>("Nonpage System Memory Size", sProc.NonpagedSystemMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Paged Memory Size", sProc.PagedMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Paged System Memory Size", sProc.PagedSystemMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Peak Paged Memory Size", sProc.PeakPagedMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Peak Virtual Memory Size", sProc.PeakVirtualMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Peak Working Set", sProc.PeakWorkingSet64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("*Private Memory Size*", sProc.PrivateMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Virtual Memory Size", sProc.VirtualMemorySize64.AsByteString("0.00")));
                list.Add(new Tuple<string, object>("Working Set", sProc.WorkingSet64.AsByteString("0.00")));
            }

            return list;
        }

        /// <summary>
        /// Each line ends with a newline, so a list from GetExceptionMessageInfo yields a block
        /// that starts and ends with blank lines.
        /// </summary>
        public static string GetExceptionMessageText(List<string> exceptionMessageInfo)
        {
            var sb = new StringBuilder();
            foreach (string errmsg in exceptionMessageInfo)
                sb.AppendLine(errmsg);

            return sb.ToString();
        }

        /// <summary>
        /// Same result as building the lines with GetExceptionMessageInfo and joining them with the
        /// list overload.
        /// </summary>
        public static string GetExceptionMessageText(Exception E, string sExtraInformation)
        {
            var sb = new StringBuilder();

            List<string> ExceptionMessageInfo = GetExceptionMessageInfo(E, sExtraInformation);
            foreach (string errmsg in ExceptionMessageInfo)
                sb.AppendLine(errmsg);

            return sb.ToString();
        }

        /// <summary>
        /// Produces a fixed layout: a header with the time and product details from Logging, the
        /// error details, optional extra info, then the stack trace, each section opened by a
        /// dashed rule.
        /// </summary>
        public static List<string> GetExceptionMessageInfo(Exception E, string sExtraInformation)
        {
            var ExceptionMessageInfo = new List<string>();

            ExceptionMessageInfo.Add("");
            ExceptionMessageInfo.Add("-EXCEPTION--------------------------------");
            ExceptionMessageInfo.Add("    Date             : " + DateTime.Now.ToString(DATE_FORMAT));
            ExceptionMessageInfo.Add("    Product          : " + Logging.ProductName);
            ExceptionMessageInfo.Add("    Product Version  : " + Logging.ProductVersion);
            ExceptionMessageInfo.Add("    Assembly Version : " + Logging.FileVersion);
            ExceptionMessageInfo.Add("");
            ExceptionMessageInfo.Add("-Error Details---------------------------");
            ExceptionMessageInfo.Add("    Message   : " + E.Message);
            // TargetSite is null for an exception that was created but never thrown, and then the
            // Assembly, Module and Method lines are left out.
            if (E.TargetSite != null)
            {
                ExceptionMessageInfo.Add("    Assembly  : " + E.TargetSite.DeclaringType.Assembly.FullName);
                ExceptionMessageInfo.Add("    Module    : " + E.TargetSite.DeclaringType.Name);
                ExceptionMessageInfo.Add("    Method    : " + E.TargetSite.Name);
            }

            // Both null and empty extra information skip this section entirely.
            if (!string.IsNullOrEmpty(sExtraInformation))
            {
                ExceptionMessageInfo.Add("");
                ExceptionMessageInfo.Add("-Extra Info------------------------------");
                ExceptionMessageInfo.Add("    " + sExtraInformation);
            }

            ExceptionMessageInfo.Add("");
            ExceptionMessageInfo.Add("-Stack Trace-----------------------------");
            // The whole stack trace, which may span several lines, becomes one list entry with a
            // four-space indent on its first line only. For an exception that was never thrown it
            // is null, and the entry is just the indent.
            ExceptionMessageInfo.Add("    " + E.StackTrace);
            ExceptionMessageInfo.Add("------------------------------------------");
            ExceptionMessageInfo.Add("");

            return ExceptionMessageInfo;
        }


    }
}
