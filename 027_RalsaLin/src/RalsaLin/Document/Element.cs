using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Visitors;
using RalsaLin.Utils;

namespace RalsaLin.Document
{
	/// <summary>
	/// Represents an abstract document element, such as paragraph or table. See derived classes for specific element types.
	/// </summary>
	[DebuggerDisplay("{DebuggerDisplayValue,nq}")]
	public abstract class Element
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private IDocumentOrCollection documentOrCollection;
		/// <summary>
		/// Returns value of ElementType enumeration specific for the actual element.
		/// </summary>
		public abstract ElementType ElementType { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[System.Reflection.Obfuscation]
		private string DebuggerDisplayValue
		{
			get
			{
				// Appends a readable form of the content, when there is any, to the type name
				// shown in the debugger.
				var content = Util.ToDebugString(Content.ToString());
				if (!string.IsNullOrEmpty(content))
					return string.Format(CultureInfo.InvariantCulture, "{0} {{{1}}}", DebuggerDisplay, content);
				else
					return DebuggerDisplay;
			}
		}

		/// <summary>
		/// Gives access to the element content. Via this property, once can get a ContentRange instance, which encapsulates access to the element content, such a paragraphs, characters etc.
		/// </summary>
		public ContentRange Content => new ContentRange(this);

		/// <summary>
		/// Returns document, to which this element belongs to.
		/// </summary>
		public virtual DocumentModel Document => this.documentOrCollection.Document;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Section Section
		{
			get
			{
				var element = this;
				while (element != null && element.ElementType != ElementType.Section)
					element = element.Parent;
				// Walks up to the nearest Section ancestor, starting with the element itself;
				// returns null when no Section lies above it.
				return (Section)element;
			}
		}

		/// <summary>
		/// Gets or changes parent collection containing this element.
		/// </summary>
		public ElementCollection ParentCollection
		{
			get { return this.documentOrCollection.Collection; }
			internal set
			{
				if (value != null)
				{
					if (this.ParentCollection != null)
						throw new System.InvalidOperationException("Parent cannot be set because this element already has parent.");
					// The element's document is checked against the document reached through the
					// current owner before the parent is set; the new collection is never compared
					// with it. Cross-document adds are rejected earlier in VerifyItem.
					if (this.documentOrCollection.Document != this.Document)
						throw new System.InvalidOperationException("Parent is from the different DocumentModel instance. Parent must be from the same DocumentModel instance as the element.");
					this.documentOrCollection = value;
				}
				else
				{
					if (this.ParentCollection == null)
						throw new System.InvalidOperationException("Parent cannot be removed, because element doesn't have the parent set.");
					// Removing a parent falls back to the owning document, so Document still
					// resolves for an element that has no parent.
					this.documentOrCollection = this.documentOrCollection.Document;
				}
				// Runs for both attach and detach, which lets bookmark and comment bookkeeping
				// follow the element's new place in the tree.
				this.OnParentChanged();
			}
		}

		/// <summary>
		/// Gets the parent container, to which this element belongs.
		/// </summary>
		public Element Parent => this.ParentCollection != null ? this.ParentCollection.Parent : null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal CustomMarkupElement CustomMarkup => CustomMarkupHelper.Get(this);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsCustomMarkupValid => CustomMarkupHelper.IsValid(this);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Color ResolvedBackgroundColor
		{
			get
			{
				var backgroundColorElement = this as IBackgroundColorElement;
				if (backgroundColorElement != null)
				{
					var color = backgroundColorElement.BackgroundColor;
					if (!color.IsEmpty)
						return color;
				}
				// An empty color means "inherit": the lookup climbs the parents, and White is the
				// result when nothing in the chain sets a color.
				return this.Parent != null ? this.Parent.ResolvedBackgroundColor : Color.White;
			}
		}

		/// <summary>
		/// This is called when parent is changed.
		/// </summary>
		protected virtual void OnParentChanged()
		{
			this.Accept(new BookmarkVisitor(this));

			this.Accept(new CommentVisitor(this));
		}

		/// <summary>
		/// This is used only by DocumentModel.
		/// </summary>
		internal Element()
		{
			// Only a DocumentModel may own itself; every other element must be built with the
			// document-taking constructor, so documentOrCollection is never null.
			this.documentOrCollection = this as DocumentModel;
			if (this.documentOrCollection == null)
			{
				throw new System.InvalidOperationException("Parameterless Element constructor can only be used by DocumentModel. Use Element constructor that accepts DocumentModel parameter.");
			}
		}

		internal Element(DocumentModel document)
		{
			if (document == null)
				throw new ArgumentNullException(nameof(document));

			this.documentOrCollection = document;
		}

		internal abstract Element CreateCloneInstance(DocumentModel destinationDocument);

		/// <summary>
		/// Creates a clone of the current element and optionally all its descendants.
		/// </summary>
		/// <param name="cloneDescendants">Indicates whether descendant elements will be cloned as well or not.</param>
		/// <returns>The cloned element.</returns>
		public Element Clone(bool cloneDescendants)
		{
			// A document (ElementType.Document) is cloned into a fresh DocumentModel from
			// CreateCloneInstance(null); any other element is cloned within its own document and
			// returns without a parent.
			return ImportVisitor.Import(this, cloneDescendants, new ImportMapping(this.Document, this.ElementType == ElementType.Document ? (DocumentModel)this.CreateCloneInstance(null) : this.Document, true));
		}

		/// <summary>
		/// Retrieves child elements (all descendants) within the current element.
		/// </summary>
		/// <param name="recursively">True if all descendants should be retrieved, False if all direct child elements should be retrieved.</param>
		/// <returns>Child elements.</returns>
		public IEnumerable<Element> GetChildElements(bool recursively)
		{
			return this.GetChildElements(recursively, null);
		}

		/// <summary>
		/// Retrieves specified child elements (all or only direct descendants) of the specified types within the current element.
		/// </summary>
		/// <param name="recursively">True if the all descendants should be retrieved, False if all direct child elements should be retrieved.</param>
		/// <param name="filterElements">Collections of the types of elements which are to be retrieved.</param>
		/// <returns>Child elements.</returns>
		public IEnumerable<Element> GetChildElements(bool recursively, params ElementType[] filterElements)
		{
			return ElementUtilities.GetChildElementsInternal(this, recursively, filterElements);
		}

		/// <summary>
		/// Retrieves the direct ancestor (parent) elements containing the current element.
		/// </summary>
		/// <returns>Parent elements.</returns>
		public IEnumerable<Element> GetParentElements()
		{
			return this.GetParentElements(null);
		}

		/// <summary>
		/// Retrieves the ancestor (parent) elements containing the current element.
		/// </summary>
		/// <param name="filterElements">Collections of the types of elements which are to be retrieved.</param>
		/// <returns>Parent elements.</returns>
		public IEnumerable<Element> GetParentElements(params ElementType[] filterElements)
		{
			return ElementUtilities.GetParentElementsInternal(this, filterElements);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected virtual string DebuggerDisplay => this.ElementType.ToString();

		internal virtual IEnumerable<ElementType> GetContentTypes(ElementCollection content) => Enumerable.Empty<ElementType>();

		internal bool HasAncestorCollection(ElementCollection ancestorCollection)
		{
			// Climbs through the collections above this element. The loop ends when an element
			// with no parent collection is reached, normally the document.
			for (var collection = this.ParentCollection; collection != null; collection = collection.Parent.ParentCollection)
			{
				if (collection == ancestorCollection)
					return true;
			}
			return false;
		}

		internal bool HasAncestor(Element ancestor)
		{
			for (var element = this.Parent; element != null; element = element.Parent)
			{
				if (element == ancestor)
					return true;
			}
			return false;
		}

		internal abstract void Accept(IElementVisitor visitor);
	}
}
