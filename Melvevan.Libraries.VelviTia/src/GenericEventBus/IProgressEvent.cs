/*
 * Bus event reporting progress, in which every field is optional.
 */
namespace Melvevan.Libraries.VelviTia.GenericEventBus;

public interface IProgressEvent: IBusEvent
{
    string? Message { get; }
    float? Percentage { get; }
    long? WorkDone { get; }
    long? TotalWork { get; }
}
