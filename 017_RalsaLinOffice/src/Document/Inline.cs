using System.Diagnostics;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// An abstract base class for document objects that can be contained within a paragraph.
    /// </summary>
    public abstract class Inline : Element
    {
        internal Inline(DocumentModel document)
            : base(document)
        {
        }

        /// <summary>
        /// Gets or sets the parent inline collection containing this inline.
        /// </summary>
        /// <value>
        /// An <see cref="InlineCollection"/> containing this <see cref="Inline"/>.
        /// </value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new InlineCollection ParentCollection
        {
            get { return (InlineCollection)base.ParentCollection; }

            internal set { base.ParentCollection = value; }
        }

        /// <summary>
        /// Gets or sets the revision that discriminates this content.
        /// </summary>
        /// <value>
        /// The <see cref="Revision"/> that discriminates this content.
        /// </value>
        /// <remarks>
        /// Setting a revision on this inline will mark it as a new inline.
        /// </remarks>
        public Revision Revision
        {
            get { return this.revision; }
            set
            {
                // Null clears the revision. Any non-null value must be an insert, delete or move
                // revision, and is then bound back to this inline.
                if (value == null)
                {
                    this.revision = null;
                }
                else if (value.RevisionType != RevisionType.Insert &&
                    value.RevisionType != RevisionType.Delete &&
                    value.RevisionType != RevisionType.MoveFrom &&
                    value.RevisionType != RevisionType.MoveTo)
                {
                    throw new System.InvalidOperationException("Invalid revision type for Inline: " + value.RevisionType);
                }
                else
                {
                    value.RevisedElement = this;
                    this.revision = value;
                }
            }
        }

        /// <summary>
        /// Creates a cloned copy of the inline.
        /// </summary>
        /// <param name="cloneDescendants">
        /// <c>true</c> to clone this node and all of its descendants; otherwise, <c>false</c> to clone only the node itself.
        /// </param>
        /// <returns>The cloned inline.</returns>
        public new Inline Clone(bool cloneDescendants)
        {
            return (Inline) base.Clone(cloneDescendants);
        }

        private Revision revision;
    }
}
