using RalsaLin.Document.Visitors;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a 'CommentStart' element in the document.
    /// </summary>
    /// <seealso cref="Inline" />
    /// <seealso cref="Comment" />
    public sealed class CommentStart : Inline
    {
        public CommentStart(DocumentModel document, Comment comment)
            : base(document)
        {
            Comment = comment;
            Comment.Start = this;
        }

        /// <summary>
        /// Gets the comment associated with this element.
        /// </summary>
        /// <value>
        /// The comment.
        /// </value>
        public Comment Comment { get; }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        /// <value>
        /// The type of the element.
        /// </value>
        public override ElementType ElementType
        {
            get { return ElementType.CommentStart; }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new CommentStart(destinationDocument, Comment.CloneOrGet(destinationDocument, false)) { Revision = Revision?.Clone() };
        }
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }
    }
}
