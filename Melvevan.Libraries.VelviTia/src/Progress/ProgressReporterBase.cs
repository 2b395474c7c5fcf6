/*
 * A base class for types that report long-running work. Each protected helper builds a
 * ProgressReporterEventArgs through the matching factory. It raises that object first on this
 * instance's Progress event and then on the static GlobalProgress event, passing the same object
 * to both. Nothing here tracks or enforces the order of start, update and complete calls.
 */
using System;

namespace Melvevan.Libraries.VelviTia.Progress
{
    public abstract class ProgressReporterBase
    {
        /// <summary>
        /// Static, so its handlers receive notifications from every reporter instance, and the
        /// sender argument identifies which one.
        /// </summary>
        public static event EventHandler<ProgressReporterEventArgs> GlobalProgress;

        public event EventHandler<ProgressReporterEventArgs> Progress;

        protected void StartProgress(string message)
        {
            var notification = ProgressReporterEventArgs.Start(message);
            // A handler that throws stops GlobalProgress from being raised for this notification,
            // and the exception reaches the caller.
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        protected void StartProgress(string message, int? totalWork)
        {
            var notification = ProgressReporterEventArgs.Start(message, totalWork);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        protected void UpdateProgress(string message, ref bool abort)
        {
            var notification = ProgressReporterEventArgs.Update(message);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
            // Read after both events have run, so Abort holds whatever value the last handler to
            // touch it left. The caller decides whether to stop.
            abort = notification.Abort;
        }

        protected void UpdateProgress(string message)
        {
            var notification = ProgressReporterEventArgs.Update(message);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        protected void UpdateProgress(string message, int? completedWork, ref bool abort)
        {
            var notification = ProgressReporterEventArgs.Update(message, completedWork);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
            abort = notification.Abort;
        }

        /// <summary>
        /// Only CompletedWork is set, so PercentComplete on this notification is null. Listeners
        /// need the total from an earlier Start or Update call.
        /// </summary>
        protected void UpdateProgress(string message, int? completedWork)
        {
            var notification = ProgressReporterEventArgs.Update(message, completedWork);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        /// <summary>
        /// The total comes before the completed count here, matching the parameter order of the
        /// factory.
        /// </summary>
        protected void UpdateProgress(string message, int? totalWork, int? completedWork)
        {
            var notification = ProgressReporterEventArgs.Update(message, totalWork, completedWork);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        protected void UpdateProgress(string message, int? totalWork, int? completedWork, ref bool abort)
        {
            var notification = ProgressReporterEventArgs.Update(message, totalWork, completedWork);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
            abort = notification.Abort;
        }

        protected void CompleteProgress(string message, int? completedWork)
        {
            var notification = ProgressReporterEventArgs.Stop(message, completedWork);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        /// <summary>
        /// Without a success argument the notification carries Success as false, the same as an
        /// explicit failure.
        /// </summary>
        protected void CompleteProgress(string message)
        {
            var notification = ProgressReporterEventArgs.Stop(message);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        protected void CompleteProgress(string message, bool success)
        {
            var notification = ProgressReporterEventArgs.Stop(message, success);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }

        protected void CompleteProgress(string message, int? completedWork, bool success)
        {
            var notification = ProgressReporterEventArgs.Stop(message, completedWork, success);
            Progress?.Invoke(this, notification);
            GlobalProgress?.Invoke(this, notification);
        }
    }
}
