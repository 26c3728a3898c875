namespace RalsaLin.Document
{
	using System;
	using System.Diagnostics;
	using System.Globalization;
	using RalsaLin.Document.AbstractClasses;

	/// <summary>
	/// Represents a start of bookmark in a document.
	/// </summary>
	public sealed class BookmarkStart : Inline
	{
		/// <summary>
		/// Bookmark name.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly string name;

		/// <summary>
		/// Initializes a new instance of the <see cref="BookmarkStart"/> class.
		/// </summary>
		public BookmarkStart(DocumentModel document, string name)
			: base(document)
		{
			// A null name is rejected, but an empty name is accepted.
			if (name == null)
				throw new ArgumentNullException("name");

			this.name = name;
		}

		/// <summary>
		/// This constructor is used when cloning. Only the name is copied, because a start marker
		/// has no other state of its own.
		/// </summary>
		private BookmarkStart(DocumentModel document, BookmarkStart source)
			: this(document, source.Name)
		{
		}

		/// <summary>
		/// Gets type of the element.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType
		{
			get { return ElementType.BookmarkStart; }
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
		/// Creates a deep clone of this bookmark's start.
		/// </summary>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// The revision is cloned rather than shared, so the copy's revision is independent of
			// the source. A null revision stays null.
			return new BookmarkStart(destinationDocument, this) { Revision = this.Revision != null ? this.Revision.Clone() : null };
		}

		/// <summary>
		/// Gets a deep clone of this bookmark's start.
		/// </summary>
		public new BookmarkStart Clone()
		{
			// Calling Clone with false routes through CreateCloneInstance and casts the result
			// back to BookmarkStart.
			return (BookmarkStart)Clone(false);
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
