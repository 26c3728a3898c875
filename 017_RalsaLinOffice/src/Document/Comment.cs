using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a comment.
	/// </summary>
	public sealed class Comment : Element, IContentElement
	{
		private CommentStart commentStart;
		private CommentEnd commentEnd;
		private readonly DocumentModel document;
		private BlockCollection blocks;
		private IDictionary<DocumentModel, Comment> clones = new Dictionary<DocumentModel, Comment>();
		/// <summary>
		/// -1 marks an unassigned id; the Id getter allocates one lazily from the owning document.
		/// </summary>
		private int id = -1;

		/// <summary>
		/// Initializes a new instance of the <see cref="Comment" /> class.
		/// </summary>
		/// <param name="document">The document containing the comment.</param>
		/// <exception cref="ArgumentNullException">Thrown when <paramref name="document"/> is null.</exception>
		public Comment(DocumentModel document) : base(document)
		{
			this.document = document;
			blocks = new BlockCollection(this);
			// Date defaults to local creation time.
			Date = DateTime.Now;
		}

		internal int Id
		{
			get
			{
				// Reading Id has a side effect: the first read assigns the next free id in this
				// comment's document.
				if (!HasIdAssigned)
					id = document.Comments.GenerateId();

				return id;
			}
			set { id = value; }
		}

		internal bool HasIdAssigned => id != -1;

		/// <summary>
		/// Gets or sets the initials of the comment's author.
		/// </summary>
		/// <value>The initials of the comment's author.</value>
		public string Initials { get; set; }

		/// <summary>
		/// Gets or sets the name of the comment's author.
		/// </summary>
		/// <value>The name of the comment's author.</value>
		public string Author { get; set; }

		/// <summary>
		/// Gets or sets the date and time when the comment was created.
		/// </summary>
		/// <value>The date and time when the comment was created.</value>
		public DateTime Date { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether to mark the comment as resolved.
		/// </summary>
		/// <value>True to mark the comment as resolved; otherwise, false.</value>
		public bool Resolved { get; set; }

		/// <summary>
		/// Gets or sets the comment to which this comment is a reply to.
		/// </summary>
		/// <value>The comment for reply.</value>
		public Comment ReplyTo { get; set; }

		/// <summary>
		/// Gets blocks collection.
		/// </summary>
		/// <value>The blocks collection.</value>
		public BlockCollection Blocks
		{
			get { return blocks; }
		}

		/// <summary>
		/// Gets the <see cref="CommentStart"/> element.
		/// </summary>
		/// <value>The <see cref="CommentStart"/> element.</value>
		public CommentStart Start
		{
			get { return commentStart; }
			internal set
			{
				// Start and End can only be cleared before being set again, so one comment never
				// has two starts or ends.
				if (value != null && commentStart != null)
					throw new InvalidOperationException("The comment already has a start.");
				commentStart = value;
			}
		}

		/// <summary>
		/// Gets the <see cref="CommentEnd"/> element.
		/// </summary>
		/// <value>The <see cref="CommentEnd"/> element.</value>
		public CommentEnd End 
		{
			get { return commentEnd; }
			internal set
			{
				if (value != null && commentEnd != null)
					throw new InvalidOperationException("The comment already has an end.");
				commentEnd = value;
			}
		}

		internal PreservedInline PreservedCommentReference { get; set; }

		/// <summary>
		/// Gets the type of the element.
		/// </summary>
		/// <value>The type of the element.</value>
		public override ElementType ElementType
		{
			get { return ElementType.Comment; }
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			return new Comment(destinationDocument)
			{
				Initials = Initials,
				Author = Author,
				Date = Date,
				Resolved = Resolved,
				ReplyTo = ReplyTo?.CloneOrGet(destinationDocument, false)
			};
		}

		internal Comment CloneOrGet(DocumentModel destinationDocument, bool removeWhenSaved)
		{
			// One clone per destination document, shared by the copied start and end so both refer
			// to the same comment.
			if (clones.ContainsKey(destinationDocument))
			{
				var clone = clones[destinationDocument];

				// The end is copied after the start, so it evicts the entry; copying the same
				// range again then makes a new comment.
				if (removeWhenSaved)
					clones.Remove(destinationDocument);

				return clone;
			}

			// Same-document copies use the full clone; cross-document copies build the comment in
			// the target and copy blocks below.
			var newClone = (Comment) (Document == destinationDocument ? Clone(true) : CreateCloneInstance(destinationDocument));

			// Block content is inserted into the clone here for both paths.
			newClone.Blocks.Content.Start.InsertRange(Blocks.Content);

			clones[destinationDocument] = newClone;

			return newClone;
		}

		internal override void Accept(IElementVisitor visitor)
		{
			visitor.Visit(this);
		}

		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			// Comments hold only block-level content.
			yield return ElementType.Paragraph;
			yield return ElementType.Table;
			yield return ElementType.TableOfEntries;
			yield return ElementType.BlockContentControl;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				yield return Blocks;
			}
		}
	}
}
