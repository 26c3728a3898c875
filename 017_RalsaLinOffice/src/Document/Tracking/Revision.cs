using System;
using System.Globalization;

namespace RalsaLin.Office.Document.Tracking
{
    /// <summary>
    /// The class represents a generic revision in a document.
    /// </summary>
    public class Revision
    {
        /// <summary>
        /// One shared generator, so instances created in quick succession do not reuse the same
        /// seed and Id sequence.
        /// </summary>
        private static readonly Random random = new Random();

        /// <summary>
        /// The id of the revision.
        /// </summary>
        internal string Id { get; set; }

        internal System.Collections.Generic.IList<Revision> PreservedOuterRevisions { get; set; } = new System.Collections.Generic.List<Revision>();

        /// <summary>
        /// Initializes a new instance of the Revision class
        /// </summary>
        public Revision(RevisionType revisionType)
        {
            // Ids are decimal strings in invariant culture, from 100 up to 9,999,999, for example
            // "4821"; random draws can repeat, and equality depends only on this Id.
            this.Id = random.Next(100, 10000000).ToString(CultureInfo.InvariantCulture);
            this.RevisionType = revisionType;
        }

        /// <summary>
        /// Gets or sets the person who made this revision
        /// </summary>
        public string Author { get; set; }

        /// <summary>
        /// Gets or sets the date and time of this revision
        /// </summary>
        public DateTime Date { get; set; }

        /// <summary>
        /// Gets the type of this revision
        /// </summary>
        public RevisionType RevisionType { get; }

        /// <summary>
        /// Accepts the revision.
        /// </summary>
        public void Accept()
        {
            RevisionResolver.Accept(this);
        }

        /// <summary>
        /// Rejects the revision.
        /// </summary>
        public void Reject()
        {
            RevisionResolver.Reject(this);
        }

        Element revisedElement;

        internal Element RevisedElement
        {
            get
            {
                return this.revisedElement;
            }
            set
            {
                // A revision binds to a single element; reassigning the same element or setting
                // the first one is allowed, any other element throws.
                if (revisedElement != null && !ReferenceEquals(revisedElement, value))
                {
                    throw new InvalidOperationException("This revision is already applied to an element: " + this.revisedElement);
                }

                revisedElement = value;
            }
        }

        /// <summary>
        /// Copies author, date and type but not Id, element binding or preserved outer revisions;
        /// the new random Id makes the copy unequal to the source.
        /// </summary>
        internal Revision Clone()
        {
            return new Revision(this.RevisionType)
            {
                Author = this.Author,
                Date = this.Date
            };
        }

        /// <summary>
        /// Compares Ids only; callers ensure the runtime types already match.
        /// </summary>
        private protected bool Equals(Revision other)
        {
            return string.Equals(this.Id, other.Id);
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            if (ReferenceEquals(this, obj)) return true;
            // Exact type match, so a Revision and a ParagraphFormatRevision with the same Id are
            // never equal.
            if (obj.GetType() != this.GetType()) return false;
            return Equals((Revision)obj);
        }

        public override int GetHashCode()
        {
            // Consistent with Equals, which compares Ids only.
            return (Id != null ? Id.GetHashCode() : 0);
        }
    }
}
