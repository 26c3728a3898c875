using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a section of document content which is stored as sequence of blocks and has single page settings and headers and footers.
	/// </summary>
	/// <remarks>Every document that has at least one <see cref="Block"/> as a direct descendant always contains at least one Section.
	/// If the document contains more than one <see cref="Section"/> the last paragraph of each section has <see cref="SectionProperties"/> which represent the <see cref="PageSetup"/> of respective section.</remarks>
	public sealed class Section : Element, IContentElement, IBackgroundColorElement
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly BlockCollection blocks;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly HeaderFooterCollection headersFooters;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PageSetup pageSetup;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private NoteSettings footnoteSettings;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private NoteSettings endnoteSettings;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private SectionPropertiesRevision sectionPropertiesRevision;

		/// <summary>
		/// Initializes new instance of the <see cref="Section"/> class.
		/// </summary>
		/// <param name="document"><see cref="DocumentModel"/> to which the new instance will belong</param>
		public Section(DocumentModel document)
			: this(document, (Section)null)
		{
			// Nothing to do.
		}

		/// <summary>
		/// Initializes new instance of the <see cref="Section"/> class with the specified sequence of <see cref="Block"/> elements.
		/// </summary>
		/// <param name="document"><see cref="DocumentModel"/> to which the new instance will belong</param>
		/// <param name="items">Items that will be placed to the sequence representing the logical content of new Section</param>
		public Section(DocumentModel document, IEnumerable<Block> items)
			: this(document)
		{
			if (items == null)
				throw new ArgumentNullException(nameof(items));

			// Blocks are added in sequence order through the collection, so the collection's own
			// checks apply to each one.
			foreach (var block in items)
				this.blocks.Add(block);
		}

		/// <summary>
		/// Initializes new instance of the <see cref="Section"/> class with the specified sequence of <see cref="Block"/> elements.
		/// </summary>
		/// <param name="document"><see cref="DocumentModel"/> to which the new instance will belong</param>
		/// <param name="items">Items that will be placed to the sequence representing the logical content of new Section</param>
		public Section(DocumentModel document, params Block[] items)
			: this(document, (IEnumerable<Block>)items)
		{
			//Nothing to do.
		}

		Section(DocumentModel document, Section source)
			: base(document)
		{
			if (document.HashFactorA - document.HashFactorB + 10 != 160 && document.HashFactorA > document.HashFactorB)
				throw new Exception("License is invalid.");
			// The collections are created with this section as owner before any content or
			// settings are copied in.
			this.blocks = new BlockCollection(this);
			this.headersFooters = new HeaderFooterCollection(this);

			if (source != null)
			{
				// Clones the page setup, because a PageSetup may belong to only one section (see
				// the setter).
				this.PageSetup = source.PageSetup.Clone();
				this.footnoteSettings = source.footnoteSettings?.Clone(null);
				// Note settings are cloned with a null owner. They stay null when the source has
				// none and are then created on first read.
				this.endnoteSettings = source.endnoteSettings?.Clone(null);
			}
			else if (document.HasSettings)
			{
				// A new section with no source takes the document-wide note settings as its
				// starting values.
				this.footnoteSettings = document.Settings.Footnote.Clone(null);
				this.endnoteSettings = document.Settings.Endnote.Clone(null);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType => ElementType.Section;

		/// <summary>
		/// Gets the <see cref="SectionCollection"/> to which this element directly belongs.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public new SectionCollection ParentCollection
		{
			get { return (SectionCollection)base.ParentCollection; }
		}

		/// <summary>
		/// Gets the <see cref="DocumentModel"/> to which this element belongs.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public new DocumentModel Parent
		{
			get { return (DocumentModel)base.Parent; }
		}

		/// <summary>
		/// Gets list of <see cref="Block"/> elements stored in this Section.
		/// </summary>
		public BlockCollection Blocks
		{
			get { return this.blocks; }
		}

		/// <summary>
		/// Gets the collection of the headers and footers defined for this <see cref="Section"/>.
		/// </summary>
		public HeaderFooterCollection HeadersFooters
		{
			get { return this.headersFooters; }
		}

		/// <summary>
		/// Specifies page setup for this section.
		/// </summary>
		public PageSetup PageSetup
		{
			get
			{
				// The page setup is created on first read and owned by this section, so the getter
				// never returns null.
				if (this.pageSetup == null)
				{
					this.pageSetup = new PageSetup()
					{
						Parent = this,
					};
				}

				return this.pageSetup;
			}
			[param: AllowNull]
			set
			{
				// Rejects a PageSetup that already has a Parent, because sharing one would let
				// edits to one section change another. Null is allowed and triggers lazy
				// re-creation on the next read.
				if (value != null && value.Parent != null) throw new InvalidOperationException("PageSetup is already used on some " + nameof(Section) + ". One " + nameof(PageSetup) + " cannot be used by two " + nameof(Section) + "s. For such scenario use " + nameof(PageSetup) + "." + nameof(Clone) + "() method.");
				
				this.pageSetup = value;
				if (this.pageSetup != null) this.pageSetup.Parent = this;
			}
		}

		/// <summary>
		/// Gets the <see cref="NoteSettings"/> associated with this section.
		/// </summary>
		public NoteSettings FootnoteSettings
		{
			get
			{
				// Created lazily with a null owner, so reading never returns null.
				if (this.footnoteSettings == null)
					this.footnoteSettings = new NoteSettings(null, NoteType.Footnote);

				return this.footnoteSettings;
			}
			internal set { this.footnoteSettings = value; }
		}

		/// <summary>
		/// Gets the <see cref="NoteSettings"/> associated with this section.
		/// </summary>
		public NoteSettings EndnoteSettings
		{
			get
			{
				if (this.endnoteSettings == null)
					this.endnoteSettings = new NoteSettings(null, NoteType.Endnote);

				return this.endnoteSettings;
			}
			internal set { this.endnoteSettings = value; }
		}

		/// <summary>
		/// Gets or sets whether this section is protected for forms.
		/// </summary>
		public bool ProtectedForForms
		{
			// Reads the field so that no PageSetup is created. A missing setup or a null flag both
			// count as protected.
			get { return this.pageSetup?.OnlyAllowEditingOfFormFields ?? true; }
			// true is stored as null and false as false, matching the getter, which treats null as
			// protected. This write does create the PageSetup.
			set { this.PageSetup.OnlyAllowEditingOfFormFields = value ? null : (bool?)false; }
		}

		/// <summary>
		/// Gets or sets the <see cref="SectionPropertiesRevision"/> to track revisions in section properties
		/// </summary>
		public SectionPropertiesRevision SectionPropertiesRevision
		{
			get { return this.sectionPropertiesRevision; }
			set
			{
				if (value == null)
				{
					this.sectionPropertiesRevision = null;
				}
				else
				{
					// Only format-change revisions describe section property changes. Other types
					// throw and leave the current revision as it was.
					if (value.RevisionType != RevisionType.FormatChange)
						throw new InvalidOperationException("Invalid revision type for the section properties: " + value.RevisionType);
					else
					{
						value.RevisedElement = this;
						this.sectionPropertiesRevision = value;
					}
				}
            }
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			return new Section(destinationDocument, this);
		}

		/// <summary>
		/// Returns clone (deep copy) of this <see cref="Section"/>.
		/// </summary>
		/// <param name="cloneDescendants">Specifies, whether the whole subtree of descendants (<c>true</c>) or root only (<c>false</c>) should be cloned.</param>
		/// <returns></returns>
		public new Section Clone(bool cloneDescendants)
		{
			return (Section)base.Clone(cloneDescendants);
		}

		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			// Content types are chosen by collection identity: blocks take block-level elements,
			// and the header/footer collection takes only HeaderFooter.
			if (object.ReferenceEquals(content, this.blocks))
			{
				yield return ElementType.Paragraph;
				yield return ElementType.Table;
				yield return ElementType.TableOfEntries;
				yield return ElementType.BlockContentControl;
			}
			else if (object.ReferenceEquals(content, this.headersFooters))
			{
				yield return ElementType.HeaderFooter;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				// Content order is blocks first, then headers and footers.
				yield return this.blocks;
				yield return this.headersFooters;
			}
		}

		internal override void Accept(Visitors.IElementVisitor visitor)
		{
			visitor.Visit(this);
		}

		#region IBackgroundColorElement

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Color IBackgroundColorElement.BackgroundColor => this.PageSetup.PageColor;

		#endregion
	}
}
