/*
 * Holds the subpaths of one PdfPathContent and enforces that each item's parent points to this
 * collection, so a subpath belongs to at most one collection. Public mutators check the subpath,
 * update parent links, change the list and then notify the path content. The internal AddRange,
 * MoveTo and Clone skip both the checks and the notification and are left to callers that manage
 * ownership themselves. Contains and IndexOf rely on the parent link to reject foreign subpaths
 * without a list search.
 */
using RalsaLin.Collections;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    [DebuggerDisplay("Count = {" + nameof(Count) + "}")]
    [DebuggerTypeProxy(typeof(EnumerableDebugView<PdfSubpath>))]
    internal sealed class PdfSubpathCollection : IList<PdfSubpath>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfPathContent parent;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<PdfSubpath> items;

        internal PdfSubpathCollection(PdfPathContent parent)
            : this(parent, new List<PdfSubpath>())
        {
        }

        /// <summary>
        /// The given list is used as storage without copying, and each of its items is reparented
        /// here; this pairs with the list returned by Clone.
        /// </summary>
        internal PdfSubpathCollection(PdfPathContent parent, List<PdfSubpath> items)
        {
            this.parent = parent;
            this.items = items;
            this.items.ForEach(item => item.parent = this);
        }

        [System.Reflection.Obfuscation]
        public int Count => this.items.Count;

        public PdfSubpath this[int index]
        {
            get => this.items[index];
            set
            {
                // Assigning the subpath already stored at this index throws, because its parent is
                // already set.
                VerifySubpath(value, nameof(value));
                // The replaced item is detached so it can be added elsewhere.
                this.items[index].parent = null;
                value.parent = this;
                this.items[index] = value;
                this.OnChanged();
            }
        }

        public void Add(PdfSubpath subpath)
        {
            VerifySubpath(subpath, nameof(subpath));
            subpath.parent = this;
            this.items.Add(subpath);
            this.OnChanged();
        }

        public void Insert(int index, PdfSubpath subpath)
        {
            VerifySubpath(subpath, nameof(subpath));
            subpath.parent = this;
            this.items.Insert(index, subpath);
            this.OnChanged();
        }

        public void RemoveAt(int index)
        {
            this.items[index].parent = null;
            this.items.RemoveAt(index);
            this.OnChanged();
        }

        public bool Remove(PdfSubpath subpath)
        {
            int index = this.IndexOf(subpath);
            if (index >= 0)
            {
                this.RemoveAt(index);
                this.OnChanged();
                return true;
            }

            return false;
        }

        public void Clear()
        {
            // Clearing an empty collection raises no change.
            if (this.items.Count > 0)
            {
                this.items.ForEach(item => item.parent = null);
                this.items.Clear();
                this.OnChanged();
            }
        }

        /// <summary>
        /// Uses the parent link instead of a list search; null gives false.
        /// </summary>
        public bool Contains(PdfSubpath subpath) => subpath?.parent == this;

        /// <summary>
        /// Null and foreign subpaths return -1 without scanning the list.
        /// </summary>
        public int IndexOf(PdfSubpath subpath) => subpath != null && subpath.parent == this ? this.items.IndexOf(subpath) : -1;

        public void CopyTo(PdfSubpath[] array, int arrayIndex) => this.items.CopyTo(array, arrayIndex);

        public IEnumerator<PdfSubpath> GetEnumerator() => this.items.GetEnumerator();

        public void Transform(PdfMatrix transform)
        {
            // An identity matrix returns early and raises no change.
            if (transform.IsIdentity)
            {
                return;
            }

            // Each subpath is transformed in place, and the whole collection then raises one
            // change.
            for (int i = 0, c = this.items.Count; i < c; i++)
            {
                this.items[i].Transform(ref transform);
            }

            this.OnChanged();
        }

        /// <summary>
        /// Rejects null and any subpath that already has a parent, including one already in this
        /// collection.
        /// </summary>
        private static void VerifySubpath(PdfSubpath subpath, string paramName)
        {
            if (subpath == null)
            {
                throw new ArgumentNullException(paramName);
            }

            if (subpath.parent != null)
            {
                throw new ArgumentException("Subpath is already contained in some PdfSubpathCollection. Use PdfSubpath.Clone() to create a copy that is not contained in any PdfSubpathCollection.", paramName);
            }
        }

        private void OnChanged() => this.parent.OnChanged();

        #region internals
        /// <summary>
        /// Adds the items without checks or notification, so callers must pass detached subpaths.
        /// </summary>
        internal void AddRange(List<PdfSubpath> list)
        {
            list.ForEach(item => item.parent = this);
            this.items.AddRange(list);
        }

        /// <summary>
        /// Appends all items to other, reparents them there and leaves this collection empty;
        /// neither side raises a change.
        /// </summary>
        internal void MoveTo(PdfSubpathCollection other)
        {
            this.items.ForEach(item => item.parent = other);
            other.items.AddRange(this.items);
            this.items.Clear();
        }

        /// <summary>
        /// Returns detached deep copies in the same order, ready to be passed to the list
        /// constructor of another collection.
        /// </summary>
        internal List<PdfSubpath> Clone()
        {
            var result = new List<PdfSubpath>(this.items.Count);
            for (int i = 0; i < this.items.Count; i++)
            {
                result.Add(this.items[i].Clone());
            }

            return result;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<PdfSubpath>.IsReadOnly => false;

        IEnumerator IEnumerable.GetEnumerator() => this.GetEnumerator();
        #endregion internals
    }
}
