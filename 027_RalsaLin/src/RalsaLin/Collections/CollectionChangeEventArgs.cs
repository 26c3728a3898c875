using System;
using System.ComponentModel;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Provides data for <see cref="IObservableList.CollectionChanged"/> event.
    /// </summary>
    internal sealed class CollectionChangeEventArgs : EventArgs
    {
        /// <summary>
        /// Retrieves the action
        /// </summary>
        public CollectionChangeAction Action { get; }

        /// <summary>
        /// Retrieves the affected element
        /// </summary>
        public object Element { get; }

        /// <summary>
        /// Creates new <see cref="CollectionChangeEventArgs"/>
        /// </summary>
        /// <param name="action">Action</param>
        /// <param name="element">Element</param>
        public CollectionChangeEventArgs(CollectionChangeAction action, object element)
        {
            // The element is held by reference; the action says whether it was added, removed or
            // refreshed.
            this.Action = action;
            this.Element = element;
        }

        /// <summary>
        /// Provides string representation of the instance
        /// </summary>
        public override string ToString()
        {
            // A null format provider means the current culture is used.
            return string.Format(null, "Action = {0}, Element = {1}", this.Action, this.Element);
        }
    }
}
