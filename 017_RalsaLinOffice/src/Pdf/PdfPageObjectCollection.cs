/*
 * Presents a Pages node's Kids array as a typed collection of page-tree nodes, converting entries
 * with PdfPageObject.FromDictionary and back through each node's dictionary. Every insert, replace
 * and remove passes through the overrides here. These set or clear each child's Parent, adjust the
 * parent's count by LeafCount deltas, and register or unregister form fields found among a page's
 * annotations. InsertClone copies a node, possibly from another document, by creating it,
 * inserting it and only then copying its attributes.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
	[ComVisible(false)]
	internal sealed class PdfPageObjectCollection : PdfCollection<PdfPageObject>
	{
		/// <summary>
		/// Every Kids entry must be an indirect dictionary.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo ItemInfo = new(
			PdfValueTypes.Dictionary, PdfObjectType.Page, PdfValueOptions.Required | PdfValueOptions.Indirect);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfPages parent;

		/// <summary>
		/// The collection has no dictionary of its own and is backed by the parent's Kids array.
		/// </summary>
		internal override PdfBasicCollection Source => parent.KidsEntry;

		internal override PdfArray Items => parent.KidsEntry;

		internal override PdfDictionary Dictionary => null;

		internal PdfPageObjectCollection(PdfPages parent)
			: base(ItemInfo)
		{
			this.parent = parent;
			parent.KidsEntry.AttachedObject = this;
		}

		public PdfPage AddPage()
		{
			return InsertPage(Count);
		}

		/// <summary>
		/// An index equal to Count appends. The new page gets its parent and its default resources
		/// and media box in InsertItem.
		/// </summary>
		public PdfPage InsertPage(int index)
		{
			if (index < 0 || index > Count)
			{
				throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, Count));
			}
			var page = PdfPage.Create();
			InsertItem(index, page);
			return page;
		}

		public PdfPages AddPages()
		{
			return InsertPages(Count);
		}

		public PdfPages InsertPages(int index)
		{
			if (index < 0 || index > Count)
			{
				throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, Count));
			}
			var pages = PdfPages.Create();
			InsertItem(index, pages);
			return pages;
		}

		public PdfPageObject AddClone(PdfPageObject source)
		{
			return InsertClone(Count, source);
		}

		/// <summary>
		/// BeginCloneIfNeeded runs before CreateClone so that a clone context exists when the
		/// documents differ. For a page, if that context already holds a still-null entry for the
		/// source's indirect object, it is filled with the clone's dictionary so references to the
		/// source page resolve to the clone. Insertion precedes CloneMembers so that the attribute
		/// comparisons see the new parent's inherited values.
		/// </summary>
		public PdfPageObject InsertClone(int index, PdfPageObject source)
		{
			if (source == null)
			{
				throw new ArgumentNullException("source");
			}
			var inputDocument = source.Document;
			var outputDocument = parent.Document;
			if (inputDocument == null)
			{
				throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("input page object"));
			}
			if (outputDocument == null)
			{
				throw new InvalidOperationException(Messages.NoAssociatedPdfDocument("this PdfPageObjectCollection"));
			}
			outputDocument.BeginCloneIfNeeded(inputDocument);
			var clone = source.CreateClone();
			if (source.Type == PdfObjectType.Page)
			{
				var pageClone = outputDocument.cloneContext?.GetClone(source.Dictionary.IndirectParent);
				if (pageClone != null && pageClone.IsNull())
				{
					pageClone.Value = clone.Dictionary;
				}
			}
			InsertItem(index, clone);
			clone.CloneMembers(source);
			return clone;
		}

		private protected override PdfPageObject ConvertItem(PdfBasicObject value) => PdfPageObject.FromDictionary((PdfDictionary) value);

		private protected override PdfBasicObject ConvertBackItem(PdfPageObject item) => item?.Dictionary;

		/// <summary>
		/// A node that already has a parent is rejected and must be removed from its old Kids
		/// first.
		/// </summary>
		private protected override void InsertItem(int index, PdfPageObject item)
		{
			if (item == null)
			{
				throw new ArgumentNullException("item");
			}
			if (item.Parent != null)
			{
				throw new ArgumentException(Messages.PdfObjectAlreadyContained("PdfPage", "PdfPages"), "item");
			}
			base.InsertItem(index, item);
			AttachItem(item);
			parent.IncrementCount(item.LeafCount);
		}

		/// <summary>
		/// The count changes by the difference in leaf counts: replacing a node with 3 leaves by a
		/// single page gives IncrementCount(-2).
		/// </summary>
		private protected override void SetItem(int index, PdfPageObject item)
		{
			if (item == null)
			{
				throw new ArgumentNullException("item");
			}
			if (item.Parent != null)
			{
				throw new ArgumentException(Messages.PdfObjectAlreadyContained("PdfPage", "PdfPages"), "item");
			}
			var oldItem = this[index];
			var deltaItemCount = -oldItem.LeafCount;
			DetachItem(oldItem);
			base.SetItem(index, item);
			AttachItem(item);
			deltaItemCount += item.LeafCount;
			parent.IncrementCount(deltaItemCount);
		}

		/// <summary>
		/// The leaf count is read before the node is detached and removed.
		/// </summary>
		private protected override void RemoveItem(int index)
		{
			var item = this[index];
			var deltaItemCount = -item.LeafCount;
			DetachItem(item);
			base.RemoveItem(index);
			parent.IncrementCount(deltaItemCount);
		}

		/// <summary>
		/// Membership is decided from the item's Parent link instead of scanning the array.
		/// </summary>
		private protected override bool ContainsItem(PdfPageObject item) => item != null && item.Parent == parent;

		private protected override int IndexOfItem(PdfPageObject item) => item == null || item.Parent != parent ? -1 : base.IndexOfItem(item);

		/// <summary>
		/// The parent is set before SetRequiredValues so that its checks see inherited values. Each
		/// annotation that is a field is added to the document's form under its name.
		/// </summary>
		private void AttachItem(PdfPageObject item)
		{
			item.SetParent(parent);
			var page = item as PdfPage;
			if (page != null)
			{
				item.SetRequiredValues();
				var formFields = page.Document.Form.Fields;
				foreach (var annotation in page.Annotations)
				{
					var field = annotation as PdfField;
					if (field != null)
					{
						formFields.AddField(field, field.Name);
					}
				}
			}
		}

		/// <summary>
		/// Only fields still held by a collection are removed. Inherited values are copied before
		/// the parent is cleared, because the inheritance walk needs the parent link.
		/// </summary>
		private void DetachItem(PdfPageObject item)
		{
			var page = item as PdfPage;
			if (page != null)
			{
				var formFields = page.Document.Form.Fields;
				foreach (var annotation in page.Annotations)
				{
					var field = annotation as PdfField;
					if (field != null && field.ParentCollection != null)
					{
						formFields.RemoveField(field);
					}
				}
			}
			item.SetInheritedValues();
			item.SetParent(null);
		}
	}
}
