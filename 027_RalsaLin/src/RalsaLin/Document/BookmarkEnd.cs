namespace RalsaLin.Document
{
	using System;
	using System.Diagnostics;
	using System.Globalization;
	using RalsaLin.Document.AbstractClasses;

	/// <summary>
	/// Represents an end of bookmark in a document.
	/// </summary>
	public sealed class BookmarkEnd : Inline
	{
		/// <summary>
		/// Bookmark name.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly string name;

		/// <summary>
		/// True if the bookmark has been set after the last paragraph.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsAfterParagraph { get; set; }

		/// <summary>
		/// Initializes a new instance of the <see cref="BookmarkEnd"/> class.
		/// </summary>
		public BookmarkEnd(DocumentModel document, string name)
			: base(document)
		{
			// A null name is rejected, but an empty name is accepted.
			if (name == null)
				throw new ArgumentNullException("name");

			this.name = name;
		}

		/// <summary>
		/// This constructor is used when cloning. It copies the name and the after-paragraph flag
		/// into the destination document.
		/// </summary>
		private BookmarkEnd(DocumentModel document, BookmarkEnd source)
			: this(document, source.Name)
		{
			// This flag is the only state besides the name that the copy carries over.
			this.IsAfterParagraph = source.IsAfterParagraph;
		}

		/// <summary>
		/// Gets type of the element.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType
		{
			get { return ElementType.BookmarkEnd; }
		}

		/// <summary>
		/// Gets the name of this bookmark.
		/// </summary>
		public string Name
		{
			get { return name; }
		}

		/// <summary>
		/// For internal use.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get { return string.Format(CultureInfo.InvariantCulture, "{0} \"{1}\"", base.DebuggerDisplay, this.Name); }
		}

		/// <summary>
		/// Creates a deep clone of this bookmark's end.
		/// </summary>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// The revision is cloned rather than shared, so the copy's revision is independent of
			// the source. A null revision stays null.
			return new BookmarkEnd(destinationDocument, this) { Revision = this.Revision != null ? this.Revision.Clone() : null };
		}

		/// <summary>
		/// Gets a deep clone of this bookmark's end.
		/// </summary>
		public new BookmarkEnd Clone()
		{
			// Calling Clone with false routes through CreateCloneInstance and casts the result
			// back to BookmarkEnd.
			return (BookmarkEnd)Clone(false);
		}

		/// <summary>
		/// Accepts a visitor.
		/// </summary>
		/// <param name="visitor">The visitor.</param>
		internal override void Accept(RalsaLin.Document.Visitors.IElementVisitor visitor)
		{
			visitor.Visit(this);
		}
	}
}
