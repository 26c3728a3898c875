/*
 * Wraps the dictionary of a PDF form XObject and exposes its bounding box, matrix, resources and
 * transparency group as properties that read and write dictionary entries directly. Content is
 * reached either through Content, which builds and caches a PdfContent only when the form has its
 * own Resources entry, or through GetContent, which wraps the form in a PdfContentProvider with
 * caller-supplied resources. Assigning Content writes the elements back into the form's stream and
 * drops the cache. The insertion overrides place the form inside other content, and the explicit
 * interface members let the content system treat the form as a self-contained provider and
 * container that cannot break.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// <para>Represents an external form object.</para>
    /// </summary>
    /// <remarks>
    /// <para>See PDF Reference, section 4.9 Form XObjects.</para>
    /// 
    /// <para>Because form objects can have their own resources, any content associated with the same document can be reused
    /// efficiently. For instance, common design information — as well as logo, bitmaps, etc. — could be part of a page 
    /// content.</para>
    /// 
    /// <para>A form object can also be used as an annotation appearance.</para>
    /// </remarks>
    internal sealed class PdfForm : PdfExternalObject, IPdfContentProvider, IPdfContentResourcesProvider, IPdfContentContainer
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BBoxEntryInfo =
            new PdfDictionaryEntryInfo("BBox", PdfValueTypes.Array, PdfObjectType.AllUsages, 
                PdfVersion.PDF_1_0, PdfValueOptions.Required);
            /* type = array; required;
             * the form's bounding box in form space
             */
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MatrixEntryInfo =
            new PdfDictionaryEntryInfo("Matrix", PdfValueTypes.Array, PdfObjectType.AllUsages, 
                PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            /* type = array; optional;
             * an array of six numbers specifying the form CTM (transformation matrix);
             * the default value is the identity matrix
             */
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ResourcesEntryInfo =
            new PdfDictionaryEntryInfo("Resources", PdfValueTypes.Dictionary, PdfObjectType.AllUsages, 
                PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            /* type = dictionary; optional;
             * a dictionary supplying all the resources needed by the form;
             * this entry is required if the form makes use of named resources, but can be omitted otherwise;
             * when absent, the resources in effect at the point where the form is invoked will be used
             */
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo GroupEntryInfo =
            new PdfDictionaryEntryInfo("Group", PdfValueTypes.Dictionary, PdfObjectType.AllUsages, 
                PdfVersion.PDF_1_4, PdfValueOptions.Optional);
            /* type = dictionary; optional;
             * the transparency group attributes for the form
             */
        #region Data
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfContent content;
        #endregion

        #region Constructors
        /// <summary>
        /// Registers with PdfBasicCollection a factory that builds a PdfForm around a dictionary;
        /// as a static constructor, it runs once before PdfForm is first used.
        /// </summary>
        static PdfForm()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfForm>(
                (dictionary) => new PdfForm(dictionary)));
        }
        /// <summary>Initializes a instance of the object class.</summary>
        public PdfForm(PdfDocument/*!*/ document, PdfSize size)
            : this(document, PdfRectangle.Create(0, 0, size.Width, size.Height))
        {
        }
        /// <summary>
        /// Wraps an existing dictionary; this is the constructor the registered factory calls.
        /// </summary>
        private PdfForm(PdfDictionary/*!*/ dictionary)
            : base(dictionary)
        {
        }
        #endregion

        #region Overridables
        /// <summary>
        /// Base initialization runs first, then the subtype is set to Form.
        /// </summary>
        internal override void Initialize()
        {
            base.Initialize();

            Subtype = PdfObjectType.Form;
        }
        #endregion

        internal override string ResourceNamePrefix => "Fm";
        internal override PdfObjectType Subtype
        {
            get
            {
                return this.GetSubtypeValue(true, false, PdfObjectType.Form);
            }
            set
            {
                this.SetSubtypeValue(value, true, false, PdfObjectType.Form);
            }
        }

        public PdfRectangle BoundingBox
        {
            get
            {
                // Returns null when there is no BBox array; otherwise it reuses the PdfRectangle
                // attached to that array, or creates one.
                return dictionary.GetValue<PdfArray>(BBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
            }
            [param: DisallowNull]
            set
            {
                // Null is rejected because BBox is a required entry; the rectangle's source array
                // is what gets stored.
                dictionary[BBoxEntryInfo] = (value ?? throw new ArgumentNullException(nameof(value))).Source.AsSettable();
            }
        }
        /// <summary>
        /// For example, SetBoundingBox(0, 0, 200, 100) describes a 200 by 100 box in form space
        /// with its corner at the origin.
        /// </summary>
        public void SetBoundingBox(double left, double bottom, double right, double top)
        {
            BoundingBox = PdfRectangle.Create(left, bottom, right, top);
        }

        public PdfMatrix Transform
        {
            get
            {
                return PdfMatrix.FromArray((PdfArray)dictionary[MatrixEntryInfo]);
            }
            set
            {
                // The identity matrix removes the entry instead of writing six numbers, since an
                // absent Matrix already means identity.
                dictionary[MatrixEntryInfo] = (value == PdfMatrix.Identity ? null : value.ToArray());
            }
        }

        /// <summary>
        /// True when the dictionary has no Resources entry, meaning the form relies on the
        /// resources of whatever context invokes it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool HasInheritedResources => (dictionary[ResourcesEntryInfo] == null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentResources Resources
        {
            get
            {
                // Null when no Resources entry exists.
                return ((PdfDictionary)dictionary[ResourcesEntryInfo])?.GetOrCreateAttachedObject<PdfContentResources>();
            }
            set
            {
                // Assigning null removes the entry, which makes the form inherit resources and
                // stops Content from building its own content.
                dictionary[ResourcesEntryInfo] = (value != null ? value.Dictionary.AsSettable() : null);
            }
        }
        public void SetResources(PdfContent resourcesProvider)
        {
            // Shares the resources of the given content, or falls back to a freshly created
            // resources object when it is null, so after this call the form has its own Resources
            // entry.
            Resources = (resourcesProvider != null ? resourcesProvider.Resources : PdfContentResources.Create());
        }

        internal PdfGroupAttributes Group
        {
            get
            {
                return PdfGroupAttributes.FromDictionary((PdfDictionary)dictionary[GroupEntryInfo]);
            }
            set
            {
                // Assigning null removes the Group entry.
                dictionary[GroupEntryInfo] = (value != null ? value.Dictionary.AsSettable(true) : null);
            }
        }

        public PdfSize Size
        {
            get
            {
                // The bounding box is mapped through the form matrix before its extent is taken; a
                // 200 by 100 box with a matrix that scales by 2 yields a size of 400 by 200.
                var area = (PdfRect)BoundingBox;
                Transform.Transform(ref area);

                return new PdfSize(area.Width, area.Height);
            }
        }

        #region Content management
        /// <summary>
        /// Zero while no content is cached; otherwise the cached content's version.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int ContentBasicVersion => (content == null ? 0 : content.BasicVersion);

        public /*note:can be null*/ PdfContent Content
        {
            get
            {
                // Content is built and cached only when the form has its own resources; a form
                // that inherits resources returns null here, and callers must use GetContent with
                // a resource provider instead.
                if (content == null && !HasInheritedResources)
                {
                    content = new PdfContent(this, null);
                }
                return content;
            }
            /*ensures serialization*/internal set
            {
                if (value != null)
                {
                    // Font face changes are accepted before the elements are written, so that the
                    // serialized stream reflects them.
                    value.AcceptFontFaceChanges();

                    PdfContentProviderHelper.WriteContentElements(this, value.Elements);
                }
                else
                {
                    // Assigning null empties the form's content stream.
                    PdfContentProviderHelper.ClearContent(this);
                }

                // The cache is cleared so that the next read builds a fresh PdfContent from the
                // stream instead of returning an instance created before the write.
                content = null;
            }
        }
        public PdfContent GetContent(PdfContent resourcesProvider)
        {
            // Holding the argument in an interface-typed variable makes the next call bind to the
            // internal overload rather than recurse into this one; a null argument becomes a fresh
            // resources object, and isEditable stays false.
            IPdfContentResourcesProvider resources = resourcesProvider;
            return GetContent(resources ?? PdfContentResources.Create());
        }
        internal PdfContent GetContent(
            IPdfContentResourcesProvider/*!*/resourcesProvider, bool isEditable = false)
        {
            // NOTE: resources beyond providers that define their own (such as pages) are *not* intended to be editable.
            // So, we use the provided editability setting only when the form has its own content ...
            PdfContent result = null;
            // Only an editable request tries the form's own cached content; if the form inherits
            // resources, Content is null and execution falls through to a wrapper that carries the
            // editability flag.
            if (isEditable)
            {
                result = Content;
            }
            // ... otherwise, we take the parameter into account.
            if (result == null)
            {
                result = new PdfContent(new PdfContentProvider(this, resourcesProvider, isEditable), null);
            }
            return result;
        }
        #endregion

        #region Insertion handling
        /// <summary>
        /// Uses the untransformed bounding box size, unlike Size, which applies the form matrix.
        /// </summary>
        private protected override PdfSize ContentObjectSize => BoundingBox.Size;
        private protected override void ContentObjectAdjustTransform(ref PdfMatrix/*!*/transform)
        {
            PdfRectangle boundingBox = BoundingBox;
            // Moves the bounding box's lower-left corner to the origin; a box with left 10 and
            // bottom 20 gives a translation of (-10, -20).
            transform.Translate(-boundingBox.Left, -boundingBox.Bottom);

            var transform1 = Transform;
            // The inverse of the form's own matrix is combined into the transform to offset the
            // Matrix applied when the form is painted; if the matrix cannot be inverted, this step
            // is skipped.
            if (transform1.Invert())
            {
                transform.Prepend(ref transform1);
            }
        }
        private protected override void ContentObjectDraw(
            PdfContentGroup/*!*/content, ref PdfMatrix transform)
        {
            // Each insertion adds a new group holding a form reference with initial format data,
            // and assigns the computed transform to that reference.
            content.Elements.AddGroup().Elements.AddForm(this, PdfContentFormatData.Initial).transform = transform;
        }
        #endregion

        #region IPdfContentResourcesProvider
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => Resources;
        #endregion

        #region IPdfContentProvider
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicContainer IPdfContentProvider.Contents
        {
            get
            {
                // The form's content lives in the stream that owns its dictionary, so that stream
                // serves as the contents container.
                return dictionary.ParentStream;
            }
            set
            {
                // The contents cannot be replaced because they are the form's own stream.
                throw new NotSupportedException();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.IsSelfContained => true;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.CanBreak => false;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.HasInheritedResources => HasInheritedResources;

        /// <summary>
        /// Null when the dictionary has no root.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDocument IPdfContentProvider.Document => (PdfDocument)dictionary.Root?.AttachedObject;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentEditMode IPdfContentProvider.EditMode => PdfContentEditMode.Explicit;

        void IPdfContentProvider.SetResources(PdfContentResources/*!*/value)
        {
            Resources = value;
        }
        #endregion
        #region IPdfContentContainer
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfRectangle IPdfContentContainer.Area => BoundingBox;
        /// <summary>
        /// The clip is the bounding box, the same as Area.
        /// </summary>
        PdfRectangle IPdfContentContainer.GetClip(PdfOutputDeviceType outputDevice)
        {
            // NOTE: for now, it's identical to Area.
            return BoundingBox;
        }
        PdfContent IPdfContentContainer.GetContent(
            PdfContentFormatData formatData, PdfContentResources fallbackResources)
        {
            // With initial format data, a missing fallback returns the cached Content, which may
            // be null; a fallback yields a non-editable wrapper through GetContent.
            if (formatData == PdfContentFormatData.Initial)
            {
                if (fallbackResources == null)
                {
                    return Content;
                }
                // The cast selects the internal overload, which uses its default isEditable value
                // of false.
                return GetContent((IPdfContentResourcesProvider)fallbackResources);
            }
            // Other format data always produces a new PdfContent, read directly from the form or,
            // when fallback resources are given, through a non-editable wrapper.
            if (fallbackResources == null)
            {
                return new PdfContent(this, formatData);
            }
            return new PdfContent(new PdfContentProvider(this, fallbackResources, false), formatData);
        }

        /// <summary>
        /// Forms expose no annotations to the container.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfAnnotationCollection IPdfContentContainer.Annotations => null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentContainer.Resources => Resources;
        #endregion
    }
}
