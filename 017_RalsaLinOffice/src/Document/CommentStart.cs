using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents the start of the comment range.
	/// </summary>
	public sealed class CommentStart : Inline
	{
        /// <summary>
        /// Initializes a new instance of the <see cref="CommentStart" /> class.
        /// </summary>
        /// <param name="document">The document for the comment.</param>
        /// <param name="comment">The <see cref="Comment" /> for the comment.</param>
        public CommentStart(DocumentModel document, Comment comment) : base(document)
        {
            Comment = comment;
            // Ties the comment to this start marker; throws if the comment already has a start.
            Comment.Start = this;
        }

        /// <summary>
        /// Represents the comment for the <see cref="CommentStart" />.
        /// </summary>
        public Comment Comment { get; }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        /// <value>The type of the element.</value>
        public override ElementType ElementType => ElementType.CommentStart;

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // False keeps the clone cached so the matching end copied later reuses the same
            // comment.
            return new CommentStart(destinationDocument, Comment.CloneOrGet(destinationDocument, false))
            {
                Revision = Revision?.Clone()
            };
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }
	}
}
