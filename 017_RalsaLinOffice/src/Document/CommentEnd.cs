using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents the end of the comment range.
    /// </summary>
    public sealed class CommentEnd : Inline
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CommentEnd" /> class.
        /// </summary>
        /// <param name="document">The document for the comment.</param>
        /// <param name="comment">The <see cref="Comment" /> for the comment.</param>
        public CommentEnd(DocumentModel document, Comment comment) : base(document)
        {
            Comment = comment;
            // Ties the comment to this end marker; throws if the comment already has an end.
            Comment.End = this;
        }

        /// <summary>
        /// Represents the comment for the <see cref="CommentEnd" />.
        /// </summary>
        public Comment Comment { get; }

        /// <summary>
        /// Represents the end of the comment where the comment is displaced by custom xml.
        /// </summary>
        internal string DisplacedByCustomXml { get; set; }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        /// <value>The type of the element.</value>
        public override ElementType ElementType => ElementType.CommentEnd;

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // True drops the cached clone once the end is copied, so each copy of a start-end pair
            // gets its own comment.
            return new CommentEnd(destinationDocument, Comment.CloneOrGet(destinationDocument, true))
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
