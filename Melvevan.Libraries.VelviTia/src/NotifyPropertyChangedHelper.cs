/*
 * Raises PropertyChanged for derived classes and can hold those notifications back while several
 * values are changed in a batch. Derived setters call SetField, which assigns a value only when it
 * differs and then goes through OnPropertyChanged. Between BeginUpdate and EndUpdate, each changed
 * property name is queued once instead of being raised. EndUpdate then raises either the queued
 * events or one summary event, and clears the pause.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Linq;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json;

namespace Melvevan.Libraries.VelviTia
{
    [Serializable]
    public class NotifyPropertyChangedHelper : INotifyPropertyChanged
    {
        /// <summary>
        /// Holds the names queued while updates are paused, at most one entry per property name, in
        /// the order they first changed.
        /// </summary>
        private List<PropertyChangedEventArgs> _lstPendingUpdates;
        private bool _pauseUpdates;

        public NotifyPropertyChangedHelper()
        {
            _lstPendingUpdates = new List<PropertyChangedEventArgs>();
        }

        #region INotifyPropertChanged Members

        /// <summary>
        /// Occurs when a property value changes.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        #region Virtal methods for INotifyPropertChanged Members

        /// <summary>
        /// Allow updates to INotifyPropertyChanged events...
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            if (_pauseUpdates)
            {
                // Repeated changes to the same property during a pause produce only one queued
                // notification.
                if (!_lstPendingUpdates.Any(x => x.PropertyName == propertyName))
                {
                    _lstPendingUpdates.Add(new PropertyChangedEventArgs(propertyName));
                }
            }
            else
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        #endregion

        protected bool SetField<T>(ref T field, T value, [CallerMemberName] string propertyName = null)
        {
            // Uses the default equality comparer for T, so setting an equal value returns false
            // and raises nothing.
            if (EqualityComparer<T>.Default.Equals(field, value)) return false;
            field = value;
            OnPropertyChanged(propertyName);
            return true;
        }

        #region PauseUpdates Members

        public void BeginUpdate()
        {
            // There is a single flag and no counter, so nested BeginUpdate calls are ended by the
            // first EndUpdate.
            _pauseUpdates = true;
        }

        /// <summary>
        /// Ends the update and fires events accordingly...
        /// </summary>
        /// <param name="useIndividualEvents"></param>
        /// <remarks>use useIndividualEvents = True sparingly, there is rumor of flooding...</remarks>
        public void EndUpdate(bool useIndividualEvents = false)
        {
            //Trigger Update...
            if (useIndividualEvents)
            {
                foreach (var lstUpdate in _lstPendingUpdates)
                    PropertyChanged?.Invoke(this, lstUpdate);
            }
            else
            {
                // Instead of real property names, one event is raised whose property name is the
                // runtime class name. It is raised even when nothing changed during the pause.
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(GetType().Name));
            }

            //update complete....
            _lstPendingUpdates.Clear();
            _pauseUpdates = false;
        }

        #endregion
    }
}
