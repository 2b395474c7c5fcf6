/*
 * Marker for every event that travels on the EventBus.
 */
namespace Melvevan.Libraries.VelviTia.GenericEventBus;

public interface IBusEvent
{
}
