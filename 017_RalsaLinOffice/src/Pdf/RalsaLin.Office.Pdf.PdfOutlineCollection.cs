/*
 * Keeps the items of one outline level as a doubly linked list stored in PDF dictionaries: the
 * collection dictionary holds First, Last and Count entries, and each PdfOutline carries Previous
 * and Next links. Every insertion or removal goes through InsertOutlineAfter, InsertOutlineBefore,
 * InsertOutlineToEmptyList or RemoveOutline. These relink neighbours, set ParentCollection, adjust
 * the Count entry, update the cached item count and bump version; the public Add and Remove
 * methods only validate and then fix First or Last. UpdateVisibleCount keeps the Count entry
 * current and, for a nested list, passes changes to ancestor lists. Indexed access and the
 * enumerator walk the Next chain from First.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf;
[global::System.Runtime.InteropServices.ComVisible(false)]
internal sealed class PdfOutlineCollection : PdfCollection<PdfOutline>
{
	/// <summary>
	/// Supplies the dictionary that holds First, Last and Count; for the top-level list it is set
	/// to null once the last item is removed.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly IPdfDictionaryProvider dictionaryProvider;

	/// <summary>
	/// Cached number of items; null means not yet counted, in which case CountInternal walks the
	/// chain and UpdateCount leaves it untouched.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private int? count;

	/// <summary>
	/// Bumped by every insert, remove and clear so an Enumerator created earlier throws on its next
	/// MoveNext or Reset.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private int version;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

	internal override PdfBasicCollection? Source => dictionaryProvider.Dictionary;

	internal override PdfDictionary? Dictionary => dictionaryProvider.Dictionary;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfOutline? Parent => Source?.AttachedObject as PdfOutline;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private bool IsDescendant => Source?.AttachedObject is PdfOutline;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo FirstEntryInfo = new PdfDictionaryEntryInfo("First", PdfValueTypes.Dictionary, 376, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo LastEntryInfo = new PdfDictionaryEntryInfo("Last", PdfValueTypes.Dictionary, 376, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null);

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo CountEntryInfo = new PdfDictionaryEntryInfo("Count", PdfValueTypes.Number, 376, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

	/// <summary>
	/// Unlike the dictionary overload, this constructor attaches the provider's current dictionary
	/// to this collection.
	/// </summary>
	internal PdfOutlineCollection(IPdfDictionaryProvider dictionaryProvider)
		: base((PdfCollectionConfiguration?)null)
	{
		this.dictionaryProvider = dictionaryProvider;
		this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
	}

	internal PdfOutlineCollection(PdfDictionary dictionary)
		: base((PdfCollectionConfiguration?)null)
	{
		dictionaryProvider = PdfDictionaryProvider.Create(dictionary);
	}

	internal override PdfObjectType Type
	{
		get
		{
			return this.GetTypeValue(isRequired: false, PdfObjectType.Outlines);
		}
		set
		{
			this.SetTypeValue(value, isRequired: false, PdfObjectType.Outlines);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private int CountInternal
	{
		get
		{
			// Counting is lazy: the first call walks Next links from First, so three linked items
			// give 3, and later calls reuse the cached value.
			if (!count.HasValue)
			{
				count = 0;
				for (PdfOutline? pdfOutline = First; pdfOutline != null; pdfOutline = pdfOutline.Next)
				{
					count++;
				}
			}
			return count.Value;
		}
	}

	public PdfOutline? First
	{
		get
		{
			// Resolves the First entry and returns the PdfOutline attached to that dictionary,
			// creating the attachment on first access.
			return Dictionary?.GetValue<PdfDictionary>(FirstEntryInfo)?.GetOrCreateAttachedObject<PdfOutline>();
		}
		private set
		{
			SetDictionaryEntry(FirstEntryInfo, value?.Dictionary);
		}
	}

	public PdfOutline? Last
	{
		get
		{
			PdfDictionary? dictionary = Dictionary;
			PdfOutline? pdfOutline = dictionary?.GetValue<PdfDictionary>(LastEntryInfo)?.GetOrCreateAttachedObject<PdfOutline>();
			// Only for the top-level list: when the stored Last item's ParentDictionary is not
			// this dictionary, the chain is walked from First to its final item, and Last is
			// rewritten to that item inside the scope returned by SetTemporaryTransparent.
			if (pdfOutline != null && Parent == null && pdfOutline.ParentDictionary != dictionary)
			{
				PdfOutline pdfOutline2 = First;
				for (PdfOutline? next = pdfOutline2.Next; next != null; next = pdfOutline2.Next)
				{
					pdfOutline2 = next;
				}
				pdfOutline = pdfOutline2;
				using (dictionary?.SetTemporaryTransparent())
				{
					Last = pdfOutline;
				}
			}
			return pdfOutline;
		}
		private set
		{
			SetDictionaryEntry(LastEntryInfo, value?.Dictionary);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal int VisibleCount
	{
		get
		{
			// A missing Count entry reads as 0; a negative value is kept as is and marks a closed
			// item in UpdateVisibleCount.
			int? num = Dictionary?.GetValue<PdfInteger>(CountEntryInfo)?.Value;
			return num ?? 0;
		}
		set
		{
			// Zero removes the entry instead of writing 0, so a list with no visible items leaves
			// no Count in the dictionary.
			SetDictionaryEntry(CountEntryInfo, (value == 0) ? null : PdfInteger.Create(value));
		}
	}

	private void SetDictionaryEntry(PdfDictionaryEntryInfo entryInfo, PdfBasicObject? value)
	{
		// Children of an outline write straight into their dictionary, while the top-level list
		// goes through the provider helper.
		if (IsDescendant)
		{
			Dictionary[entryInfo] = value;
		}
		else
		{
			this.SetProviderDictionaryEntry(entryInfo, value);
		}
	}

	/// <summary>
	/// Items are reached through the Next chain in GetItem and the linked-list helpers, so element
	/// conversion is not supported.
	/// </summary>
	private protected override PdfOutline ConvertItem(PdfBasicObject value)
	{
		throw new NotSupportedException();
	}

	private protected override PdfBasicObject? ConvertBackItem(PdfOutline item)
	{
		throw new NotSupportedException();
	}

	private protected override int ItemCount => CountInternal;

	private protected override int ItemsVersion => version;

	/// <summary>
	/// Linear walk from First, so indexed access costs time proportional to the index.
	/// </summary>
	private protected override PdfOutline GetItem(int index)
	{
		if (index < 0 || index >= CountInternal)
		{
			throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, CountInternal - 1));
		}
		int num = 0;
		for (PdfOutline? pdfOutline = First; pdfOutline != null; pdfOutline = pdfOutline.Next)
		{
			if (num == index)
			{
				return pdfOutline;
			}
			num++;
		}
		return null;
	}

	private protected override void SetItem(int index, PdfOutline item)
	{
		if (index < 0 || index >= CountInternal)
		{
			throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, CountInternal - 1));
		}
		// Replacing is a removal followed by an insertion at the same index, so the old item is
		// detached and the Count entry is updated twice.
		RemoveItem(index);
		InsertItem(index, item);
	}

	private protected override void AddItem(PdfOutline item)
	{
		ValidateNewOutline(item, "item");
		AddOutlineLast(item);
	}

	/// <summary>
	/// Accepts an index equal to the count, which appends; 0 goes to the front, and any other index
	/// inserts after the item at index - 1, so index 2 in a list of 4 links after the second item.
	/// </summary>
	private protected override void InsertItem(int index, PdfOutline item)
	{
		if (index < 0 || index > CountInternal)
		{
			throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, CountInternal));
		}
		ValidateNewOutline(item, "item");
		if (index == 0)
		{
			AddOutlineFirst(item);
		}
		else if (index == base.Count)
		{
			AddOutlineLast(item);
		}
		else
		{
			AddOutlineAfter(GetItem(index - 1), item);
		}
	}

	private protected override void RemoveItem(int index)
	{
		RemoveOutline(GetItem(index));
	}

	private protected override void ClearItems()
	{
		ClearOutlines();
	}

	private protected override int IndexOfItem(PdfOutline? item)
	{
		// ParentCollection rejects foreign items before the linear walk.
		if (item?.ParentCollection != this)
		{
			return -1;
		}
		int num = 0;
		PdfOutline? next = First;
		while (next != null)
		{
			if (next == item)
			{
				return num;
			}
			next = next.Next;
			num++;
		}
		return -1;
	}

	private protected override bool ContainsItem(PdfOutline? item)
	{
		// Membership is decided by ParentCollection alone, without walking the chain.
		return item?.ParentCollection == this;
	}

	private protected override IEnumerator<PdfOutline> GetItemsEnumerator()
	{
		return GetEnumerator();
	}

	private protected override bool RemoveElementItem(PdfOutline? item)
	{
		if (item?.ParentCollection != this)
		{
			return false;
		}
		RemoveOutline(item);
		return true;
	}

	private protected override void CopyItemsTo(PdfOutline[] array, int arrayIndex)
	{
		// Verifies bounds against the item count before copying in chain order.
		PdfCollection.VerifyCopyToArray(array, arrayIndex, base.Count);
		int num = 0;
		foreach (PdfOutline item in this)
		{
			array[arrayIndex + num] = item;
			num++;
		}
	}

	public Enumerator GetEnumerator()
	{
		return new Enumerator(this);
	}

	public PdfOutline AddAfter(PdfOutline outline, string title)
	{
		PdfOutline pdfOutline = PdfOutline.Create();
		pdfOutline.Title = (title ?? throw new ArgumentNullException("title"));
		AddAfter(outline, pdfOutline);
		return pdfOutline;
	}

	public void AddAfter(PdfOutline? outline, PdfOutline newOutline)
	{
		ValidateExistingOutline(outline);
		ValidateNewOutline(newOutline, "newOutline");
		AddOutlineAfter(outline, newOutline);
	}

	/// <summary>
	/// InsertOutlineAfter does not touch the Last entry, so it is moved here when the new item goes
	/// after the current tail.
	/// </summary>
	private void AddOutlineAfter(PdfOutline outline, PdfOutline newOutline)
	{
		InsertOutlineAfter(outline, newOutline);
		if (outline == Last)
		{
			Last = newOutline;
		}
	}

	public PdfOutline AddBefore(PdfOutline outline, string title)
	{
		if (title == null)
		{
			throw new ArgumentNullException("title");
		}
		PdfOutline pdfOutline = PdfOutline.Create();
		pdfOutline.Title = (title ?? throw new ArgumentNullException("title"));
		AddBefore(outline, pdfOutline);
		return pdfOutline;
	}

	public void AddBefore(PdfOutline? outline, PdfOutline newOutline)
	{
		ValidateExistingOutline(outline);
		ValidateNewOutline(newOutline, "newOutline");
		AddOutlineBefore(outline, newOutline);
	}

	/// <summary>
	/// Mirror of AddOutlineAfter: First is moved when the new item goes in front of the current
	/// head.
	/// </summary>
	private void AddOutlineBefore(PdfOutline outline, PdfOutline newOutline)
	{
		InsertOutlineBefore(outline, newOutline);
		if (outline == First)
		{
			First = newOutline;
		}
	}

	public PdfOutline AddFirst(string title)
	{
		PdfOutline pdfOutline = PdfOutline.Create();
		pdfOutline.Title = (title ?? throw new ArgumentNullException("title"));
		AddFirst(pdfOutline);
		return pdfOutline;
	}

	public void AddFirst(PdfOutline? outline)
	{
		ValidateNewOutline(outline, "outline");
		AddOutlineFirst(outline);
	}

	/// <summary>
	/// Walks the source backwards from Last and puts each clone at the front, so the clones end up
	/// in source order; the walk stops at the source's First even if that item has a Previous link.
	/// </summary>
	internal void AddFirstClone(PdfOutlineCollection outlines, PdfCloneContext context)
	{
		PdfOutline? last = outlines.Last;
		PdfOutline? first = outlines.First;
		while (last != null)
		{
			AddOutlineFirst(last.Clone(context));
			if (last == first)
			{
				break;
			}
			last = last.Previous;
		}
	}

	/// <summary>
	/// An empty list needs both First and Last set, which InsertOutlineToEmptyList does.
	/// </summary>
	private void AddOutlineFirst(PdfOutline newOutline)
	{
		if (First == null)
		{
			InsertOutlineToEmptyList(newOutline);
			return;
		}
		InsertOutlineBefore(First, newOutline);
		First = newOutline;
	}

	public PdfOutline AddLast(string title)
	{
		PdfOutline pdfOutline = PdfOutline.Create();
		pdfOutline.Title = (title ?? throw new ArgumentNullException("title"));
		AddLast(pdfOutline);
		return pdfOutline;
	}

	public void AddLast(PdfOutline? outline)
	{
		ValidateNewOutline(outline, "outline");
		AddOutlineLast(outline);
	}

	/// <summary>
	/// Walks the source forward and appends each clone, stopping at the source's Last even if it
	/// has a Next link.
	/// </summary>
	internal void AddLastClone(PdfOutlineCollection outlines, PdfCloneContext context)
	{
		PdfOutline? first = outlines.First;
		PdfOutline? last = outlines.Last;
		while (first != null)
		{
			AddOutlineLast(first.Clone(context));
			if (first == last)
			{
				break;
			}
			first = first.Next;
		}
	}

	private void AddOutlineLast(PdfOutline newOutline)
	{
		if (Last == null)
		{
			InsertOutlineToEmptyList(newOutline);
			return;
		}
		InsertOutlineAfter(Last, newOutline);
		Last = newOutline;
	}

	public void RemoveFirst()
	{
		if (First == null)
		{
			throw new InvalidOperationException(Messages.CollectionIsEmpty("PdfOutlineCollection"));
		}
		RemoveOutline(First);
	}

	public void RemoveLast()
	{
		if (Last == null)
		{
			throw new InvalidOperationException(Messages.CollectionIsEmpty("PdfOutlineCollection"));
		}
		RemoveOutline(Last);
	}

	/// <summary>
	/// Splices newOutline between outline and its old Next; callers adjust the First or Last
	/// entries themselves.
	/// </summary>
	private void InsertOutlineAfter(PdfOutline outline, PdfOutline newOutline)
	{
		newOutline.Previous = outline;
		newOutline.Next = outline.Next;
		if (outline.Next != null)
		{
			outline.Next.Previous = newOutline;
		}
		outline.Next = newOutline;
		AttachOutline(newOutline);
		IncrementVisibleCount(newOutline);
		UpdateCount(1);
		version++;
	}

	private void InsertOutlineBefore(PdfOutline outline, PdfOutline newOutline)
	{
		newOutline.Next = outline;
		newOutline.Previous = outline.Previous;
		if (outline.Previous != null)
		{
			outline.Previous.Next = newOutline;
		}
		outline.Previous = newOutline;
		AttachOutline(newOutline);
		IncrementVisibleCount(newOutline);
		UpdateCount(1);
		version++;
	}

	/// <summary>
	/// Both ends point at the single item.
	/// </summary>
	private void InsertOutlineToEmptyList(PdfOutline newOutline)
	{
		First = (Last = newOutline);
		AttachOutline(newOutline);
		IncrementVisibleCount(newOutline);
		UpdateCount(1);
		version++;
	}

	private void RemoveOutline(PdfOutline outline)
	{
		// An item with no neighbours is the only item, so both ends are cleared.
		if (outline.Next == null && outline.Previous == null)
		{
			First = (Last = null);
		}
		else
		{
			if (outline.Next != null)
			{
				outline.Next.Previous = outline.Previous;
			}
			if (outline.Previous != null)
			{
				outline.Previous.Next = outline.Next;
			}
			if (First == outline)
			{
				First = outline.Next;
			}
			if (Last == outline)
			{
				Last = outline.Previous;
			}
		}
		// Unlinking comes first. DetachOutline then clears the item's own links and
		// ParentCollection so it can join a collection again, and the Count entry drops by the
		// item plus its open children.
		DetachOutline(outline);
		DecrementVisibleCount(outline);
		UpdateCount(-1);
		version++;
		// The top-level list gives up its dictionary once it has no items left; a child list keeps
		// its dictionary.
		if (CountInternal == 0 && !IsDescendant)
		{
			dictionaryProvider.Dictionary = null;
		}
	}

	private void ClearOutlines()
	{
		PdfOutline? first = First;
		while (first != null)
		{
			// Next is read before DetachOutline clears it, otherwise the walk would stop after the
			// first item.
			PdfOutline outline = first;
			first = first.Next;
			DetachOutline(outline);
			DecrementVisibleCount(outline);
		}
		First = (Last = null);
		// The cache is set directly to 0 instead of through UpdateCount, so it is valid even if it
		// had never been computed.
		count = 0;
		version++;
		if (!IsDescendant)
		{
			dictionaryProvider.Dictionary = null;
		}
	}

	private void ValidateExistingOutline(PdfOutline? outline)
	{
		if (outline == null)
		{
			throw new ArgumentNullException("outline");
		}
		if (outline.ParentCollection != this)
		{
			throw new InvalidOperationException(Messages.PdfObjectNotContained("PdfOutline", "PdfOutlineCollection"));
		}
	}

	/// <summary>
	/// A new item must not belong to any collection, this one included.
	/// </summary>
	private static void ValidateNewOutline(PdfOutline? outline, string paramName)
	{
		if (outline == null)
		{
			throw new ArgumentNullException(paramName);
		}
		if (outline.ParentCollection != null)
		{
			throw new InvalidOperationException(Messages.PdfObjectAlreadyContained("PdfOutline", "PdfOutlineCollection"));
		}
	}

	private void AttachOutline(PdfOutline outline)
	{
		outline.ParentCollection = this;
	}

	private void DetachOutline(PdfOutline outline)
	{
		outline.ParentCollection = null;
		outline.Previous = null;
		outline.Next = null;
	}

	/// <summary>
	/// Adds the item itself plus its visible descendants: a child Count of 3 gives +4, while a
	/// closed child list with -3 gives +1.
	/// </summary>
	private void IncrementVisibleCount(PdfOutline outline)
	{
		int visibleCount = outline.Outlines.VisibleCount;
		UpdateVisibleCount(1 + ((visibleCount > 0) ? visibleCount : 0));
	}

	private void DecrementVisibleCount(PdfOutline outline)
	{
		int visibleCount = outline.Outlines.VisibleCount;
		UpdateVisibleCount(-1 - ((visibleCount > 0) ? visibleCount : 0));
	}

	/// <summary>
	/// For a child list, the owning item's Count moves by the delta in the direction of its sign:
	/// an open item at 2 with delta +1 becomes 3 and passes +1 up, while a closed item at -2
	/// becomes -3 and stops there. The top-level list just adds the delta.
	/// </summary>
	internal void UpdateVisibleCount(int deltaCount)
	{
		if (IsDescendant)
		{
			int visibleCount = VisibleCount;
			VisibleCount = visibleCount + deltaCount * ((visibleCount >= 0) ? 1 : (-1));
			if (visibleCount >= 0)
			{
				// Only an open item (non-negative count before the change) passes the change up to
				// its ancestors.
				Parent?.ParentCollection?.UpdateVisibleCount(deltaCount);
			}
		}
		else
		{
			VisibleCount += deltaCount;
		}
	}

	/// <summary>
	/// A delta on an uncomputed cache is dropped, and CountInternal later counts from scratch.
	/// </summary>
	private void UpdateCount(int deltaCount)
	{
		if (count.HasValue)
		{
			count = count.Value + deltaCount;
		}
	}

	/// <summary>
	/// An outline dictionary has children when it has a First entry.
	/// </summary>
	internal static bool HasDescendants(PdfDictionary outlineDictionary)
	{
		return outlineDictionary.ContainsKey(FirstEntryInfo.Key);
	}

	/// <summary>
	/// Fail-fast struct enumerator over the Next chain; index is 0 before the first MoveNext and
	/// Count + 1 once the end is reached.
	/// </summary>
	public struct Enumerator : IEnumerator<PdfOutline>, IDisposable, IEnumerator
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfOutlineCollection collection;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfOutline? node;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int version;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int index;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfOutline? current;

		internal Enumerator(PdfOutlineCollection collection)
		{
			this.collection = collection;
			node = collection.First;
			// Snapshot of the collection version; any mutation afterwards makes MoveNext and Reset
			// throw.
			version = collection.ItemsVersion;
			index = 0;
			current = null;
		}

		/// <summary>
		/// Returns the last item produced without position checks, so it is null before the first
		/// MoveNext.
		/// </summary>
		public PdfOutline Current => current;

		public bool MoveNext()
		{
			if (version != collection.ItemsVersion)
			{
				throw new InvalidOperationException("The collection was modified after the enumerator was created.");
			}
			if (node == null)
			{
				index = collection.Count + 1;
				return false;
			}
			index++;
			current = node;
			node = node.Next;
			return true;
		}

		public void Dispose()
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		object IEnumerator.Current
		{
			get
			{
				// The non-generic property throws before the start and after the end, which the
				// generic Current does not.
				if (index == 0 || index == collection.Count + 1)
				{
					throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");
				}
				return Current;
			}
		}

		void IEnumerator.Reset()
		{
			if (version != collection.ItemsVersion)
			{
				throw new InvalidOperationException("The collection was modified after the enumerator was created.");
			}
			current = null;
			node = collection.First;
			index = 0;
		}
	}
}
