/*
 * Keeps a message's ordered header list and reports changes through one
 * CollectionChangeEventHandler: inserts, replacements, removals and clears raise Add or Remove,
 * and a header's own Changed event is forwarded as Refresh. The collection subscribes to each
 * header it holds and unsubscribes when it lets go, so only contained headers report through it.
 * Name lookups compare case-insensitively and id lookups return the first match. UpdateHeader is
 * the quiet path that adds, edits or removes headers without raising any collection event.
 */
namespace RalsaLin.Mime
{
    #region Using Directives

    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using RalsaLin.Mime.HeaderStructures;

    #endregion

    internal sealed class HeaderCollection : Collection<Header>
    {
        internal event CollectionChangeEventHandler Changed;

        /// <summary>
        /// Headers in the given list are hooked up here because they enter without passing through
        /// InsertItem.
        /// </summary>
        internal HeaderCollection(IList<Header> items)
            : base(items)
        {
            foreach (Header item in this.Items)
            {
                item.Changed += this.Item_Changed;
            }
        }

        internal HeaderCollection()
        {
        }

        public Header this[string name]
        {
            get
            {
                if (string.IsNullOrEmpty(name))
                {
                    throw new ArgumentException("name can't be null or empty.");
                }

                foreach (Header header in this)
                {
                    // The first match wins when several headers share a name; a missing header
                    // throws rather than returning null, unlike TryGetHeader.
                    if (string.Equals(header.Name, name, StringComparison.OrdinalIgnoreCase))
                    {
                        return header;
                    }
                }

                throw new InvalidOperationException("Header '" + name + "' doesn't exist.");
            }
        }

        public Header this[HeaderId id]
        {
            get
            {
                // For Custom or Extension ids this returns the first header of that kind, whatever
                // its name.
                foreach (Header header in this)
                {
                    if (header.Id == id)
                    {
                        return header;
                    }
                }

                throw new InvalidOperationException("Header '" + id + "' doesn't exist.");
            }
        }

        private void Item_Changed(object sender, EventArgs e)
        {
            // A header's body change is reported as Refresh with that header as the element.
            this.OnChanged(CollectionChangeAction.Refresh, (Header)sender);
        }

        private void OnChanged(CollectionChangeAction action, Header item)
        {
            if (this.Changed != null)
            {
                this.Changed(this, new CollectionChangeEventArgs(action, item));
            }
        }

        private void RemoveItem(int index, bool raiseEvent)
        {
            Header item = this.Items[index];
            // Unsubscribing first means a removed header no longer reports through this
            // collection.
            item.Changed -= this.Item_Changed;
            base.RemoveItem(index);

            if (raiseEvent)
            {
                this.OnChanged(CollectionChangeAction.Remove, item);
            }
        }

        protected override void SetItem(int index, Header item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            Header oldItem = this[index];
            oldItem.Changed -= this.Item_Changed;
            base.SetItem(index, item);
            item.Changed += this.Item_Changed;
            // A replacement is reported as two events, Remove for the old header and then Add for
            // the new one.
            this.OnChanged(CollectionChangeAction.Remove, oldItem);
            this.OnChanged(CollectionChangeAction.Add, item);
        }

        protected override void InsertItem(int index, Header item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            base.InsertItem(index, item);
            item.Changed += this.Item_Changed;
            this.OnChanged(CollectionChangeAction.Add, item);
        }

        protected override void RemoveItem(int index)
        {
            this.RemoveItem(index, true);
        }

        protected override void ClearItems()
        {
            // Remove events are raised while the headers are still in the list; the list is
            // emptied only after the loop.
            foreach (Header header in this)
            {
                header.Changed -= this.Item_Changed;
                this.OnChanged(CollectionChangeAction.Remove, header);
            }

            base.ClearItems();
        }

        internal void UpdateHeader(HeaderId id, string value)
        {
            Header header;
            // An empty value deletes every header with this id, not just the first, and raises no
            // Remove events.
            if (string.IsNullOrEmpty(value))
            {
                for (int i = 0, len = this.Count; i < len;)
                {
                    // After a removal the next header slides into index i, so i stays put and only
                    // the bound shrinks.
                    if (this.Items[i].Id == id)
                    {
                        this.RemoveItem(i, false);
                        len--;
                    }
                    else
                    {
                        i++;
                    }
                }
            }
            else if (!this.TryGetHeader(id, out header))
            {
                // Header(id, value) looks up the name by id, so Custom and Extension ids throw
                // NotSupportedException here.
                header = new Header(id, value);
                header.Changed += this.Item_Changed;
                // Calling base.InsertItem skips the override, so no Add event is raised; the
                // subscription above is done by hand instead.
                base.InsertItem(this.Count, header);
            }
            else
            {
                // Only the first header with this id is updated, and with raiseEvent false neither
                // its Changed event nor the collection's Refresh fires.
                header.UpdateBody(value, false, true);
            }
        }

        internal HeaderStructure TryGetStructure(HeaderId id)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (this.Items[i].Id == id)
                {
                    // Reading Structure may parse the body and build the structure on first use;
                    // non-structured headers give null.
                    return this.Items[i].Structure;
                }
            }

            return null;
        }

        internal IList<Header> Clone()
        {
            // Each header is copied with Header.Clone into a plain list, so the copies are not
            // subscribed to anything.
            var headers = new List<Header>();
            foreach (Header header in this)
            {
                headers.Add(header.Clone());
            }

            return headers;
        }

        public bool Contains(HeaderId id)
        {
            return this.IndexOf(id) >= 0;
        }

        public int IndexOf(HeaderId id)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (this.Items[i].Id == id)
                {
                    return i;
                }
            }

            return -1;
        }
        /// <summary>
        /// Removes specified header from the message. Returns true if header(s) removed.
        /// </summary>
        /// <param name="name">Header name.</param>
        public bool Remove(string name)
        {
            bool removed = false;
            for (int i = 0, len = this.Count; i < len;)
            {
                // Every header whose name matches case-insensitively is removed, each raising its
                // own Remove event.
                if (string.Equals(this.Items[i].Name, name, StringComparison.OrdinalIgnoreCase))
                {
                    this.RemoveItem(i, true);
                    removed = true;
                    len--;
                }
                else
                {
                    i++;
                }
            }

            return removed;
        }

        /// <summary>
        /// Removes specified header from the message. Returns true if header(s) removed.
        /// </summary>
        /// <param name="id">Header ID.</param>
        public bool Remove(HeaderId id)
        {
            bool removed = false;
            for (int i = 0, len = this.Count; i < len;)
            {
                if (this.Items[i].Id == id)
                {
                    this.RemoveItem(i, true);
                    removed = true;
                    len--;
                }
                else
                {
                    i++;
                }
            }

            return removed;
        }

        public bool TryGetHeader(string name, out Header value)
        {
            if (String.IsNullOrEmpty(name))
            {
                // Null or empty names throw ArgumentNullException here, whereas the name indexer
                // throws ArgumentException.
                throw new ArgumentNullException("name");
            }
            value = null;
            foreach (Header header in this)
            {
                if (string.Equals(header.Name, name, StringComparison.OrdinalIgnoreCase))
                {
                    value = header;
                    return true;
                }
            }

            return false;
        }

        public bool TryGetHeader(HeaderId id, out Header value)
        {
            value = null;
            foreach (Header header in this)
            {
                if (header.Id == id)
                {
                    value = header;
                    return true;
                }
            }

            return false;
        }
    }
}
