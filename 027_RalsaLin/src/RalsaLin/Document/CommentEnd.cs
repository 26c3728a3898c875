using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a 'CommentEnd' element in the document.
    /// </summary>
    /// <seealso cref="Inline" />
    /// <seealso cref="Comment" />
    public sealed class CommentEnd : Inline
    {
        public CommentEnd(DocumentModel document, Comment comment)
            : base(document)
        {
            Comment = comment;
            Comment.End = this;
        }

        /// <summary>
        /// Gets the comment associated with this element.
        /// </summary>
        /// <value>
        /// The comment.
        /// </value>
        public Comment Comment { get; }

        internal string DisplacedByCustomXml { get; set; }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        /// <value>
        /// The type of the element.
        /// </value>
        public override ElementType ElementType
        {
            get { return ElementType.CommentEnd; }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new CommentEnd(destinationDocument, Comment.CloneOrGet(destinationDocument, true)) { Revision = Revision?.Clone() };
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }
    }
}
