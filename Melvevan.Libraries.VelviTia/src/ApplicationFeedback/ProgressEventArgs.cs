/*
 * Progress payload raised by ApplicationEvents; every value is fixed at construction except
 * Success and Abort, which handlers may set. Abort starts false, and ApplicationEvents reads it
 * back after all handlers run to signal cancellation.
 */
using System;

namespace Melvevan.Libraries.VelviTia.ApplicationFeedback
{
    public class ProgressEventArgs : EventArgs
    {
        public TaskLevel TaskLevel { get; }

        public double? Value { get; }

        public bool Success { get; set; }

        public object UserData { get; }

        public string Message { get; }

        public ProgressType ProgressType { get; }

        public bool Abort { get; set; }

        public ProgressEventArgs(ProgressType eType, TaskLevel taskLevel, string sMessage, double? value, bool bSuccess, object userData)
        {
            Message = sMessage;
            ProgressType = eType;
            Abort = false;
            TaskLevel = taskLevel;
            Value = value;
            Success = bSuccess;
            UserData = userData;
        }
    }
}
