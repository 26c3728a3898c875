/*
 * Marks a set of indirect objects by writing itself into each object's markedParent field, so
 * membership is a reference check rather than a list search. An object can be marked by only one
 * such collection at a time. Adding it to a second one throws, and adding it again to the same one
 * returns false. Dispose clears the field on every listed object so they can be marked again, but
 * leaves the list itself intact. The explicit Clear runs Dispose first and then empties the list.
 */
namespace RalsaLin.Office.Pdf.Objects
{
	#region Using Directives

	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Collections.ObjectModel;
	using System.Diagnostics;
	using System.Reflection;

	using RalsaLin.Office.Collections;
	using RalsaLin.Office.Pdf.Objects.IO;

	#endregion Using Directives

	// 実装上の注意
	// ┌───────────────────────────────────────────────────────────────────────┐
	// │                 このファイルの実装を変更する場合は、                  │
	// │                    関連ファイルを変更の要否を検討し、                 │
	// │                    必要があれば合わせて変更してください。            │
	// │                                                                       │
	// │  [関連ファイル]                                                       │
	// │    なし。                                                             │
	// │                                                                       │
	// └───────────────────────────────────────────────────────────────────────┘
	[DebuggerDisplay("Count = {Count}"), DebuggerTypeProxy(typeof(EnumerableDebugView<PdfIndirectObject>))]
	internal sealed class PdfMarkedObjectCollection : ICollection<PdfIndirectObject>, IDisposable
	{
		#region フィールド

		internal Queue<PdfBasicContainer> queue;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly List<PdfIndirectObject> objects = new List<PdfIndirectObject>();

		#endregion フィールド

		#region コンストラクタ

		internal PdfMarkedObjectCollection() { }

		#endregion コンストラクタ

		#region プロパティ

		[Obfuscation] public int Count { get { return this.objects.Count; } }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<PdfIndirectObject>.IsReadOnly { get { return false; } }

		#endregion プロパティ

		#region パブリック メソッド

		/// <summary>
		/// Returns true when the object is newly marked and false when it already belongs here.
		/// Because the parent check runs before the list add, the list keeps insertion order and
		/// never holds the same object twice.
		/// </summary>
		public bool Add(PdfIndirectObject obj)
		{
			if (ReferenceEquals(obj.markedParent, this))
				return false;
			if (obj.markedParent == null)
			{
				obj.markedParent = this;
				this.objects.Add(obj);
				return true;
			}
			// The object is already marked by a different collection, so it cannot join this one.
			throw new InvalidOperationException();
		}

		/// <summary>
		/// Membership is read from the object's own parent field, so the check is constant time,
		/// and a null item yields false.
		/// </summary>
		public bool Contains(PdfIndirectObject item)
		{
			return ReferenceEquals(item?.markedParent, this);
		}

		/// <summary>
		/// Releases every listed object so another collection may mark it, while the list entries
		/// stay in place until Clear removes them.
		/// </summary>
		public void Dispose()
		{
			foreach (var obj in this.objects)
				obj.markedParent = null;
		}

		#endregion パブリック メソッド

		#region 内部メソッド

		/// <summary>
		/// Gives callers a read-only view over the marked objects in the order they were added.
		/// </summary>
		internal ReadOnlyCollection<PdfIndirectObject> AsReadOnly()
		{
			return this.objects.AsReadOnly();
		}

		#endregion 内部メソッド

		#region プライベート メソッド

		void ICollection<PdfIndirectObject>.Add(PdfIndirectObject item)
		{
			Add(item);
		}

		/// <summary>
		/// Removes an item only when this collection owns it. The parent field is cleared along
		/// with the list entry, so the object can be marked again.
		/// </summary>
		bool ICollection<PdfIndirectObject>.Remove(PdfIndirectObject item)
		{
			if (item == null)
				return false;
			if (ReferenceEquals(item.markedParent, this))
			{
				item.markedParent = null;
				this.objects.Remove(item);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Dispose must run before the list is emptied, because after clearing there would be no
		/// list left to walk and reset the parent fields.
		/// </summary>
		void ICollection<PdfIndirectObject>.Clear()
		{
			Dispose();
			this.objects.Clear();
		}

		void ICollection<PdfIndirectObject>.CopyTo(PdfIndirectObject[] array, int arrayIndex)
		{
			this.objects.CopyTo(array, arrayIndex);
		}

		IEnumerator<PdfIndirectObject> IEnumerable<PdfIndirectObject>.GetEnumerator()
		{
			return this.objects.GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.objects.GetEnumerator();
		}

		#endregion プライベート メソッド
	}
}
