/*
 * Stores the paragraph formatting, and optionally the list formatting, carried by a format-change
 * revision. It acts as the owner through which ParagraphFormat and ListFormat wrappers read and
 * change that data, using the flyweight provider and resolver interfaces. The document's format
 * cache supplies the fallbacks: its empty paragraph data replaces a null paragraph value, and its
 * empty list data is returned when no list data is stored. The list level and list resolution are
 * read through the paragraph data's style, not through the stored list data. The document must be
 * assigned before any member that falls back to the cache runs.
 */
using System;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.Tracking
{
    /// <summary>
    /// The class represents the revision for an element applied paragraph format.
    /// </summary>
    public class ParagraphFormatRevision : Revision, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IListFormatProvider, IFormatProvider<ListFormatData>, IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>
    {
        #region Fields

        /// <summary>
        /// The document setter, the Item setter and the ParagraphFormat setter all replace a null
        /// value with the cache's empty paragraph data.
        /// </summary>
        ParagraphFormatData paragraphFormatData;

        // This field is internal for usage between IListFormatProvider and FlyweightUtilities.
        // When this field is null, the empty list format data of the document's format cache is used.
        // Do not use it outside.
        internal ListFormatData listFormatData;

        DocumentModel document;

        #endregion

        /// <summary>
        /// This property is write-only. It stores the document and fills in the empty paragraph
        /// data only when none is stored yet, so data assigned before the document is kept.
        /// </summary>
        internal DocumentModel DocumentModel
        {
            set
            {
                this.document = value;
                if (this.paragraphFormatData == null)
                {
                    this.paragraphFormatData = this.document.FormatCache.EmptyParagraphFormatData;
                }
            }
        }

        /// <summary>
        /// To initialize a new instance of this type.
        /// </summary>
        public ParagraphFormatRevision(DocumentModel document) : base(RevisionType.FormatChange)
        {
            this.DocumentModel = document;
        }

        /// <summary>
        /// This constructor leaves both the document and the paragraph data null. DocumentModel
        /// must be set before the Item members or the ParagraphFormat setter are used, because
        /// their fallbacks read the document's format cache.
        /// </summary>
        internal ParagraphFormatRevision() : base(RevisionType.FormatChange) { }

        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            set
            {
                // The value will never be null, setting it to null means using the default value (empty).
                this.paragraphFormatData = value ?? this.document.FormatCache.EmptyParagraphFormatData;
            }
            get
            {
                return paragraphFormatData;
            }
        }

        /// <summary>
        /// Gets the paragraph format of the current revision
        /// </summary>
        public ParagraphFormat ParagraphFormat
        {
            get
            {
                // Each read creates a new wrapper bound to this revision rather than returning a
                // stored instance.
                return new ParagraphFormat(this);
            }
            set
            {
                if (value == null)
                {
                    this.paragraphFormatData = document.FormatCache.EmptyParagraphFormatData;
                }
                else
                {
                    // The field is passed by reference, so the format object can write its data
                    // directly into this revision.
                    value.SetOwner(this, ref this.paragraphFormatData);
                }
            }
        }

        /// <summary>
        /// Gets the list format of the current revision
        /// </summary>
        public ListFormat ListFormat
        {
            get
            {
                return new ListFormat(this);
            }
            set
            {
                if (value == null)
                {
                    // Clearing the field to null makes the list Item getter return the cache's
                    // empty list data.
                    this.listFormatData = null;
                }
                else
                {
                    value.SetOwner(this);
                }
            }
        }

        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            return this.paragraphFormatData.TryResolve(resolverFunc, out value);
        }

        /// <summary>
        /// The factory is taken from the document of the stored paragraph data, not from the
        /// document field.
        /// </summary>
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory => this.paragraphFormatData.Document.FormatCache
                                                                                                                            .ParagraphFormatDataCache;
        
        // This interface lets callers get and modify ListLevelNumber directly.
        int IListFormatProvider.ListLevelNumber
        {
            get
            {
                // The level is read from the paragraph style, not from listFormatData. It is 0
                // when there is no paragraph data or no style.
                if (this.paragraphFormatData != null && this.paragraphFormatData.Style != null)
                {
                    return ((IListFormatProvider)this.paragraphFormatData.Style).ListLevelNumber;
                }
                return 0;
            }
            set
            {
                // The change goes through FlyweightUtilities, with this revision acting as the
                // ListFormatData provider.
                FlyweightUtilities.ExecuteModify<ListFormatData>(this, data => data.Ilvl = value);
            }
        }

        ListFormatData IFlyweightProvider<ListFormatData>.Item
        {
            set
            {
                this.listFormatData = value;
            }
            get
            {
                return this.listFormatData ?? this.document.FormatCache.EmptyListFormatData;
            }
        }

        FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory => this.document.FormatCache.ListFormatDataCache;

        bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U> resolverFunc, out U value)
        {
            // Resolution is handed to the paragraph style. Without a style, value is set to
            // default and false reports that nothing was resolved.
            if (this.paragraphFormatData != null && this.paragraphFormatData.Style != null)
            {
                return ((IResolver<ListFormatData>)this.paragraphFormatData.Style).TryResolve(resolverFunc, out value);
            }
            value = default;
            return false;
        }

        internal ParagraphFormatRevision Clone()
        {
            // The base constructor assigns a new random Id, so the clone does not compare Equal to
            // the original. RevisedElement is not copied. The initializer overwrites the empty
            // paragraph data that the constructor set, so a null source value stays null.
            return new ParagraphFormatRevision(this.document)
            {
                Author = this.Author,
                Date = this.Date,
                paragraphFormatData = this.paragraphFormatData?.Clone(),
                listFormatData = this.listFormatData?.Clone()
            };
        }
    }
}
