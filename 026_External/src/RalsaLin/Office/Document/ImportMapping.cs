/*
 * Carries the state needed to import content from one document into another. Its caches map each
 * source style, list instance and bullet picture to a destination counterpart, so each is copied
 * or matched at most once per mapping. Styles go through GetOrCreateStyle, which either always
 * copies into the destination or first reuses a destination style of the same type and
 * case-insensitive name. FixStyle then maps the BasedOn chain. The format-data import methods copy
 * a provider's own data. For the length of that copy they swap the source's list and
 * bullet-picture ids for destination ids, then put the source ids back.
 */
namespace RalsaLin.Office.Document
{
    using RalsaLin.Office.Document.Internal;
    using RalsaLin.Office.Document.Properties;
    using RalsaLin.Office.Document.StyleImplementation;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Linq;

    /// <summary>
    /// Represents the mapping of styles, lists and bullet pictures used when importing content from one document into another.
    /// </summary>
    public sealed class ImportMapping
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Style, Style> styles;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<ListStyleInstance, ListStyleInstance> nums;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Picture, Picture> bulletPictures;

        private DocumentModel sourceDocument;
        private DocumentModel destinationDocument;

        /// <summary>
        /// Gate checked by GetOrCreateBulletPicture. While it is false, no bullet picture is
        /// carried over and copied level data gets a null image id.
        /// </summary>
        private bool bulletPicturesEnabled;

        public ImportMapping(DocumentModel sourceDocument, DocumentModel destinationDocument, bool useDestinationStyles)
        {
            VerifyDocument(this.sourceDocument, sourceDocument, "sourceDocument", "sourceDocument");
            VerifyDocument(this.destinationDocument, destinationDocument, "destinationDocument", "destinationDocument");

            this.sourceDocument =
                sourceDocument;
            this.destinationDocument =
                destinationDocument;
            // Set once; it decides how GetOrCreateStyle and FixStyle treat every style for this
            // mapping.
            this.UseDestinationStyles =
                useDestinationStyles;

            this.styles = new Dictionary<Style, Style>();
            this.nums = new Dictionary<ListStyleInstance, ListStyleInstance>();
            this.bulletPictures = new Dictionary<Picture, Picture>();
        }

        public DocumentModel SourceDocument
        {
            get
            {
                return this.sourceDocument;
            }
            [DebuggerStepThrough]
            private set
            {
                value.AssertNotDefault("value");

                this.sourceDocument =
                    value;
            }
        }

        public DocumentModel DestinationDocument
        {
            get
            {
                return this.destinationDocument;
            }
            [DebuggerStepThrough]
            private set
            {
                value.AssertNotDefault("value");

                this.destinationDocument =
                    value;
            }
        }

        public bool UseDestinationStyles
        {
            get;
            [DebuggerStepThrough]
            private set;
        }

        /// <summary>
        /// Only reads the cache: it returns null for a style not yet mapped instead of creating
        /// one.
        /// </summary>
        public Style GetDestinationStyle(Style sourceStyle)
        {
            sourceStyle.AssertNotDefault("sourceStyle");

            Style destinationStyle;
            this.styles.TryGetValue(sourceStyle, out destinationStyle);
            return
                destinationStyle;
        }

        public void SetDestinationStyle(Style sourceStyle, Style destinationStyle)
        {
            sourceStyle.AssertNotDefault("sourceStyle");
            destinationStyle.AssertNotDefault("destinationStyle");
            // Both styles must have the same style type, so for example a paragraph style cannot
            // be mapped to a character style.
            sourceStyle.Type.AssertEquals(destinationStyle.Type);

            // Overwrites any earlier mapping, including one made by GetOrCreateStyle.
            this.styles[sourceStyle] =
                destinationStyle;
        }

        [SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase",
            Justification = "Using ToLower(CultureInfo.InvariantCulture) to lowercase")]
        internal Style GetOrCreateStyle(Style sourceStyle)
        {
            Style destinationStyle;
            // A cached style is returned as is, so a style mapped through SetDestinationStyle is
            // used without being copied or renamed.
            if (!this.styles.TryGetValue(sourceStyle, out destinationStyle))
            {
                if (!this.UseDestinationStyles)
                {
                    // In copy mode every unmapped source style becomes a new destination style,
                    // even when one with the same name already exists there.
                    destinationStyle =
                        sourceStyle.Copy(this.destinationDocument);
                    this.AddDestinationStyle(destinationStyle);
                    this.FixStyle(sourceStyle, destinationStyle, destinationStyle.Name);
                    this.styles.Add(sourceStyle, destinationStyle);
                }
                else
                {
                    // Matching uses type plus invariant lower-case name, so a source "Heading 1"
                    // finds a destination "heading 1" of the same type.
                    var name =
                        sourceStyle.Name.ToLower(CultureInfo.InvariantCulture);
                    destinationStyle =
                        this.destinationDocument.Styles.FirstOrDefault(delegate(Style style)
                        {
                            return
                                style.Type == sourceStyle.Type && style.Name.ToLower(CultureInfo.InvariantCulture) == name;
                        });
                    // No same-type match exists, so the source style is copied in, as in copy
                    // mode.
                    if (destinationStyle == null)
                    {
                        destinationStyle =
                            sourceStyle.Copy(this.destinationDocument);
                        this.AddDestinationStyle(destinationStyle);
                    }
                    this.FixStyle(sourceStyle, destinationStyle, name);
                    // The mapping is stored after FixStyle, which may already have mapped the
                    // style's BasedOn ancestors.
                    this.styles.Add(sourceStyle, destinationStyle);
                }
            }
            return
                destinationStyle;
        }

        private void AddDestinationStyle(Style style)
        {
            this.destinationDocument.Styles.Add(style);
        }

        private ListStyleInstance GetOrCreateNum(ListStyleInstance sourceNum)
        {
            ListStyleInstance destinationNum;
            // Each source list instance is copied once; later requests get the same destination
            // instance.
            if (!this.nums.TryGetValue(sourceNum, out destinationNum))
            {
                destinationNum =
                    sourceNum.Copy(this.destinationDocument);
                this.nums.Add(sourceNum, destinationNum);
            }
            return
                destinationNum;
        }

        private Picture GetOrCreateBulletPicture(Picture sourceBulletPicture)
        {
            // Both disabled bullet-picture import and a missing source picture yield null.
            if (!this.bulletPicturesEnabled)
            {
                return
                    null;
            }
            if (sourceBulletPicture == null)
            {
                return
                    null;
            }
            Picture destinationBulletPicture;
            if (!this.bulletPictures.TryGetValue(sourceBulletPicture, out destinationBulletPicture))
            {
                // Clone places the copy in the destination document, and the cache stops repeat
                // requests from cloning again.
                destinationBulletPicture =
                    sourceBulletPicture.Clone(this.destinationDocument);
                this.bulletPictures.Add(sourceBulletPicture, destinationBulletPicture);
            }
            return
                destinationBulletPicture;
        }

        private void FixStyle(Style sourceStyle, Style destinationStyle, string destinationStyleName)
        {
            // In destination-style mode the destination style gets the supplied name. Its BasedOn
            // is replaced only when the source style has one; otherwise the destination keeps its
            // current base.
            if (this.UseDestinationStyles)
            {
                destinationStyle.Name =
                    destinationStyleName;
                var sourceBasedOnStyle = sourceStyle.BasedOn;
                var destinationBasedOnStyle = destinationStyle.BasedOn;
                if (sourceBasedOnStyle != null)
                {
                    // Recursion walks the whole BasedOn chain. Importing "Heading 1" based on
                    // "Normal" maps "Normal" first, then sets the destination heading's BasedOn to
                    // that mapped "Normal".
                    destinationBasedOnStyle =
                        this.GetOrCreateStyle(sourceBasedOnStyle);
                    this.FixStyle(sourceBasedOnStyle, destinationBasedOnStyle, destinationBasedOnStyle.Name);
                }
                destinationStyle.BasedOn =
                    destinationBasedOnStyle;
            }
            else
            {
                // In copy mode only a non-null source base is mapped; otherwise the destination
                // style's BasedOn is left untouched.
                var sourceBasedOnStyle = sourceStyle.BasedOn;
                if (sourceBasedOnStyle != null)
                {
                    var destinationBasedOnStyle =
                        this.GetOrCreateStyle(sourceBasedOnStyle);
                    destinationStyle.BasedOn =
                        destinationBasedOnStyle;
                }
            }
        }

        internal void ImportFormatData<T>(IFormatProvider<T> sourceFormatProvider, IFormatProvider<T> destinationFormatProvider, bool setDocument) where T : FormatData<T>
        {
            // Only the provider's own format data is imported, not values it inherits.
            var sourceFormatData =
                sourceFormatProvider.GetOwnFormatData();
            // Missing or empty source data leaves the destination provider unchanged.
            if (sourceFormatData != null && sourceFormatData.HasData)
            {
                // setDocument decides whether the copy is bound to the destination document or to
                // no document.
                var destinationFormatData =
                    (T)sourceFormatData.Copy(setDocument ? this.destinationDocument : null);
                destinationFormatProvider.SetOwnFormatData(destinationFormatData);
            }
        }

        internal void ImportListFormatData(IListFormatProvider sourceListFormatProvider, IListFormatProvider destinationListFormatProvider, bool setDocument)
        {
            var sourceListFormatData =
                sourceListFormatProvider.GetOwnListFormatData();
            if (sourceListFormatData != null && sourceListFormatData.HasData)
            {
                // The list id is rewritten to the destination list's id before copying, so the
                // copy refers to the destination list. The source data object gets its own id
                // back afterwards.
                var originalListId = sourceListFormatData.ListId;
                if (sourceListFormatData.ListId != null)
                {
                    // Lists is indexed by the stored id, which gives the source list instance to
                    // map.
                    var sourceNum =
                        this.sourceDocument.Lists[sourceListFormatData.ListId.Value];
                    var destinationNum =
                        this.GetOrCreateNum(sourceNum);
                    sourceListFormatData.ListId =
                        destinationNum.Id;
                }
                var destinationListFormatData =
                    (ListFormatData)sourceListFormatData.Copy(setDocument ? this.destinationDocument : null);
                // Restored right after copying, so the source document keeps referring to its own
                // list.
                sourceListFormatData.ListId =
                    originalListId;
                destinationListFormatProvider.SetOwnListFormatData(destinationListFormatData);

                // Import level data
                var sourceListLevelFormatProvider =
                    sourceListFormatProvider as IListLevelFormatProvider;
                var destinationListLevelFormatProvider =
                    destinationListFormatProvider as IListLevelFormatProvider;
                if (sourceListLevelFormatProvider != null && destinationListLevelFormatProvider != null)
                {
                    this.ImportListLevelFormatData(sourceListLevelFormatProvider, destinationListLevelFormatProvider, setDocument);
                }
            }
        }

        private void ImportListLevelFormatData(IListLevelFormatProvider sourceListLevelFormatProvider, IListLevelFormatProvider destinationListLevelFormatProvider, bool setDocument)
        {
            var sourceListLevelFormatData =
                sourceListLevelFormatProvider.GetOwnListLevelFormatData();
            if (sourceListLevelFormatData != null && sourceListLevelFormatData.HasData)
            {
                // A set image id is looked up in the source document's shape drawings. That
                // drawing must be a Picture, or the cast throws InvalidCastException.
                var sourceBulletPicture =
                    sourceListLevelFormatData.BulletImageId != null ?
                    (Picture)this.sourceDocument.ShapeDrawings[sourceListLevelFormatData.BulletImageId.Value]
                    :
                    null;
                var destinationBulletPicture =
                    this.GetOrCreateBulletPicture(sourceBulletPicture);
                // Like the list id, the source data is changed in place so that the copy made next
                // carries the destination id, or null. The source id is restored afterwards.
                var originalBulletImageId = sourceListLevelFormatData.BulletImageId;
                sourceListLevelFormatData.BulletImageId =
                    destinationBulletPicture != null ? destinationBulletPicture.Id : null;
                var destinationListLevelFormatData =
                    (ListLevelFormatData)sourceListLevelFormatData.Copy(setDocument ? this.destinationDocument : null);
                // After the copy, the source level data has its original image id again.
                sourceListLevelFormatData.BulletImageId =
                    originalBulletImageId;
                destinationListLevelFormatProvider.SetOwnListLevelFormatData(destinationListLevelFormatData);
            }
        }

        private static void VerifyDocument(DocumentModel expectedDocument, DocumentModel actualDocument, string expectedDocumentName, string paramName)
        {
            // A null expected document turns the check off. Otherwise the actual document must
            // equal it, and the ArgumentException names paramName.
            if (expectedDocument != null && actualDocument != expectedDocument)
            {
                throw new ArgumentException(
                    string.Format(CultureInfo.CurrentCulture, ExceptionStrings.ExpectedDocumentMismatch, expectedDocumentName),
                    paramName);
            }
        }
    }
}
