/*
 * Keeps bookmarks both in a list, for order and index access, and in a case-insensitive name map,
 * for lookup and duplicate checks; each add and remove updates both. New bookmarks enter only
 * through the internal Add, while the interface insert, the indexer setter and the interface Add
 * throw NotSupportedException. RemoveAt, Remove and Clear also detach each removed bookmark's
 * start and end markers from the document tree.
 */
namespace RalsaLin.Office.Document
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Runtime.InteropServices;
    using RalsaLin.Office.Document;

    /// <summary>
    /// Represents a collection of bookmarks.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(External.Collections.CollectionDebugView))]
    public sealed class BookmarkCollection : IList<Bookmark>
    {
        private readonly IList<Bookmark> items;
        private readonly IDictionary<string, Bookmark> dictionary;


        internal BookmarkCollection()
        {
            this.items = new List<Bookmark>();
            // OrdinalIgnoreCase makes names that differ only in case clash: 'Intro' and 'INTRO'
            // cannot both be added, and this["intro"] finds either one.
            this.dictionary = new Dictionary<string, Bookmark>(StringComparer.OrdinalIgnoreCase);
        }


        internal void Add(Bookmark item)
        {
            // The duplicate check runs before either store changes, so the list and the map stay
            // in step.
            if (this.dictionary.ContainsKey(item.Name))
                throw new InvalidOperationException("The document already contains a bookmark with name '" + item.Name + "'.");
            this.items.Add(item);
            this.dictionary.Add(item.Name, item);
        }

        public void RemoveAt(int index)
        {
            // An out-of-range index throws here, before the map or the list is touched.
            var bookmark = this.items[index];
            this.dictionary.Remove(bookmark.Name);
            this.items.RemoveAt(index);
            RemoveBookmarkElements(bookmark);
        }

        private static void RemoveBookmarkElements(Bookmark item)
        {
            RemoveBookmarkElement(item.Start);
            RemoveBookmarkElement(item.End);
        }

        private static bool RemoveBookmarkElement(Inline bookmarkStartEnd)
        {
            // Returns false without changes when the marker has no parent. A RunBase with a
            // ParentCollection removes itself through it; otherwise removal happens only when the
            // parent's children form an InlineCollection.
            if (bookmarkStartEnd.Parent == null)
                return false;
            var baseParent = bookmarkStartEnd as RunBase;

            if (baseParent != null && baseParent.ParentCollection != null)
                baseParent.ParentCollection.Remove(baseParent);
            else
            {
                var parentCollection = bookmarkStartEnd.Parent.Children as InlineCollection;
                if (parentCollection != null)
                    parentCollection.Remove(bookmarkStartEnd);
            }

            return true;
        }

        public bool Remove(Bookmark item)
        {
            // Membership here is decided by name through the map; Contains instead searches the
            // list for the item.
            if (this.dictionary.Remove(item.Name))
            {
                this.items.Remove(item);
                RemoveBookmarkElements(item);
                return true;
            }
            return false;
        }

        public void Clear()
        {
            // Markers are detached from the document before both stores are emptied.
            foreach (var element in this.items)
                RemoveBookmarkElements(element);

            this.items.Clear();
            this.dictionary.Clear();
        }


        [ComVisible(false)]
        public Bookmark this[int index]
        {
            get { return this.items[index]; }
        }

        [ComVisible(true)]
        public Bookmark this[string name]
        {
            // An unknown name throws KeyNotFoundException, and the match ignores case.
            get { return this.dictionary[name]; }
        }

        public int IndexOf(Bookmark item)
        {
            return this.items.IndexOf(item);
        }

        public bool Contains(Bookmark item)
        {
            return this.items.Contains(item);
        }

        public void CopyTo(Bookmark[] array, int arrayIndex)
        {
            this.items.CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get { return this.items.Count; }
        }

        public IEnumerator<Bookmark> GetEnumerator()
        {
            return this.items.GetEnumerator();
        }

        bool ICollection<Bookmark>.IsReadOnly
        {
            // Reported as read-only, although the internal Add and the remove methods still change
            // the collection.
            get { return true; }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.items.GetEnumerator();
        }


        void IList<Bookmark>.Insert(int index, Bookmark item)
        {
            throw new NotSupportedException();
        }

        Bookmark IList<Bookmark>.this[int index]
        {
            get { return this.items[index]; }
            set { throw new NotSupportedException(); }
        }

        void ICollection<Bookmark>.Add(Bookmark item)
        {
            throw new NotSupportedException();
        }
    }
}
