using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a comment element in the document. Comments are used to attach notes or descriptions to the definite parts of a document.
    /// </summary>
    /// <remarks>
    /// Since Comment element is based on ranges, meaning that they can encompass a range of document elements, the Comment element is composed of two core elements, represeting a range of document elements: CommentStart and CommentEnd. The CommentStart indicates the beginning of a ranged object and CommentEnd indicates the end of the ranged object.
    /// </remarks>
    /// <seealso cref="Element" />
    /// <seealso cref="CommentStart"/>
    /// <seealso cref="CommentEnd"/>
    public sealed class Comment : Element, IContentElement
    {
        CommentStart commentStart;
        CommentEnd commentEnd;
        readonly DocumentModel document;
        int id = -1;
        BlockCollection blocks;
        IDictionary<DocumentModel, Comment> clones = new Dictionary<DocumentModel, Comment>();

        /// <summary>
        /// Initializes a new instance of the <see cref="Comment" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        public Comment(DocumentModel document)
            : base(document)
        {
            this.document = document;
            blocks = new BlockCollection(this);

            Date = DateTime.Now;
        }

        internal int Id
        {
            get
            {
                if (!HasIdAssigned)
                    id = document.Comments.GenerateId();

                return id;
            }
            set
            {
                id = value;
            }
        }

        internal bool HasIdAssigned
        {
            get { return id != -1; }
        }

        /// <summary>
        /// Gets or sets the initials.
        /// </summary>
        /// <value>
        /// The initials.
        /// </value>
        public string Initials { get; set; }

        /// <summary>
        /// Gets or sets the author.
        /// </summary>
        /// <value>
        /// The author.
        /// </value>
        public string Author { get; set; }

        /// <summary>
        /// Gets or sets the date.
        /// </summary>
        /// <value>
        /// The date.
        /// </value>
        public DateTime Date { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="Comment"/> is resolved.
        /// </summary>
        /// <value>
        /// <c>true</c> if resolved; otherwise, <c>false</c>.
        /// </value>
        public bool Resolved { get; set; }

        /// <summary>
        /// Gets or sets the reply to.
        /// </summary>
        /// <value>
        /// The reply to.
        /// </value>
        public Comment ReplyTo { get; set; }

        /// <summary>
        /// Gets the blocks.
        /// </summary>
        /// <value>
        /// The blocks.
        /// </value>
        public BlockCollection Blocks
        {
            get
            {
                return blocks;
            }
        }

        /// <summary>
        /// Gets the comment start.
        /// </summary>
        /// <value>
        /// The comment start.
        /// </value>
        public CommentStart Start
        {
            get
            {
                return commentStart;
            }
            internal set
            {
                // We can not add start to a comment if there is already an start inserted.
                // Comment class does not have Remove property; therefore a user can not remove start,
                // and set it up again, because the start itself has a direct reference to the comment.
                // Internal comment collection that stores comments, uses comment ids to identify the comment elements.
                // Comment ids must be unique.
                // It means that if we could re-set a start to a comment, it would create a duplicate unique identifier (same as original) -> exceptions!
                if (value != null && commentStart != null)
                    throw new InvalidOperationException("The comment already has a start.");

                commentStart = value;
            }
        }

        /// <summary>
        /// Gets the comment end.
        /// </summary>
        /// <value>
        /// The comment end.
        /// </value>
        public CommentEnd End
        {
            get
            {
                return commentEnd;
            }
            internal set
            {
                // We can not add end to a comment if there is already an end inserted.
                // Comment class does not have Remove property; therefore a user can not remove end,
                // and set it up again, because the end itself has a direct reference to the comment.
                // Internal comment collection that stores comments, uses comment ids to identify the comment elements.
                // Comment ids must be unique.
                // It means that if we could re-set a end to a comment, it would create a duplicate unique identifier (same as original) -> exceptions!
                if (value != null && commentEnd != null)
                    throw new InvalidOperationException("The comment already has an end.");

                commentEnd = value;
            }
        }

        internal PreservedInline PreservedCommentReference { get; set; }

        /// <summary>
        /// Gets the element type.
        /// </summary>
        /// <value>
        /// The element type.
        /// </value>
        public override ElementType ElementType
        {
            get { return ElementType.Comment; }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            var comment = new Comment(destinationDocument) { Initials = this.Initials, Author = this.Author, Date = this.Date, Resolved = this.Resolved, ReplyTo = this.ReplyTo?.CloneOrGet(destinationDocument, false) };
            return comment;
        }

        internal Comment CloneOrGet(DocumentModel destinationDocument, bool removeWhenSaved)
        {
            if (clones.ContainsKey(destinationDocument))
            {
                Comment found = clones[destinationDocument];
                if (removeWhenSaved)
                    clones.Remove(destinationDocument);
                return found;
            }

            var clone = (Comment)(Document == destinationDocument ? Clone(true) : CreateCloneInstance(destinationDocument));

            clone.Blocks.Content.Start.InsertRange(Blocks.Content);
            clones[destinationDocument] = clone;
            return clone;
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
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
