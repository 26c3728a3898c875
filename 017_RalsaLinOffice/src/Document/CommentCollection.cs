/*
 * Holds a document's comments in insertion order in a list, with a parallel dictionary keyed by
 * comment Id for lookup and Id generation. Comments enter only through the internal Add; every
 * public add, insert or indexed set throws NotSupportedException. Removing a comment, one at a
 * time or by clearing, also detaches its CommentStart and CommentEnd inlines from the collections
 * that hold them.
 */
using System;
using System.Diagnostics;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Xml;

namespace RalsaLin.Office.Document
{
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix", Justification = "CommentCollection is a better name than CommentList.")]
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(CollectionDebugView))]
	public sealed class CommentCollection : ElementCollection, IList<Comment>
	{
		/// <summary>
		/// The list and the dictionary hold the same comments, and every method that changes one
		/// also changes the other.
		/// </summary>
		private readonly IList<Comment> items = new List<Comment>();
		private readonly IDictionary<int, Comment> dictionary = new Dictionary<int, Comment>();

		internal CommentCollection(Element parent)
			: base(parent)
		{
		}

		internal void Add(Comment item)
		{
			if (item == null)
				throw new ArgumentNullException(nameof(item));

			items.Add(item);
			// Id is read after the item is already last in the list, so a comment without an Id
			// gets one from GenerateId at this point.
			dictionary.Add(item.Id, item);
		}

		protected override void RemoveAtCore(int index)
		{
			var item = items[index];
			items.RemoveAt(index);
			dictionary.Remove(item.Id);
			// The comment is removed from both stores before its start and end markers are
			// detached from the document content.
			RemoveCommentElements(item);
		}

		private static void RemoveCommentElements(Comment item)
		{
			// Start is reset only when a marker was actually removed. Resetting it matters because
			// the Start setter throws when a comment already has a start and a new one is
			// attached.
			if (RemoveCommentElement(item.Start))
				item.Start = null;

			if (RemoveCommentElement(item.End))
				item.End = null;
		}

		private static bool RemoveCommentElement(Inline commentStartEnd)
		{
			// A marker that is not in any collection stays linked to its comment, and false is
			// returned.
			if (commentStartEnd != null && commentStartEnd.ParentCollection != null)
			{
				commentStartEnd.ParentCollection.Remove(commentStartEnd);
				return true;
			}
			return false;
		}

		public bool Remove(Comment item)
		{
			// Contains rejects null, so Remove(null) returns false instead of throwing.
			if (Contains(item))
			{
				RemoveAt(IndexOf(item));
				return true;
			}
			return false;
		}

		protected override void ClearCore()
		{
			// The comments are copied out first because both stores are emptied before their
			// markers are detached.
			var oldItems = new Comment[Count];
			CopyTo(oldItems, 0);

			items.Clear();
			dictionary.Clear();

			foreach (var item in oldItems)
				RemoveCommentElements(item);
		}

		[System.Runtime.InteropServices.ComVisible(false)]public Comment this[int index]
		{
			get { return items[index]; }
		}

		public int IndexOf(Comment item)
		{
			if (!Contains(item))
				return -1;

			return items.IndexOf(item);
		}

		public bool Contains(Comment item)
		{
			return item != null && items.Contains(item);
		}

		public void CopyTo(Comment[] array, int arrayIndex)
		{
			items.CopyTo(array, arrayIndex);
		}

		protected override int CountCore
		{
			get { return items.Count; }
		}

		/// <summary>
		/// Inserts coming from the base class go through the explicit IList.Insert, which throws,
		/// so this path rejects them too.
		/// </summary>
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
			var e = GetEnumerator();
			while (e.MoveNext())
				yield return e.Current;
		}

		public IEnumerator<Comment> GetEnumerator()
		{
			return items.GetEnumerator();
		}

		bool ICollection<Comment>.IsReadOnly => false;

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		void IList<Comment>.Insert(int index, Comment item)
		{
			throw new NotSupportedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
		}

		Comment IList<Comment>.this[int index]
		{
			get { return this[index]; }
			set { throw new NotSupportedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document."); }
		}

		void ICollection<Comment>.Add(Comment item)
		{
			throw new NotSupportedException("CommentCollection doesn't support insert operations. To add comment to the document, add CommentStart and CommentEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
		}

		internal Comment GetById(int id)
		{
			Comment comment;

			// An unknown id gives null rather than an exception.
			if (!dictionary.TryGetValue(id, out comment))
				return null;

			return comment;
		}

		internal int GenerateId()
		{
			if (items.Count == 0)
				return 1;

			var lastItem = items[items.Count - 1];
			// Counting starts at the last item's Id, or at 0 if that item has none, and goes up to
			// the first Id not in the dictionary. For example, a last Id of 3 with 3 and 4 taken
			// gives 5. An empty collection gives 1.
			var potentialNewId = lastItem.HasIdAssigned ? lastItem.Id : 0;

			for (; dictionary.ContainsKey(potentialNewId); potentialNewId++)
			{
			}
			return potentialNewId;
		}
	}
}
