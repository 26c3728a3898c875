using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using RalsaLin.Collections;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a collection of comments.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView))]
    public sealed class CommentCollection : ElementCollection, IList<Comment>
    {
        readonly IList<Comment> items = new List<Comment>();
        readonly IDictionary<int, Comment> dictionary = new Dictionary<int, Comment>();

        internal CommentCollection(Element parent)
            : base(parent)
        {
        }

        internal void Add(Comment item)
        {
            // Comments can only be inserted via comment start and comment end.
            // They are defined in the Comment class as start and end.
            // Comment class does not have a property Remove; therefore the collection items are never removed (only via non user Remove method).
            // It is not allared to add a comment via Add() method (internal Add() method when loading a document and reading comments)
            if (item == null)
                throw new ArgumentNullException(nameof(item));

            items.Add(item);
            dictionary.Add(item.Id, item);
        }

        /// <summary>
        /// Removes element at a given index from an internal collection.
        /// </summary>
        /// <param name="index">The index.</param>
        protected override void RemoveAtCore(int index)
        {
            Comment item = items[index];
            items.RemoveAt(index);
            dictionary.Remove(item.Id);
            RemoveCommentElements(item);
        }

        static void RemoveCommentElements(Comment item)
        {
            if (RemoveCommentElement(item.Start))
                item.Start = null;
            if (RemoveCommentElement(item.End))
                item.End = null;
        }

        static bool RemoveCommentElement(Inline commentStartEnd)
        {
            if (commentStartEnd != null && commentStartEnd.ParentCollection != null)
            {
                commentStartEnd.ParentCollection.Remove(commentStartEnd);
                return true;
            }

            return false;
        }

        public bool Remove(Comment item)
        {
            if (Contains(item))
            {
                RemoveAt(IndexOf(item));

                return true;
            }

            return false;
        }

        protected override void ClearCore()
        {
            Comment[] elements = new Comment[Count];
            CopyTo(elements, 0);
            items.Clear();
            dictionary.Clear();

            foreach (Comment element in elements)
                RemoveCommentElements(element);
        }

        [ComVisible(false)]
        public Comment this[int index]
        {
            get
            {
                return items[index];
            }
        }

        /// <summary>
        /// Returns the element index in a collection.
        /// </summary>
        /// <param name="item"></param>
        /// <returns>
        /// Element index in a collection. If collection does not contain the specified element, -1 will be returned.
        /// </returns>
        public int IndexOf(Comment item)
        {
            if (Contains(item))
                return items.IndexOf(item);

            return -1;
        }

        /// <summary>
        /// Returns a value indicating whether the collection contains specific element.
        /// </summary>
        /// <param name="item">Item we're looking for.</param>
        /// <returns>true if the collection contains the specific element, otherwise false.</returns>
        public bool Contains(Comment item)
        {
            return item != null && items.Contains(item);
        }

        /// <summary>
        /// Copies all elements from the collection to array.
        /// </summary>
        /// <param name="array">The array.</param>
        /// <param name="arrayIndex">Index of the array.</param>
        public void CopyTo(Comment[] array, int arrayIndex)
        {
            items.CopyTo(array, arrayIndex);
        }

        protected override int CountCore
        {
            get { return items.Count; }
        }

        protected override void InsertCore(int index, Element item)
        {
            ((IList<Comment>)this).Insert(index, (Comment)item);
        }

        protected override int IndexOfCore(Element item)
        {
            return IndexOf((Comment)item);
        }

        protected override Element GetCore(int index)
        {
            return this[index];
        }

        protected override void SetCore(int index, Element value)
        {
            throw new NotSupportedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
        }

        protected override IEnumerator<Element> GetEnumeratorCore()
        {
            var enumerator = GetEnumerator();
            while (enumerator.MoveNext())
                yield return enumerator.Current;
        }

        /// <summary>
        /// Returns an IEnumerator that iterates the comment collection.
        /// </summary>
        /// <returns>
        /// IEnumerator that iterates the collection.
        /// </returns>
        public IEnumerator<Comment> GetEnumerator()
        {
            return items.GetEnumerator();
        }

        bool ICollection<Comment>.IsReadOnly
        {
            get { return false; }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        void IList<Comment>.Insert(int index, Comment item)
        {
            throw new NotSupportedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
        }

        Comment IList<Comment>.this[int index]
        {
            get
            {
                return this[index];
            }
            set
            {
                throw new NotSupportedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
            }
        }

        void System.Collections.Generic.ICollection<Comment>.Add(Comment item)
        {
            throw new NotImplementedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
        }

        internal Comment GetById(int id)
        {
            Comment item;
            return dictionary.TryGetValue(id, out item) ? item : null;
        }

        internal int GenerateId()
        {
            if (items.Count == 0)
                return 1;

            var lastComment = items[items.Count - 1];
            int id = lastComment.HasIdAssigned ? lastComment.Id : 0;

            while (dictionary.ContainsKey(id))
                id++;

            return id;
        }
    }
}
