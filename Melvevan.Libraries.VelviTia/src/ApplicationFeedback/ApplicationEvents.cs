/*
 * Sends feedback messages and progress reports to subscribed delegates, which are attached through
 * the constructors or AddCustomHandler. The feedback helpers build a FeedbackEventArgs at a fixed
 * MessageLevel and raise FeedbackEvent. The progress helpers all go through the private Progress
 * method, which raises ProgressEvent and copies the handlers' Abort choice back to the caller.
 * Raising either event with no subscriber does nothing.
 */
namespace Melvevan.Libraries.VelviTia.ApplicationFeedback
{
    public sealed class ApplicationEvents
    {
        public delegate void FeedbackEventEventHandler(FeedbackEventArgs e);

        public delegate void ProgressEventEventHandler(ProgressEventArgs e);

        public ApplicationEvents(FeedbackEventEventHandler feedbackHandler, ProgressEventEventHandler progressHandler)
        {
            // Each constructor only subscribes the handlers it is given; a null handler leaves the
            // event without a subscriber for it.
            FeedbackEvent += feedbackHandler;
            ProgressEvent += progressHandler;
        }

        public ApplicationEvents(ProgressEventEventHandler progressHandler)
        {
            ProgressEvent += progressHandler;
        }

        public ApplicationEvents(FeedbackEventEventHandler feedbackHandler)
        {
            FeedbackEvent += feedbackHandler;
        }

        /// <summary>
        /// Handlers added here run after those given to the constructor, because a multicast
        /// delegate invokes in subscription order.
        /// </summary>
        public void AddCustomHandler(FeedbackEventEventHandler feedbackHandler, ProgressEventEventHandler progressHandler)
        {
            FeedbackEvent += feedbackHandler;
            ProgressEvent += progressHandler;
        }

        public void AddCustomHandler(ProgressEventEventHandler progressHandler)
        {
            ProgressEvent += progressHandler;
        }

        public void AddCustomHandler(FeedbackEventEventHandler feedbackHandler)
        {
            FeedbackEvent += feedbackHandler;
        }

        // Feedback.
        public event FeedbackEventEventHandler FeedbackEvent;

        /// <summary>
        /// An omitted group becomes an empty string rather than null.
        /// </summary>
        public void Feedback(MessageLevel eLevel, string sMessage, string sGroup = "")
        {
            Feedback(new FeedbackEventArgs(eLevel, sMessage, sGroup));
        }

        public void Feedback(FeedbackEventArgs e)
        {
            FeedbackEvent?.Invoke(e);
        }

        public void FatalFeedback(string sMessage, string sGroup = "")
        {
            Feedback(MessageLevel.Fatal, sMessage, sGroup);
        }

        public void ErrorFeedback(string sMessage, string sGroup = "")
        {
            Feedback(MessageLevel.Error, sMessage, sGroup);
        }

        public void WarningFeedback(string sMessage, string sGroup = "")
        {
            Feedback(MessageLevel.Warning, sMessage, sGroup);
        }

        public void InfoFeedback(string sMessage, string sGroup = "")
        {
            Feedback(MessageLevel.Info, sMessage, sGroup);
        }

        public void TipFeedback(string sMessage, string sGroup = "")
        {
            Feedback(MessageLevel.Tip, sMessage, sGroup);
        }

        public void StatusFeedback(string sMessage, string sGroup = "")
        {
            Feedback(MessageLevel.Status, sMessage, sGroup);
        }

        // Progress.
        public event ProgressEventEventHandler ProgressEvent;

        /// <summary>
        /// Start and Complete overloads pass a throwaway abort flag, so a handler cannot cancel at
        /// these points.
        /// </summary>
        public void StartProgress(string sMessage = "")
        {
            bool tmp = false;
            Progress(ProgressType.Start, TaskLevel.Main, sMessage, 0, false, null, ref tmp);
        }

        public void StartProgress(TaskLevel levelType, string sMessage = "")
        {
            var tmp = false;
            Progress(ProgressType.Start, levelType, sMessage, 0, false, null, ref tmp);
        }

        /// <summary>
        /// Overloads that carry a message mark the report as successful; those without one pass a
        /// null message and false success.
        /// </summary>
        public void UpdateProgress(string sMessage, double? value, ref bool bAbort)
        {
            Progress(ProgressType.Progress, TaskLevel.Main, sMessage, value, true, null, ref bAbort);
        }

        public void UpdateProgress(TaskLevel levelType, string sMessage, double? value, ref bool bAbort)
        {
            Progress(ProgressType.Progress, levelType, sMessage, value, true, null, ref bAbort);
        }

        public void UpdateProgress(double? value, ref bool bAbort)
        {
            Progress(ProgressType.Progress, TaskLevel.Main, null, value, false, null, ref bAbort);
        }

        public void UpdateProgress(TaskLevel levelType, double? value, ref bool bAbort)
        {
            Progress(ProgressType.Progress, levelType, null, value, false, null, ref bAbort);
        }

        /// <summary>
        /// A null value reports activity without a percentage.
        /// </summary>
        public void UpdateProgress(ref bool bAbort)
        {
            Progress(ProgressType.Progress, TaskLevel.Main, null, null, false, null, ref bAbort);
        }

        public void UpdateProgress(TaskLevel levelType, ref bool bAbort)
        {
            Progress(ProgressType.Progress, levelType, null, null, false, null, ref bAbort);
        }

        /// <summary>
        /// Completion always reports a value of 100 and passes userData through to the handlers,
        /// for example an output path.
        /// </summary>
        public void CompleteProgress(string message = "Complete", bool success = true, object userData = null)
        {
            bool tmp = false;
            Progress(ProgressType.Complete, TaskLevel.Main, message, 100, success, userData, ref tmp);
        }

        public void CompleteProgress(TaskLevel levelType, string message = "Complete", bool success = true, object userData = null)
        {
            bool tmp = false;
            Progress(ProgressType.Complete, levelType, message, 100, success, userData, ref tmp);
        }

        /// <summary>
        /// One args object is shared by every handler in invocation order, so the last handler to
        /// set Abort decides. With no subscribers, Abort stays false as the ProgressEventArgs
        /// constructor sets it.
        /// </summary>
        private void Progress(ProgressType eType, TaskLevel levelType, string sMessage, double? value, bool bSuccess, object userData, ref bool abort)
        {
            var e = new ProgressEventArgs(eType, levelType, sMessage, value, bSuccess, userData);
            ProgressEvent?.Invoke(e);
            // Writing back through ref lets a long-running loop poll for cancellation after each
            // update.
            abort = e.Abort;
        }
    }
}
