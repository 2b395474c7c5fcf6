/*
 * A progress notification that records whether a report starts, updates or stops work. It also
 * holds an optional total and completed count, plus two flags: Abort, which lets handlers ask for
 * a stop, and Success, which gives the outcome. The static factories set ReportType and copy only
 * the fields they take, leaving the rest null or false.
 */
using System;

namespace Melvevan.Libraries.VelviTia.Progress
{
    public class ProgressReporterEventArgs : EventArgs
    {
        /// <summary>
        /// The phase of the report, fixed by the factory that created the instance.
        /// </summary>
        public enum ProgressTypeEnum
        {
            Start,
            Update,
            Stop
        }

        public string Message { get; set; }
        public int? TotalWork { get; set; }
        public int? CompletedWork { get; set; }
        public ProgressTypeEnum ReportType { get; set; }
        /// <summary>
        /// Any handler can set this, and the reporter copies it back to its caller after raising
        /// the events.
        /// </summary>
        public bool Abort { get; set; }
        public bool Success { get; set; } = false;

        /// <summary>
        /// True exactly when PercentComplete returns a value, so listeners can test this before
        /// reading it.
        /// </summary>
        public bool HasPercentage => TotalWork.HasValue && TotalWork.Value != 0;

        /// <summary>
        /// Completed work over total work as a percentage; for example, 30 of 120 gives 25. Missing
        /// completed work counts as 0, and a missing or zero total yields null instead of dividing
        /// by zero.
        /// </summary>
        public float? PercentComplete
        {
            get
            {
                if (TotalWork.HasValue && TotalWork.Value != 0)
                {
                    var result = (float)(CompletedWork ?? 0) / (float)TotalWork.Value * 100f;
                    return result;
                }

                return null;
            }
        }

        /// <summary>
        /// General factories that take the phase as an argument. The Start, Update and Stop
        /// factories below do the same with the phase fixed.
        /// </summary>
        public static ProgressReporterEventArgs Create(ProgressTypeEnum reportType, string message)
        {
            return new ProgressReporterEventArgs { ReportType = reportType, Message = message };
        }

        public static ProgressReporterEventArgs Create(ProgressTypeEnum reportType, string message, int? totalWork)
        {
            return new ProgressReporterEventArgs { ReportType = reportType, Message = message, TotalWork = totalWork };
        }

        public static ProgressReporterEventArgs Create(ProgressTypeEnum reportType, string message, int? totalWork, int? completedWork)
        {
            return new ProgressReporterEventArgs { ReportType = reportType, Message = message, TotalWork = totalWork, CompletedWork = completedWork };
        }

        public static ProgressReporterEventArgs Start(string message)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Start, Message = message };
        }

        public static ProgressReporterEventArgs Start(string message, int? totalWork)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Start, Message = message, TotalWork = totalWork };
        }

        public static ProgressReporterEventArgs Update(string message)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Update, Message = message };
        }

        public static ProgressReporterEventArgs Update(string message, int? completedWork)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Update, Message = message, CompletedWork = completedWork };
        }

        /// <summary>
        /// The total comes before the completed count here, unlike the two-argument Update, which
        /// takes only the completed count.
        /// </summary>
        public static ProgressReporterEventArgs Update(string message, int? totalWork, int? completedWork)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Update, Message = message, TotalWork = totalWork, CompletedWork = completedWork };
        }

        public static ProgressReporterEventArgs Stop(string message)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Stop, Message = message };
        }

        public static ProgressReporterEventArgs Stop(string message, int? completedWork)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Stop, Message = message, CompletedWork = completedWork };
        }

        /// <summary>
        /// Stop overloads that take no success flag leave Success at its default of false.
        /// </summary>
        public static ProgressReporterEventArgs Stop(string message, bool success)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Stop, Message = message, Success = success };
        }

        public static ProgressReporterEventArgs Stop(string message, int? completedWork, bool success)
        {
            return new ProgressReporterEventArgs { ReportType = ProgressTypeEnum.Stop, Message = message, CompletedWork = completedWork, Success = success };
        }

    }
}
