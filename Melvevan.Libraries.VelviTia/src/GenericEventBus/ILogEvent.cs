/*
 * Bus event describing one log entry: time, level and message.
 */
using System;
using Microsoft.Extensions.Logging;

namespace Melvevan.Libraries.VelviTia.GenericEventBus;

public interface ILogEvent : IBusEvent
{
    DateTime TimeStamp { get; }
    LogLevel Level { get; }
    string Message { get; }
}
