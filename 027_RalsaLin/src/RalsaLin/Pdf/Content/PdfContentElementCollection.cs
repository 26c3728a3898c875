/*
 * Keeps the ordered children of one content group in a circular doubly linked list, where each
 * element's nextOrFirst and previousOrLast links close into a ring anchored at head. Public insert
 * methods validate ownership and document before splicing, while internal Add* helpers append or
 * insert elements already built for this collection. Every mutation goes through OnChanged, which
 * notifies the parent group and bumps a version counter that the struct enumerators check to
 * detect modification. AllEnumerable and AllEnumerator walk nested groups depth-first with a stack
 * of per-level enumerators, combining group transforms lazily and supporting removal while
 * walking. GetGraphicsObjects splits the top level into ranges of consecutive elements that are
 * treated as one graphics object, using marked-content nesting, text knockout and clipping,
 * transforms and path rendering equality.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Threading;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Content.Patterns;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	/// Ordered container for the elements of a single group; an element is treated as belonging
	/// here exactly when its collection field refers to this instance, which is what Contains,
	/// Remove and the ownership checks rely on.
	/// </summary>
	[DebuggerTypeProxy(typeof(PdfContentElementCollectionDebugView))]
	[DebuggerDisplay("Count = {Count}")]
	sealed class PdfContentElementCollection : ICollection<PdfContentElement>, ICollection
	{
		/// <summary>
		/// First element, or null when empty; head.previousOrLast is the last element and the last
		/// element's nextOrFirst is head again.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentElement head;

		/// <summary>
		/// Kept in step by every insert and remove, so Count needs no list walk.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int count;
		/// <summary>
		/// Created on first request of ICollection.SyncRoot.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		object syncRoot;
		/// <summary>
		/// Owning group; receives change notifications and supplies the document used for
		/// validation, cloning and the format cache.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PdfContentGroup parent;
		/// <summary>
		/// Incremented on every change; enumerators compare it with their snapshot, and the value
		/// zero is treated specially by Enumerator.MoveNext.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int version;

		internal PdfContentElementCollection(PdfContentGroup parent)
		{
			this.parent = parent;
		}

		public int Count
		{
			get { return this.count; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public PdfContentElement First
		{
			get { return this.head; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public PdfContentElement Last
		{
			// Because the list is a ring, the head's predecessor is the tail, so this is constant
			// time.
			get { return head == null ? null : head.previousOrLast; }
		}

		/// <summary>
		/// Walks the enumerator from the start, so each access costs time proportional to index;
		/// the range check first means the trailing null return is not reached while the collection
		/// is unchanged.
		/// </summary>
		internal PdfContentElement this[int index]
		{
			get
			{
				if (index < 0 || index >= Count)
					throw new ArgumentOutOfRangeException("index");
				int i = 0;
				foreach (var element in this)
				{
					if (i == index)
						return element;
					i++;
				}
				return null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfPathContent LastPath
		{
			get
			{
				var last = Last;
				// Only the final element itself counts; unlike LastText, trailing marks are not
				// skipped.
				return last?.ElementType != PdfContentElementType.Path ? null : (PdfPathContent)last;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfTextContent LastText
		{
			get
			{
				// Steps backward over trailing marks only: for [Text, MarkEnd, MarkStart] it
				// returns the Text, while for [Text, Path, MarkEnd] it returns null because the
				// Path is reached first.
				var last = Last;
				while (last != null)
				{
					switch (last.ElementType)
					{
						case PdfContentElementType.Mark:
							last = last.Previous;
							break;
						case PdfContentElementType.Text:
							return (PdfTextContent)last;
						default:
							return null;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// Setting zero lets live enumerators resynchronise in MoveNext instead of throwing; if the
		/// collection changes again before they call MoveNext, the version becomes 1 and an
		/// enumerator holding an older value such as 5 still throws.
		/// </summary>
		internal void ResetVersion()
		{
			version = 0;
		}

		/// <summary>
		/// In a ring, inserting before head places the element after the current last one while
		/// head stays put, which is an append.
		/// </summary>
		public void AddLast(PdfContentElement element)
		{
			Validate(element);
			if (head == null)
				InternalInsertToEmpty(element);
			else
				InternalInsertBefore(head, element);
		}

		/// <summary>
		/// Inserts before the contained element's successor; when the contained element is last,
		/// that successor is head, so the new element is appended and head does not move.
		/// </summary>
		public void AddAfter(PdfContentElement containedElement, PdfContentElement element)
		{
			ValidateContained(containedElement);
			Validate(element);
			InternalInsertBefore(containedElement.nextOrFirst, element);
		}

		/// <summary>
		/// Same splice as AddLast, followed by moving head onto the new element so it becomes
		/// first.
		/// </summary>
		public void AddFirst(PdfContentElement element)
		{
			Validate(element);
			if (head == null)
				InternalInsertToEmpty(element);
			else
			{
				InternalInsertBefore(head, element);
				head = element;
			}
		}

		/// <summary>
		/// Both arguments are checked before any link is touched, so a failed check leaves the list
		/// unchanged; head moves only when inserting in front of the current first element.
		/// </summary>
		public void AddBefore(PdfContentElement containedElement, PdfContentElement element)
		{
			ValidateContained(containedElement);
			Validate(element);
			InternalInsertBefore(containedElement, element);
			if (containedElement == head)
				head = element;
		}

		/// <summary>
		/// A null nextElement appends at the end; otherwise the new mark goes immediately before
		/// nextElement, which must already belong here. The other public Add* factory methods below
		/// follow the same placement rule.
		/// </summary>
		public PdfContentMark AddMarkStart(PdfContentMarkTag tag, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			var markType = new PdfContentMark(this, PdfContentMarkType.Start);
			markType.tag = tag;
			AddNew(markType, nextElement);
			return markType;
		}

		public PdfContentMark AddMarkPoint(PdfContentMarkTag tag, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			var markType = new PdfContentMark(this, PdfContentMarkType.Point);
			markType.tag = tag;
			AddNew(markType, nextElement);
			return markType;
		}


		/// <summary>
		/// End marks carry no tag.
		/// </summary>
		public PdfContentMark AddMarkEnd(PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			var markType = new PdfContentMark(this, PdfContentMarkType.End);
			AddNew(markType, nextElement);
			return markType;
		}

		public PdfContentGroup AddGroup(PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			var group = new PdfContentGroup(this, PdfContentFormatData.Initial);
			AddNew(group, nextElement);
			return group;
		}

		/// <summary>
		/// The font is cloned into this collection's document when needed, then a fresh text format
		/// with that font and verified size is passed through the document's format cache, and the
		/// element is given the instance GetOrAdd returns.
		/// </summary>
		public PdfTextContent AddText(PdfEncodedContentString encodedText, PdfBasicFont font, double size, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			if (encodedText.IsEmpty) throw new ArgumentException("Value is empty.", "encodedText");

			if (font == null) throw new ArgumentNullException("font");
			font = font.CloneIfNeeded(parent.content.document);

			var textData = PdfTextFormatData.Initial.Clone(null);
			textData.Font = font;
			textData.Size = PdfNumber.Verify(size);

			var formatData = PdfContentFormatData.Initial.Clone(null);
			formatData.Text = textData;

			var textContent = new PdfTextContent(this, parent.content.document.formatCache.GetOrAdd(formatData), encodedText);
			AddNew(textContent, nextElement);
			return textContent;
		}

		public PdfPathContent AddPath(PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			// A path starts with an empty subpath list and initial format data.
			var pathContent = new PdfPathContent(this, PdfContentFormatData.Initial, new List<PdfSubpath>());
			AddNew(pathContent, nextElement);
			return pathContent;
		}

		public PdfImageContent AddImage(PdfImage image, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			if (image == null) throw new ArgumentNullException("image");
			// Like fonts and forms, the image is brought into this collection's document via
			// CloneIfNeeded before it is referenced.
			image = (PdfImage)image.CloneIfNeeded(parent.content.document);

			var imageContent = new PdfImageContent(this, PdfContentFormatData.Initial, image);
			AddNew(imageContent, nextElement);
			return imageContent;
		}

		public PdfFormContent AddForm(PdfForm form, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			if (form == null) throw new ArgumentNullException("form");
			form = (PdfForm)form.CloneIfNeeded(parent.content.document);

			var formContent = new PdfFormContent(this, PdfContentFormatData.Initial, form);
			AddNew(formContent, nextElement);
			return formContent;
		}

		public PdfShadingContent AddShading(PdfShading shading, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			if (shading == null) throw new ArgumentNullException("shading");
			shading = shading.CloneIfNeeded(parent.content.document);

			var shadingContent = new PdfShadingContent(this, PdfContentFormatData.Initial, shading);
			AddNew(shadingContent, nextElement);
			return shadingContent;
		}

		/// <summary>
		/// Elements from the same document are cloned with no clone context; elements from another
		/// document get a context from BeginClone on the source document.
		/// </summary>
		public PdfContentElement AddClone(PdfContentElement element, PdfContentElement nextElement = null)
		{
			if (nextElement != null && nextElement.collection != this)
				throw new ArgumentException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"), "nextElement");
			if (element == null) throw new ArgumentNullException("element");
			var document = parent.content.document;
			var elementDocument = element.content.document;
			var clone = element.Clone(this, document == elementDocument ? null : document.BeginClone(elementDocument));
			AddNew(clone, nextElement);
			return clone;
		}

		/// <summary>
		/// The cast expects Clone to return an element of the same type as its source.
		/// </summary>
		public TPdfContentElement AddClone<TPdfContentElement>(TPdfContentElement element, PdfContentElement nextElement = null) where TPdfContentElement : PdfContentElement
		{
			return (TPdfContentElement)AddClone(element, nextElement);
		}

		/// <summary>
		/// Appends a clone built with the caller's clone context; no placement or argument checks
		/// are made.
		/// </summary>
		internal void AddNewClone(PdfContentElement element, PdfCloneContext context)
		{
			AddNew(element.Clone(this, context));
		}

		/// <summary>
		/// Routes through AddLast, so interface callers get the same validation.
		/// </summary>
		void ICollection<PdfContentElement>.Add(PdfContentElement item)
		{
			AddLast(item);
		}

		/// <summary>
		/// Returns false rather than throwing for null or for an element owned by another
		/// collection.
		/// </summary>
		public bool Remove(PdfContentElement element)
		{
			if (element == null || element.collection != this) return false;
			InternalRemove(element);
			return true;
		}

		public void RemoveLast()
		{
			// Both RemoveLast and RemoveFirst throw on an empty collection instead of returning a
			// flag.
			if (head == null) throw new InvalidOperationException(Messages.CollectionIsEmpty("PdfContentElementCollection"));
			InternalRemove(head.previousOrLast);
		}

		public void RemoveFirst()
		{
			if (head == null) throw new InvalidOperationException(Messages.CollectionIsEmpty("PdfContentElementCollection"));
			InternalRemove(head);
		}

		/// <summary>
		/// An empty collection triggers no notification and no version bump; otherwise all elements
		/// are invalidated and a single OnChanged is raised for the whole clear.
		/// </summary>
		public void Clear()
		{
			if (count > 0)
			{
				var element = head;
				while (element != null)
				{
					// The successor is read before Invalidate is called, so the walk does not
					// depend on an element's state after invalidation.
					var next = element;
					element = element.Next;
					next.Invalidate();
				}
				head = null;
				count = 0;
				OnChanged();
			}
		}

		/// <summary>
		/// An ownership check rather than a list walk, so it runs in constant time and is false for
		/// null.
		/// </summary>
		public bool Contains(PdfContentElement element)
		{
			return element?.collection == this;
		}

		public void CopyTo(PdfContentElement[] array, int arrayIndex)
		{
			// Walks the ring once from head, stopping when it arrives back at head.
			PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);
			var element = head;
			if (element != null) do
			{
				array[arrayIndex++] = element;
				element = element.nextOrFirst;
			} while (element != head);
		}

		public Enumerator GetEnumerator()
		{
			return new Enumerator(this);
		}

		public AllEnumerable All()
		{
			// The root transform passed on is default(PdfMatrix); the overload below takes an
			// explicit one.
			return new AllEnumerable(this, default(PdfMatrix));
		}

		public AllEnumerable All(PdfMatrix transform)
		{
			return new AllEnumerable(this, transform);
		}

		/// <summary>Groups a sequence of sibling content elements into a new group.</summary>
		public PdfContentGroup Group(PdfContentElement first, PdfContentElement last)
		{
			// first and last must both be children here; the new group is inserted immediately
			// before first, taking over as head if first was head.
			ValidateContained(first);
			ValidateContained(last);

			var group = AddGroup(first);
			var next = first.Next;
			var current = first;
			// Each element is removed before being added to the group, because the group's
			// AddFirst and AddAfter reject elements that are still attached.
			Remove(first);
			group.Elements.AddFirst(first);
			// previous tracks the last element moved so order is preserved inside the group; the
			// loop ends after moving last, or when no sibling follows.
			while (current != last && next != null)
			{
				var previous = current;
				current = next;
				next = current.Next;
				Remove(current);
				group.Elements.AddAfter(previous, current);
				if (current == last)
					break;
			}

			return group;
		}

		/// <summary>
		/// The internal Add* overloads below skip argument checks, take format data as given, and
		/// append through AddNew.
		/// </summary>
		internal PdfTextContent AddText(PdfEncodedContentString value, PdfContentFormatData formatData)
		{
			var textContent = new PdfTextContent(this, formatData, value);
			AddNew(textContent);
			return textContent;
		}

		/// <summary>
		/// Same successor trick as AddAfter: for a last contained element, inserting before head
		/// appends without moving head.
		/// </summary>
		internal PdfTextContent AddTextAfter(PdfContentElement containedElement, PdfEncodedContentString value, PdfContentFormatData formatData)
		{
			ValidateContained(containedElement);
			var textContent = new PdfTextContent(this, formatData, value);
			AddNewBefore(containedElement.nextOrFirst, textContent);
			return textContent;
		}

		internal PdfPathContent AddPath(List<PdfSubpath> subpaths, PdfRenderingModes renderingModes)
		{
			// Subpaths are taken by reference, not copied, and only the rendering modes differ
			// from the defaults.
			var pathContent = new PdfPathContent(this, PdfContentFormatData.Initial, subpaths) { renderingModes = renderingModes };
			AddNew(pathContent);
			return pathContent;
		}

		internal PdfPathContent AddPath(List<PdfSubpath> subpaths, PdfContentFormatData formatData, PdfRenderingModes renderingModes,
			PdfFillRule fillRule, PdfFillRule clipRule)
		{
			var pathContent = new PdfPathContent(this, formatData, subpaths)
			{
				renderingModes = renderingModes,
				fillRule = fillRule,
				clipRule = clipRule
			};
			AddNew(pathContent);
			return pathContent;
		}

		internal PdfImageContent AddImage(PdfImage image, PdfContentFormatData formatData, bool isInline = false)
		{
			var imageContent = new PdfImageContent(this, formatData, image) { isInline = isInline };
			AddNew(imageContent);
			return imageContent;
		}

		internal PdfFormContent AddForm(PdfExternalObject externalObject, PdfContentFormatData formatData)
		{
			var formContent = new PdfFormContent(this, formatData, externalObject);
			AddNew(formContent);
			return formContent;
		}

		internal PdfShadingContent AddShading(PdfShading shading, PdfContentFormatData formatData)
		{
			var shadingContent = new PdfShadingContent(this, formatData, shading);
			AddNew(shadingContent);
			return shadingContent;
		}

		internal PdfContentGroup AddGroup()
		{
			var group = new PdfContentGroup(this, PdfContentFormatData.Initial);
			AddNew(group);
			return group;
		}

		internal PdfContentGroup AddGroup(PdfContentFormatData formatData)
		{
			var group = new PdfContentGroup(this, formatData);
			AddNew(group);
			return group;
		}

		internal PdfContentGroup AddGroupAfter(PdfContentElement containedElement)
		{
			ValidateContained(containedElement);
			var group = new PdfContentGroup(this, PdfContentFormatData.Initial);
			// Inserted right after containedElement, which is checked to belong here first.
			AddNewBefore(containedElement.nextOrFirst, group);
			return group;
		}

		internal PdfContentMark AddMark(PdfContentMarkType markType)
		{
			var mark = new PdfContentMark(this, markType);
			AddNew(mark);
			return mark;
		}

		/// <summary>
		/// containedElement is not checked here, so callers must pass an element of this
		/// collection.
		/// </summary>
		internal PdfContentMark AddMarkAfter(PdfContentElement containedElement, PdfContentMarkType markType)
		{
			var mark = new PdfContentMark(this, markType);
			AddNewBefore(containedElement.nextOrFirst, mark);
			return mark;
		}

		/// <summary>
		/// An empty list becomes a one-element ring pointing to itself; otherwise the element is
		/// spliced between last and head, which appends. Unlike InternalInsertBefore it does not
		/// set element.collection; every caller passes an element constructed or cloned with this
		/// collection.
		/// </summary>
		void AddNew(PdfContentElement element)
		{
			if (head == null)
			{
				element.nextOrFirst = element;
				element.previousOrLast = element;
				head = element;
			}
			else
			{
				element.nextOrFirst = head;
				element.previousOrLast = head.previousOrLast;
				head.previousOrLast.nextOrFirst = element;
				head.previousOrLast = element;
			}
			count++;
			OnChanged();
		}

		/// <summary>
		/// Does not move head, so inserting before the first element would leave the new element
		/// last; callers that need it first must set head themselves, as the overload below does.
		/// </summary>
		void AddNewBefore(PdfContentElement containedElement, PdfContentElement element)
		{
			element.nextOrFirst = containedElement;
			element.previousOrLast = containedElement.previousOrLast;
			containedElement.previousOrLast.nextOrFirst = element;
			containedElement.previousOrLast = element;
			count++;
			OnChanged();
		}

		/// <summary>
		/// When nextElement is head, head is moved first so the new element becomes the first
		/// element rather than the last.
		/// </summary>
		void AddNew(PdfContentElement element, PdfContentElement nextElement)
		{
			if (nextElement == null) AddNew(element);
			else
			{
				if (nextElement == head) head = element;
				AddNewBefore(nextElement, element);
			}
		}

		/// <summary>
		/// The element must be detached and belong to the same document as the parent group's
		/// content.
		/// </summary>
		void Validate(PdfContentElement element)
		{
			if (element == null) throw new ArgumentNullException("element");
			if (element.IsAttached) throw new InvalidOperationException(Messages.ElementIsAttached("PdfContentElement", "PdfContentElementCollection"));
			if (element.content.document != parent.content.document)
				throw new InvalidOperationException(Messages.ExternalElementDocument("PdfContentElement", "PdfDocument", "PdfContentElementCollection"));
		}

		void ValidateContained(PdfContentElement containedElement)
		{
			if (containedElement == null) throw new ArgumentNullException("containedElement");
			if (containedElement.collection != this)
				throw new InvalidOperationException(Messages.ExternalElement("PdfContentElement", "PdfContentElementCollection"));
		}

		/// <summary>
		/// Only used when head is null; builds a one-element ring and claims ownership.
		/// </summary>
		void InternalInsertToEmpty(PdfContentElement element)
		{
			element.collection = this;
			element.nextOrFirst = element;
			element.previousOrLast = element;
			head = element;
			count++;
			OnChanged();
		}

		/// <summary>
		/// containedElement.previousOrLast is read twice before it is overwritten in the last link
		/// step, so the order of these four writes must be kept.
		/// </summary>
		void InternalInsertBefore(PdfContentElement containedElement, PdfContentElement element)
		{
			element.collection = this;
			element.nextOrFirst = containedElement;
			element.previousOrLast = containedElement.previousOrLast;
			containedElement.previousOrLast.nextOrFirst = element;
			containedElement.previousOrLast = element;
			count++;
			OnChanged();
		}

		/// <summary>
		/// An element linked to itself is the only one left, so the list becomes empty; otherwise
		/// it is unlinked and, if it was head, its successor becomes head.
		/// </summary>
		void InternalRemove(PdfContentElement element)
		{
			if (element.nextOrFirst == element)
				head = null;
			else
			{
				element.nextOrFirst.previousOrLast = element.previousOrLast;
				element.previousOrLast.nextOrFirst = element.nextOrFirst;
				if (head == element) head = element.nextOrFirst;
			}
			element.Invalidate();
			count--;
			OnChanged();
		}

		void OnChanged()
		{
			// The parent group is notified before the version is bumped.
			parent.OnChanged();
			version++;
		}

		/// <summary>
		/// Depth-first, in document order, with each group replaced by its contents; groups
		/// themselves are never yielded.
		/// </summary>
		internal IEnumerable<PdfContentElement> GetDescendants()
		{
			var element = head;
			while (element != null)
			{
				if (element.ElementType != PdfContentElementType.Group)
					yield return element;
				else
				{
					foreach (var descendant in ((PdfContentGroup)element).Elements.GetDescendants())
						yield return descendant;
				}
				element = element.Next;
			}
		}

		/// <summary>
		/// Mirror of GetDescendants that starts at Last and steps with Previous, so nested contents
		/// also come out last-to-first.
		/// </summary>
		internal IEnumerable<PdfContentElement> GetReverseDescendants()
		{
			var element = Last;
			while (element != null)
			{
				if (element.ElementType != PdfContentElementType.Group)
					yield return element;
				else
				{
					foreach (var descendant in ((PdfContentGroup)element).Elements.GetReverseDescendants())
						yield return descendant;
				}
				element = element.Previous;
			}
		}

		/// <summary>
		/// Splits the top level into consecutive ranges, each yielded as (start, end); each case
		/// leaves element on the range's end so the shared step at the bottom moves past it.
		/// </summary>
		internal IEnumerable<PdfContentElementGroup> GetGraphicsObjects()
		{
			var element = head;
			while (element != null)
			{
				switch (element.ElementType)
				{
					case PdfContentElementType.Text:
						var textStart = (PdfTextContent)element;
						var textEnd = GetTextObjectEnd(textStart, null, 0);
						yield return new PdfContentElementGroup(textStart, textEnd);
						element = textEnd;
						break;
					case PdfContentElementType.Mark:
						var start = (PdfContentMark)element;
						var end = GetMarkOrTextObjectEnd(start);
						yield return new PdfContentElementGroup(start, end);
						element = end;
						break;
					case PdfContentElementType.Path:
						var pathStart = (PdfPathContent)element;
						// Paths that are not rendered are skipped without yielding a range.
						if (pathStart.renderingModes == PdfRenderingModes.NoRendering)
							break;
						var pathEnd = GetPathObjectEnd(pathStart);
						yield return new PdfContentElementGroup(pathStart, pathEnd);
						element = pathEnd;
						break;
					case PdfContentElementType.Group:
						var group = (PdfContentGroup)element;
						// Empty groups are skipped; a non-empty group is its own range and its
						// contents are not examined.
						if (group.Elements.Count <= 0)
							break;
						yield return new PdfContentElementGroup(group, group);
						break;
					default:
						yield return new PdfContentElementGroup(element, element);
						break;
				}

				element = element.Next;
			}
		}

		/// <summary>
		/// Extends a text run while following texts share knockout, clipping rule and transform,
		/// with marks allowed between them. When the run ends inside an open marked section it ends
		/// at a mark boundary: for Text A, MarkStart M, Text B, Path it returns A, keeping M and B
		/// for a later range.
		/// </summary>
		static PdfContentElement GetTextObjectEnd(PdfTextContent textStart, PdfContentMark topMark, int markDepth)
		{
			// True while the only open section is one the caller opened before textStart; a Start
			// at depth zero inside the run clears it.
			bool isUnbalancedMark = markDepth > 0;
			bool knockout = textStart.formatData.Text.Knockout;
			bool clipped = PdfFormatHelper.GetTextIsClipped(textStart);
			var transform = textStart.transform;
			var element = textStart.Next;
			while (element != null)
			{
				switch (element.ElementType)
				{
					case PdfContentElementType.Text:
						var text = (PdfTextContent)element;
						if (text.formatData.Text.Knockout != knockout)
						{
							if (markDepth <= 0) return element.Previous;
							// For a caller-opened section, topMark is that section's start mark,
							// so the range collapses to the mark alone; otherwise the run ends
							// just before the section started inside it.
							return isUnbalancedMark ? topMark : topMark.Previous;
						}
						bool textIsClipped = PdfFormatHelper.GetTextIsClipped(text);
						if (textIsClipped != clipped)
						{
							// An unclipped run may turn clipped and continue, but clipped text
							// followed by unclipped ends the run: unclipped, clipped, unclipped
							// groups only the first two.
							if (!textIsClipped)
							{
								if (markDepth <= 0) return element.Previous;
								return isUnbalancedMark ? topMark : topMark.Previous;
							}
							clipped = true;
						}
						if (!transform.Equals(ref text.transform))
						{
							if (markDepth <= 0) return element.Previous;
							return isUnbalancedMark ? topMark : topMark.Previous;
						}
						break;
					case PdfContentElementType.Mark:
						var mark = (PdfContentMark)element;
						switch (mark.MarkType)
						{
							case PdfContentMarkType.Start:
								// Only the outermost Start is remembered; nested Starts just
								// deepen the count.
								if (markDepth == 0)
								{
									topMark = mark;
									isUnbalancedMark = false;
								}
								markDepth++;
								break;
							case PdfContentMarkType.End:
								markDepth--;
								if (markDepth == 0)
									topMark = null;
								else if (markDepth < 0)
									return element.Previous;
								break;
						}
						break;
					default:
						if (markDepth <= 0) return element.Previous;
						return isUnbalancedMark ? topMark : topMark.Previous;
				}
				element = element.Next;
			}
			// Reaching the end of the list: a run with no open section extends to the collection's
			// last element.
			if (markDepth <= 0)
				return textStart.collection.Last;
			return isUnbalancedMark ? topMark : topMark.Previous;
		}

		/// <summary>
		/// Point and End marks form their own range. A Start mark scans ahead through nested marks;
		/// if text follows before its section closes, the text run is measured from the current
		/// depth, otherwise the mark stands alone.
		/// </summary>
		static PdfContentElement GetMarkOrTextObjectEnd(PdfContentMark mark)
		{
			if (mark.MarkType != PdfContentMarkType.Start)
				return mark;
			var topMark = mark;
			int markDepth = 1;
			var element = mark.Next;
			while (element != null)
			{
				switch (element.ElementType)
				{
					case PdfContentElementType.Text:
						return GetTextObjectEnd((PdfTextContent)element, topMark, markDepth);
					case PdfContentElementType.Mark:
						switch (((PdfContentMark)element).MarkType)
						{
							case PdfContentMarkType.Start:
								markDepth++;
								break;
							case PdfContentMarkType.End:
								markDepth--;
								if (markDepth < 1)
									return mark;
								break;
						}
						break;
					default:
						return mark;
				}
				element = element.Next;
			}
			return mark;
		}

		/// <summary>
		/// Format data of the start path and each following path is passed by reference through the
		/// document format cache before comparison; the run continues while elements are paths
		/// whose rendering equals the start path's.
		/// </summary>
		static PdfContentElement GetPathObjectEnd(PdfPathContent pathStart)
		{
			var cache = pathStart.content.document.formatCache;
			PdfFormatHelper.CacheFormatData(pathStart, ref pathStart.formatData, cache);
			var element = pathStart.Next;
			while (element != null)
			{
				if (element.ElementType != PdfContentElementType.Path)
					return element.Previous;
				var path = (PdfPathContent)element;
				PdfFormatHelper.CacheFormatData(path, ref path.formatData, cache);
				if (!pathStart.EqualsRendering(path))
					return element.Previous;
				element = element.Next;
			}
			return pathStart.collection.Last;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<PdfContentElement>.IsReadOnly
		{
			get { return false; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection.IsSynchronized
		{
			get { return false; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		object ICollection.SyncRoot
		{
			get
			{
				// CompareExchange ensures concurrent first calls all end up returning the same
				// object.
				if (syncRoot == null)
					Interlocked.CompareExchange(ref syncRoot, new object(), null);
				return syncRoot;
			}
		}

		void ICollection.CopyTo(Array array, int arrayIndex)
		{
			PdfCollection.VerifyCopyToObject(array, arrayIndex, Count);
			// A PdfContentElement[] destination uses the typed CopyTo directly.
			var arrayElements = array as PdfContentElement[];
			if (arrayElements != null)
			{
				CopyTo(arrayElements, arrayIndex);
				return;
			}
			// Other arrays must be object arrays; through array covariance a string[] also passes
			// this cast, and its first store then throws ArrayTypeMismatchException, which is
			// turned into an ArgumentException.
			var arrayObjects = array as object[];
			if (arrayObjects == null)
				throw new ArgumentException("Destination array type is not compatible with the type of items in the collection.", "array");
			var element = head;
			try
			{
				if (element != null) do
				{
					arrayObjects[arrayIndex++] = element;
					element = element.nextOrFirst;
				} while (element != head);
			}
			catch (ArrayTypeMismatchException)
			{
				throw new ArgumentException("Destination array type is not compatible with the type of items in the collection.", "array");
			}
		}

		IEnumerator<PdfContentElement> IEnumerable<PdfContentElement>.GetEnumerator()
		{
			return GetEnumerator();
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		#region Structs Enumerator, All, AllEnumerable

		/// <summary>
		/// Walks one level of the ring from head; holds a version snapshot and the next element to
		/// return.
		/// </summary>
		public struct Enumerator : IEnumerator<PdfContentElement>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			readonly PdfContentElementCollection collection;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			int version;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			PdfContentElement element;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			PdfContentElement current;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			int index;

			internal Enumerator(PdfContentElementCollection collection)
			{
				this.collection = collection;
				this.version = collection.version;
				this.element = collection.head;
				this.current = null;
				this.index = 0;
			}

			public PdfContentElement Current
			{
				get { return this.current; }
			}

			public bool MoveNext()
			{
				// A mismatch is forgiven only when the collection's version has been reset to
				// zero, and the enumerator then adopts zero.
				if (version != collection.version)
				{
					if (collection.version == 0)
						version = 0;
					else
						throw new InvalidOperationException("The collection was modified after the enumerator was created.");
				}
				if (element == null)
				{
					// Count + 1 marks the past-the-end position that IEnumerator.Current rejects.
					index = collection.Count + 1;
					return false;
				}
				index++;
				current = element;
				element = element.nextOrFirst;
				// Arriving back at head means every element has been returned.
				if (element == collection.head) element = null;
				return true;
			}

			/// <summary>
			/// element already points past current, so removing current keeps the walk valid;
			/// adopting the new version stops the next MoveNext from throwing.
			/// </summary>
			internal bool RemoveCurrent()
			{
				if (collection.Remove(current))
				{
					version = collection.version;
					index--;
					current = null;
					return true;
				}
				return false;
			}

			public void Dispose()
			{
			}

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			object IEnumerator.Current
			{
				get
				{
					// The non-generic Current throws at either end, whereas the generic Current
					// returns the stored value.
					if (index == 0 || index == collection.Count + 1)
						throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");
					return current;
				}
			}

			void IEnumerator.Reset()
			{
				// Reset refuses to restart after a modification that has not been resynchronised.
				if (version != collection.version)
					throw new InvalidOperationException("The collection was modified after the enumerator was created.");
				current = null;
				element = collection.head;
				index = 0;
			}
		}

		/// <summary>
		/// Describes a depth-first walk over this collection and all nested groups, starting from a
		/// given root transform.
		/// </summary>
		public readonly struct AllEnumerable : IEnumerable<PdfContentElement>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			internal readonly PdfContentElementCollection collection;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			internal readonly PdfMatrix transform;

			internal AllEnumerable(PdfContentElementCollection collection, PdfMatrix transform)
			{
				this.collection = collection;
				this.transform = transform;
			}

			/// <summary>
			/// Visits every element, groups included, and removes those the predicate selects,
			/// passing the combined transform of the element's containing level; returns how many
			/// were removed, counting groups emptied and removed along the way.
			/// </summary>
			public int Remove(Func<PdfContentElement, PdfMatrix, bool> predicate, bool removeEmptyGroups = true)
			{
				if (predicate == null) throw new ArgumentNullException("predicate");
				var enumerator = new AllEnumerator(this, removeEmptyGroups);
				while (enumerator.MoveNext())
				{
					// A group is offered to the predicate before its children; removing it nulls
					// Current, so its children are never visited.
					if (predicate(enumerator.Current, enumerator.Transform))
						enumerator.RemoveCurrent();
				}
				return enumerator.removeCount;
			}

			public int Remove(Func<PdfContentElement, bool> predicate, bool removeEmptyGroups = true)
			{
				if (predicate == null) throw new ArgumentNullException("predicate");
				var enumerator = new AllEnumerator(this, removeEmptyGroups);
				while (enumerator.MoveNext())
				{
					if (predicate(enumerator.Current))
						enumerator.RemoveCurrent();
				}
				return enumerator.removeCount;
			}

			/// <summary>
			/// Plain enumeration never removes empty groups.
			/// </summary>
			public AllEnumerator GetEnumerator()
			{
				return new AllEnumerator(this, false);
			}

			IEnumerator<PdfContentElement> IEnumerable<PdfContentElement>.GetEnumerator()
			{
				return GetEnumerator();
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Keeps a stack of StackNode levels, one Enumerator per collection being walked; the top
		/// node is the innermost group currently being walked.
		/// </summary>
		public struct AllEnumerator : IEnumerator<PdfContentElement>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			readonly AllEnumerable enumerable;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			StackNode stackNode;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			PdfContentElement current;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			readonly bool removeEmptyGroups;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			internal int removeCount;

			internal AllEnumerator(AllEnumerable enumerable, bool removeEmptyGroups = false)
			{
				this.enumerable = enumerable;
				// The root level uses the given transform as is, so it is marked as already
				// calculated.
				this.stackNode = new StackNode(null, 0, this.enumerable.collection.GetEnumerator(), this.enumerable.transform, true);
				this.current = null;
				this.removeEmptyGroups = removeEmptyGroups;
				this.removeCount = 0;
			}

			public PdfContentElement Current
			{
				get { return this.current; }
			}

			public PdfMatrix Transform
			{
				get { return stackNode.Transform; }
			}

			public bool MoveNext()
			{
				// Descent into a group happens on the following MoveNext, after the caller has
				// seen the group itself, so Transform for a group is still its containing level's.
				if (current?.ElementType == PdfContentElementType.Group)
				{
					var group = (PdfContentGroup)current;
					stackNode = new StackNode(stackNode, stackNode.depth + 1, group.Elements.GetEnumerator(), group.transform, false);
				}

				while (true)
				{
					if (stackNode.enumerator.MoveNext())
					{
						current = stackNode.enumerator.Current;
						return true;
					}

					if (stackNode.previous == null)
						break;

					// After a level that had removals is finished, the group is its parent
					// enumerator's Current; if it is now empty it is removed too, which counts in
					// the parent level and lets emptiness cascade upward.
					if (removeEmptyGroups && stackNode.removeCount > 0)
					{
						stackNode = stackNode.previous;
						if (((PdfContentGroup)stackNode.enumerator.Current).Elements.Count == 0)
							RemoveCurrent();
					}
					else
						stackNode = stackNode.previous;
				}

				current = null;
				return false;
			}

			/// <summary>
			/// Removal counts both per level, to trigger empty-group checks, and in total for the
			/// Remove return value.
			/// </summary>
			internal void RemoveCurrent()
			{
				if (stackNode.enumerator.RemoveCurrent())
				{
					stackNode.removeCount++;
					removeCount++;
					current = null;
				}
			}

			public void Dispose()
			{
			}

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			object IEnumerator.Current
			{
				get { return current; }
			}

			void IEnumerator.Reset()
			{
				// Rebuilds the root level and clears the removal total.
				stackNode = new StackNode(null, 0, enumerable.collection.GetEnumerator(), enumerable.transform, true);
				current = null;
				removeCount = 0;
			}

			/// <summary>
			/// A class so that the mutable Enumerator struct stored in it is advanced in place
			/// through the field.
			/// </summary>
			sealed class StackNode
			{
				internal readonly StackNode previous;
				internal readonly int depth;
				internal Enumerator enumerator;
				PdfMatrix transform;
				bool isTransformCalculated;
				internal int removeCount;

				internal StackNode(StackNode previous, int depth, Enumerator enumerator, PdfMatrix transform, bool isTransformCalculated)
				{
					this.previous = previous;
					this.depth = depth;
					this.enumerator = enumerator;
					this.transform = transform;
					this.isTransformCalculated = isTransformCalculated;
				}

				/// <summary>
				/// Computed on first read: the parent level's transform is taken and the group's
				/// own transform is prepended to it, then cached; levels whose Transform is never
				/// read skip the multiplication.
				/// </summary>
				public PdfMatrix Transform
				{
					get
					{
						if (!isTransformCalculated)
						{
							var parentTransform = this.transform;
							this.transform = previous.Transform;
							this.transform.Prepend(ref parentTransform);
							this.isTransformCalculated = true;
						}
						return this.transform;
					}
				}
			}
		}

		#endregion Structs Enumerator, All, AllEnumerable
	}
}
