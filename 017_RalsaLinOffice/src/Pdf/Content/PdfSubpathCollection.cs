/*
 * Keeps an ordered list of subpaths for a path content element and keeps each subpath's parent
 * field pointing at the collection that holds it. Public mutators check the incoming subpath, set
 * or clear its parent link, change the list and then notify the owning PdfPathContent through
 * OnChanged. The internal AddRange and MoveTo relink items without notifying. Membership tests
 * read the parent link instead of scanning the list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Office.Pdf.Content {

	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(RalsaLin.Office.Collections.EnumerableDebugView<PdfSubpath>))]
	internal sealed class PdfSubpathCollection : IList<PdfSubpath> {

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PdfPathContent parent;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly List<PdfSubpath> items;

		internal PdfSubpathCollection(PdfPathContent parent)
			: this(parent, new List<PdfSubpath>()) {
		}

		/// <summary>
		/// The list passed in is used directly, not copied, and every item in it is reparented to
		/// this collection.
		/// </summary>
		internal PdfSubpathCollection(PdfPathContent parent, List<PdfSubpath> items) {
			this.parent = parent;
			this.items = items;
			this.items.ForEach(item => item.parent = this);
		}

		[Obfuscation]
		public int Count {
			get { return this.items.Count; }
		}

		[System.Runtime.CompilerServices.IndexerName("Item")]
		public PdfSubpath this[int index] {
			get { return this.items[index]; }
			set {
				VerifySubpath(value, "value");
				// The old item is detached before the new one takes its slot, so it can later be
				// added to another collection.
				this.items[index].parent = null;
				value.parent = this;
				this.items[index] = value;
				this.OnChanged();
			}
		}

		public void Add(PdfSubpath subpath) {
			VerifySubpath(subpath, "subpath");
			subpath.parent = this;
			this.items.Add(subpath);
			this.OnChanged();
		}

		public void Insert(int index, PdfSubpath subpath) {
			VerifySubpath(subpath, "subpath");
			subpath.parent = this;
			this.items.Insert(index, subpath);
			this.OnChanged();
		}

		public void RemoveAt(int index) {
			this.items[index].parent = null;
			this.items.RemoveAt(index);
			this.OnChanged();
		}

		public bool Remove(PdfSubpath subpath) {
			int index = this.IndexOf(subpath);
			if (index >= 0) {
				this.RemoveAt(index);
				this.OnChanged();
				return true;
			}
			return false;
		}

		public void Clear() {
			if (this.items.Count > 0) {
				this.items.ForEach(item => item.parent = null);
				this.items.Clear();
				this.OnChanged();
			}
		}

		/// <summary>
		/// Relies on the parent link, so no scan is needed; a null subpath gives false.
		/// </summary>
		public bool Contains(PdfSubpath subpath) {
			return subpath?.parent == this;
		}

		/// <summary>
		/// The parent check comes first, so a subpath from another collection returns -1 without
		/// searching.
		/// </summary>
		public int IndexOf(PdfSubpath subpath) {
			return subpath != null && subpath.parent == this ? this.items.IndexOf(subpath) : -1;
		}

		public void CopyTo(PdfSubpath[] array, int arrayIndex) {
			this.items.CopyTo(array, arrayIndex);
		}

		public IEnumerator<PdfSubpath> GetEnumerator() {
			return this.items.GetEnumerator();
		}

		/// <summary>
		/// An identity matrix returns early, so no change is reported.
		/// </summary>
		public void Transform(PdfMatrix transform) {
			if (transform.IsIdentity)
				return;
			for (var i = 0; i < this.items.Count; i++)
				this.items[i].Transform(ref transform);
			this.OnChanged();
		}
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<PdfSubpath>.IsReadOnly {
			get { return false; }
		}

		/// <summary>
		/// A subpath may belong to only one collection at a time; one that already has a parent
		/// must be cloned before it can be added.
		/// </summary>
		private static void VerifySubpath(PdfSubpath subpath, string paramName) {
			if (subpath == null)
				throw new ArgumentNullException(paramName);
			if (subpath.parent != null)
				throw new ArgumentException("Subpath is already contained in some PdfSubpathCollection. Use PdfSubpath.Clone() to create a copy that is not contained in any PdfSubpathCollection.", paramName);
		}

		private void OnChanged() {
			this.parent.OnChanged();
		}

		/// <summary>
		/// Adopts the items and appends them without reporting a change.
		/// </summary>
		internal void AddRange(List<PdfSubpath> list) {
			list.ForEach(item => item.parent = this);
			this.items.AddRange(list);
		}

		/// <summary>
		/// Hands every item to other, appending them after its existing items, and leaves this
		/// collection empty; neither side reports a change.
		/// </summary>
		internal void MoveTo(PdfSubpathCollection other) {
			this.items.ForEach(item => item.parent = other);
			other.items.AddRange(this.items);
			this.items.Clear();
		}
		
		/// <summary>
		/// Each subpath is cloned, so the returned list shares no item objects with this
		/// collection.
		/// </summary>
		internal List<PdfSubpath> Clone() {
			var list = new List<PdfSubpath>(this.items.Count);
			for (var i = 0; i < this.items.Count; i++)
				list.Add(this.items[i].Clone());
			return list;
		}

		IEnumerator IEnumerable.GetEnumerator() {
			return this.GetEnumerator();
		}
	}
}
