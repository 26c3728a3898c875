/*
 * Wraps a PDF form XObject, a stream dictionary with a required bounding box and optional matrix,
 * resources and group attributes, exposed as typed properties. The public constructors create a
 * new indirect stream bound to a document and set its subtype and bounding box; the private one
 * wraps an existing dictionary for the factory registered in the static constructor. Content is
 * read and written through PdfContent, cached only when the form has its own resources and dropped
 * whenever content is written. The remaining members let the form be drawn into other content and
 * edited as a self-contained content source.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    internal sealed partial class PdfForm : PdfExternalObject, IPdfContentProvider, IPdfContentResourcesProvider, IPdfContentContainer
    {
        /// <summary>
        /// Each descriptor gives the entry name, value type and minimum PDF version; BBox alone is
        /// required, and Group needs PDF 1.4.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo BBoxEntryInfo = new PdfDictionaryEntryInfo("BBox", PdfValueTypes.Array, 226, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo MatrixEntryInfo = new PdfDictionaryEntryInfo("Matrix", PdfValueTypes.Array, 226, PdfVersion.PDF_1_0);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ResourcesEntryInfo = new PdfDictionaryEntryInfo("Resources", PdfValueTypes.Dictionary, 226, PdfVersion.PDF_1_0);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo GroupEntryInfo = new PdfDictionaryEntryInfo("Group", PdfValueTypes.Dictionary, 227, PdfVersion.PDF_1_4);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContent content;

        static PdfForm()
        {
            // Registers how a dictionary is turned into a PdfForm, so attached-object lookups can
            // wrap existing form dictionaries.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfForm>(d => new PdfForm(d)));
        }

        /// <summary>
        /// The box starts at the origin, e.g. a 200 by 100 size gives the rectangle 0, 0, 200, 100.
        /// </summary>
        public PdfForm(PdfDocument document, PdfSize size) : this(document, PdfRectangle.Create(0, 0, size.Width, size.Height))
        {
        }

        /// <summary>
        /// A new form of the document: its stream is an indirect object bound to the document, and
        /// the bounding box is the given rectangle.
        /// </summary>
        public PdfForm(PdfDocument document, PdfRectangle boundingBox) : this(PdfStream.CreateIndirect().Dictionary)
        {
            if (document == null) throw new ArgumentNullException(nameof(document));
            if (boundingBox == null) throw new ArgumentNullException(nameof(boundingBox));
            // Binds the new indirect stream to the document before any entries are written.
            document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(this.dictionary.ParentStream.Indirect);
            // Initialize sets the subtype Form on the new dictionary; the bounding box is set only
            // afterwards.
            Initialize();
            BoundingBox = boundingBox;
        }

        private PdfForm(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.Form;
        }

        internal override string ResourceNamePrefix
        {
            get { return "Fm"; }
        }

        #region High-level properties

        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, false, PdfObjectType.Form); }
            set { this.SetSubtypeValue(value, true, false, PdfObjectType.Form); }
        }
        #endregion High-level properties

        #region Form properties

        /// <summary>
        /// Gets or sets the bounding box of a form XObject.
        /// </summary>
        /// <value>A <see cref="PdfRectangle"/> that represents the bounding box of a form XObject.
        /// By default, the value is <see langword="null"/>.</value>
        /// <exception cref="ArgumentNullException">The value in a set operation is <see langword="null"/>.</exception>
        public PdfRectangle BoundingBox
        {
            // Null when the dictionary has no BBox array; otherwise the array's attached rectangle
            // is reused or created.
            get { return dictionary.GetValue<PdfArray>(BBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>(); }
            [param: System.Diagnostics.CodeAnalysis.DisallowNull]
            set
            {
                if (value == null) throw new ArgumentNullException("value");
                dictionary[BBoxEntryInfo] = value.Source.AsSettable(false);
            }
        }

        /// <summary>
        /// Sets the appropriate bounding box of a form XObject.
        /// </summary>
        public void SetBoundingBox(double left, double bottom, double right, double top)
        {
            this.BoundingBox = PdfRectangle.Create(left, bottom, right, top);
        }

        /// <summary>
        /// Gets or sets the transformation matrix from the form space to the parent content space.
        /// </summary>
        public PdfMatrix Transform
        {
            get { return PdfMatrix.FromArray((PdfArray)dictionary[MatrixEntryInfo]); }
            // The identity matrix is stored by removing the Matrix entry.
            set { dictionary[MatrixEntryInfo] = value == PdfMatrix.Identity ? null : value.ToArray(); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool HasInheritedResources
        {
            // True when the form has no Resources entry of its own.
            get { return dictionary[ResourcesEntryInfo] == null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentResources Resources
        {
            get { return ((PdfDictionary)dictionary[ResourcesEntryInfo])?.GetOrCreateAttachedObject<PdfContentResources>(); }
            set { dictionary[ResourcesEntryInfo] = value?.Dictionary.AsSettable(false); }
        }

        public void SetResources(PdfContent resourcesProvider)
        {
            // Passing null gives the form a new empty resource set instead of removing the entry.
            this.Resources = resourcesProvider != null ? resourcesProvider.Resources : PdfContentResources.Create();
        }

        internal PdfGroupAttributes Group
        {
            get { return PdfGroupAttributes.FromDictionary((PdfDictionary)dictionary[GroupEntryInfo]); }
            set { dictionary[GroupEntryInfo] = value?.Dictionary.AsSettable(true); }
        }

        public PdfSize Size
        {
            get
            {
                // The box is mapped through the form matrix and the size of the result is
                // returned, e.g. a 100 by 50 box under a matrix that doubles both axes yields 200
                // by 100.
                var bbox = (PdfRect)this.BoundingBox;
                this.Transform.Transform(ref bbox);
                return new PdfSize(bbox.Width, bbox.Height);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int ContentBasicVersion
        {
            // Zero when no content has been cached.
            get { return content?.BasicVersion ?? 0; }
        }

        public PdfContent Content
        {
            get
            {
                if (content == null)
                {
                    // Without its own resources no content is cached and the getter returns null.
                    if (!this.HasInheritedResources)
                    {
                        content = new PdfContent(this, null);
                    }
                }
                return content;
            }
            internal set
            {
                if (value == null)
                {
                    // Null clears the stream content; otherwise pending font face changes are
                    // accepted before the elements are written.
                    PdfContentProviderHelper.ClearContent(this);
                }
                else
                {
                    value.AcceptFontFaceChanges();
                    PdfContentProviderHelper.WriteContentElements(this, value.Elements);
                }
                // The cache is dropped so the next read rebuilds content from the rewritten
                // stream.
                this.content = null;
            }
        }

        public PdfContent GetContent(PdfContent resourcesProvider)
        {
            IPdfContentResourcesProvider resources = resourcesProvider;
            // A null provider gets a fresh empty resource set; since the call is read-only, the
            // cached editable content is never returned.
            return this.GetContent(resources ?? PdfContentResources.Create(), false);
        }

        internal PdfContent GetContent(IPdfContentResourcesProvider resourcesProvider, bool isEditable = false)
        {
            // Only the editable path reuses Content; if that is null, or the call is read-only, a
            // new PdfContent over a provider with the given resources is returned.
            var content = isEditable ? this.Content : null;
            return content ?? new PdfContent(new PdfContentProvider(this, resourcesProvider, isEditable), null);
        }
        #endregion Form properties

        #region Redefined object
        private protected override PdfSize ContentObjectSize => this.BoundingBox.Size;

        private protected override void ContentObjectAdjustTransform(ref PdfMatrix transform)
        {
            var bbox = this.BoundingBox;
            // Shifts the box's lower-left corner to the origin, e.g. left 10 and bottom 20 give a
            // translation of -10, -20; the inverted form matrix is prepended only when Invert
            // succeeds, so a singular matrix skips that step.
            transform.Translate(-bbox.Left, -bbox.Bottom);
            var formTransform = this.Transform;
            if (formTransform.Invert())
            {
                transform.Prepend(ref formTransform);
            }
        } //ContentObjectAdjustTransform

        private protected override void ContentObjectDraw(PdfContentGroup content, ref PdfMatrix transform)
        {
            // The form is placed inside a new group, and that form element's transform is set to
            // the given matrix.
            content.Elements.AddGroup().Elements.AddForm(this, PdfContentFormatData.Initial).transform = transform;
        } //ContentObjectDraw
        #endregion Redefined object

        #region IPdfContentResourcesProvider members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => this.Resources;
        #endregion IPdfContentResourcesProvider members

        #region IPdfContentProvider members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicContainer IPdfContentProvider.Contents
        {
            // Content lives in the form's own stream, which cannot be replaced through this
            // interface.
            get { return this.dictionary.ParentStream; }
            set { throw new NotSupportedException(); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.IsSelfContained
        {
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.CanBreak
        {
            get { return false; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.HasInheritedResources
        {
            get { return this.HasInheritedResources; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDocument IPdfContentProvider.Document
        {
            // Null when the dictionary has no root.
            get { return (PdfDocument)this.dictionary.Root?.AttachedObject; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentEditMode IPdfContentProvider.EditMode
        {
            get { return PdfContentEditMode.Explicit; }
        }

        void IPdfContentProvider.SetResources(PdfContentResources value)
        {
            this.Resources = value;
        }
        #endregion IPdfContentProvider members

        #region IPdfContentContainer members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfRectangle IPdfContentContainer.Area => this.BoundingBox;

        /// <summary>
        /// The clip is the bounding box for every output device.
        /// </summary>
        PdfRectangle IPdfContentContainer.GetClip(PdfOutputDeviceType outputDevice) => this.BoundingBox;

        PdfContent IPdfContentContainer.GetContent(PdfContentFormatData formatData, PdfContentResources fallbackResources)
        {
            // Initial format data reuses the form's cached Content or the resource-backed
            // read-only content; any other format data always gets a new PdfContent.
            if (ReferenceEquals(formatData, PdfContentFormatData.Initial))
            {
                return fallbackResources == null ? this.Content : GetContent(fallbackResources);
            }
            return fallbackResources == null ? new PdfContent(this, formatData) : new PdfContent(new PdfContentProvider(this, fallbackResources, false), formatData);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        RalsaLin.Pdf.Annotations.PdfAnnotationCollection IPdfContentContainer.Annotations => null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentContainer.Resources => this.Resources;
        #endregion IPdfContentContainer members
    }
}
