/*
 * An immutable bus event that reports progress as a message plus an optional percentage, which is
 * either given directly or derived from work done and total work.
 */
using Newtonsoft.Json;

namespace Melvevan.Libraries.VelviTia.GenericEventBus
{
    public class ProgressEvent : IProgressEvent, IBusEvent
    {
        public ProgressEvent(string message)
        {
            this.Message = message;
        }

        public ProgressEvent(string message, float? percentage)
        {
            this.Message = message;
            this.Percentage = percentage;
        }

        public ProgressEvent(string message, long? workDone, long? totalWork)
        {
            this.Message = message;
            this.WorkDone = workDone;
            this.TotalWork = totalWork;

            // For example, 25 of 200 gives 12.5. A missing or non-positive total gives 0, and
            // missing work done counts as 0.
            this.Percentage = (totalWork > 0)
                ? (float)(workDone ?? 0) / totalWork.Value * 100
                : 0;
        }

        public string Message { get; }
        public float? Percentage { get; }
        public long? WorkDone { get; }
        public long? TotalWork { get; }
    }
}
