/*
 * Routes messages to handlers by type. Subscribe adds each handler to a list keyed by its message
 * type. Publish sends a message to every handler registered for that type or for any base type or
 * interface it can be assigned to. Each list is locked while it changes and copied before its
 * handlers run.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;

namespace Melvevan.Libraries.VelviTia.GenericEventBus
{
    public class EventBus : IEventBus
    {
        /// <summary>
        /// A shared, process-wide bus, so calling Dispose on it clears the handlers of every user.
        /// </summary>
        public static IEventBus Instance { get; } = new EventBus();
        private readonly ConcurrentDictionary<Type, List<object>> _subscriptions = new ConcurrentDictionary<Type, List<object>>();

        public void Dispose()
        {
            this._subscriptions.Clear();
        }

        public void Publish<T>(T message) where T : IBusEvent
        {
            // Subscribers to T and to any base type or interface of T get the message.
            foreach (List<object> delegates in this._subscriptions.Where(s => s.Key.IsAssignableFrom(typeof(T))).Select(s => s.Value))
            {
                List<object> snapshot;

                lock (delegates)
                {
                    // Copying under the lock lets handlers subscribe or unsubscribe during the
                    // call without changing the list being walked, and the lock is not held while
                    // handlers run.
                    snapshot = new List<object>(delegates);
                }

                foreach (Action<T> sub in snapshot)
                {
                    sub.Invoke(message);
                }
            }
        }

        public void Subscribe<T>(Action<T> action) where T : IBusEvent
        {
            List<object> delegates = this._subscriptions.GetOrAdd(typeof(T), t => new List<object>());

            lock (delegates)
            {
                delegates.Add(action);
            }
        }

        public void Unsubscribe<T>(Action<T> action) where T : IBusEvent
        {
            if (this._subscriptions.TryGetValue(typeof(T), out List<object> delegates))
            {
                lock (delegates)
                {
                    // Removes only the first matching entry, so a handler added twice is still
                    // called once afterwards.
                    delegates.Remove(action);
                }
            }
        }
    }
}
