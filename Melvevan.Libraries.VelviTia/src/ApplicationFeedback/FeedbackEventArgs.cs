/*
 * Immutable feedback payload carrying a message, a grouping label and a severity level, as raised
 * by ApplicationEvents.Feedback.
 */
using System;

namespace Melvevan.Libraries.VelviTia.ApplicationFeedback
{
    public class FeedbackEventArgs : EventArgs
    {
        public FeedbackEventArgs(MessageLevel eLevel, string sMessage, string sGroup)
        {
            Message = sMessage;
            Group = sGroup;
            MessageLevel = eLevel;
        }

        public string Message { get; }

        public string Group { get; }

        public MessageLevel MessageLevel { get; }
    }
}
