/*
 * Keeps a list of indirect objects and marks each one as belonging to this collection through the
 * object's markedParent field, so membership is read from that back-reference rather than found by
 * searching the list. An object can be marked by at most one collection at a time: Add refuses an
 * object marked by another collection and reports false for one already marked here. Dispose
 * clears the marks on every listed object but keeps the list, while Clear clears both.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Collections;

namespace RalsaLin.Pdf.Objects
{
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(EnumerableDebugView<PdfIndirectObject>))]
    internal sealed class PdfMarkedObjectCollection : ICollection<PdfIndirectObject>, IDisposable
    {

#region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<PdfIndirectObject> objects = new List<PdfIndirectObject>();

        internal Queue<PdfBasicContainer> queue;

#endregion

#region Properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<PdfIndirectObject>.IsReadOnly
        {
            get { return false; }
        }

        [Obfuscation]
        public int Count
        {
            get { return objects.Count; }
        }

#endregion

#region Methods

        internal PdfMarkedObjectCollection()
        {
        }

        public bool Add(PdfIndirectObject obj)
        {
            // An object already marked by this collection is not appended again, so the list holds
            // it once.
            if (obj.markedParent == this)
            {
                return false;
            }
            
            // An object marked by a different collection must be removed from it, or that
            // collection disposed, before it can join this one.
            if (obj.markedParent != null)
            {
                throw new InvalidOperationException();
            }

            obj.markedParent = this;
            objects.Add(obj);
            return true;
        }

        void ICollection<PdfIndirectObject>.Add(PdfIndirectObject item)
        {
            Add(item);
        }

        /// <summary>
        /// Only an object marked by this collection is unmarked and dropped from the list; any
        /// other object returns false without a list search.
        /// </summary>
        bool ICollection<PdfIndirectObject>.Remove(PdfIndirectObject item)
        {
            if (item == null)
                return false;

            if (item.markedParent == this)
            {
                item.markedParent = null;
                objects.Remove(item);
                return true;
            }

            return false;
        }

        void ICollection<PdfIndirectObject>.Clear()
        {
            // Dispose runs first so the marks are cleared while the list still holds the objects
            // whose marks need clearing.
            Dispose();
            objects.Clear();
        }

        public bool Contains(PdfIndirectObject item)
        {
            // Answers from the object's mark alone, so no list scan is needed.
            return item != null && item.markedParent == this;
        }

        void ICollection<PdfIndirectObject>.CopyTo(PdfIndirectObject[] array, int arrayIndex)
        {
            objects.CopyTo(array, arrayIndex);
        }

        IEnumerator<PdfIndirectObject> IEnumerable<PdfIndirectObject>.GetEnumerator()
        {
            return objects.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return objects.GetEnumerator();
        }

        /// <summary>
        /// The list is left as it is, so Count and enumeration still show the objects, but Contains
        /// now returns false for them and Add on another collection accepts them.
        /// </summary>
        public void Dispose()
        {
            foreach (var obj in objects)
            {
                obj.markedParent = null;
            }
        }

        internal ReadOnlyCollection<PdfIndirectObject> AsReadOnly()
        {
            return objects.AsReadOnly();
        }

#endregion

    }
}
