/*
 * An immutable bus event that carries a log level and a message, stamped with the local time at
 * which it was constructed.
 */
using System;
using Microsoft.Extensions.Logging;

namespace Melvevan.Libraries.VelviTia.GenericEventBus
{
    public class LogEvent : ILogEvent, IBusEvent
    {
        public DateTime TimeStamp { get; } = DateTime.Now;

        public LogEvent(LogLevel level, string message)
        {
            this.Level = level;
            this.Message = message;
        }

        public LogLevel Level { get; }
        public string Message { get; }
    }
}
