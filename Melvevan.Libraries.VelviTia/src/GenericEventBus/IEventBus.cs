/*
 * Contract for publishing bus events by type and for adding or removing typed handlers for them.
 */
using System;

namespace Melvevan.Libraries.VelviTia.GenericEventBus;

public interface IEventBus
{
    void Publish<T>(T message) where T : IBusEvent;

    void Subscribe<T>(Action<T> action) where T : IBusEvent;

    void Unsubscribe<T>(Action<T> action) where T : IBusEvent;
}
