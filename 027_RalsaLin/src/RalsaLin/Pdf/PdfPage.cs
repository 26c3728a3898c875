/*
 * Wraps a PDF page dictionary and exposes its content streams, annotations, associated files and
 * UserUnit, and also acts as the content provider and container used when page content is read or
 * edited. Copying a page starts with CreateClone, which makes an empty page, followed by
 * CloneMembers. CloneMembers first commits pending edits on the source, then copies the Contents
 * entry, the UserUnit and each annotation, and merges form-level data when fields are copied. When
 * the source belongs to another document, objects are deep-copied through that document's clone
 * context. Transform, Size and ConvertToForm all derive from the page area combined with Rotate
 * and UserUnit.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal sealed class PdfPage : PdfPageObject, IPdfContentProvider, IPdfContentResourcesProvider, IPdfContentContainer
    {
        /// <summary>
        /// Describes the Contents entry; the descriptor allows a dictionary, but the ContentsEntry
        /// getter returns only a stream or an array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ContentsEntryInfo = new
            PdfDictionaryEntryInfo("Contents", PdfValueTypes.Array | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 86, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AnnotsEntryInfo = new
            PdfDictionaryEntryInfo("Annots", PdfValueTypes.Array, 86, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UserUnitEntryInfo = new
            PdfDictionaryEntryInfo("UserUnit", PdfValueTypes.Number, 87, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

        /// <summary>
        /// Cache for the Content property; the Content setter resets it to null so the next read
        /// rebuilds it from the stored streams.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfContent content;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAnnotationCollection annotations;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAssociatedFileCollection associatedFiles;

        /// <summary>
        /// Builds a page on a new empty dictionary; Initialize then stores the Page type in it.
        /// </summary>
        internal static PdfPage Create()
        {
            PdfPage page = new PdfPage(PdfDictionary.Create());
            page.Initialize();
            return page;
        }

        /// <summary>
        /// Registers a factory that wraps a PdfDictionary as a PdfPage.
        /// </summary>
        static PdfPage()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary((PdfDictionary dictionary) => new PdfPage(dictionary)));
        }

        private PdfPage(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        internal override void Initialize()
        {
            Type = PdfObjectType.Page;
        }

        /// <summary>
        /// Returns a blank page; the source's data is copied afterwards by CloneMembers.
        /// </summary>
        internal override PdfPageObject CreateClone()
        {
            return Create();
        }

        /// <summary>
        /// Deep-copies annotation dictionaries across documents. Any indirect object whose
        /// dictionary type resolves to Page becomes null in the copy, so the copied graph contains
        /// no page dictionaries.
        /// </summary>
        internal readonly struct PdfPageCloneContext
        {
            private readonly PdfCloneContext context;

            internal PdfPageCloneContext(PdfCloneContext context)
            {
                this.context = context;
            }

            /// <summary>
            /// A container that is the direct value of an indirect object is copied through that
            /// indirect object, and the clone's value is returned, so the shared identity is kept;
            /// other containers are copied with each indirect reference mapped through GetOrClone.
            /// </summary>
            internal PdfBasicContainer GetOrClone(PdfBasicContainer source)
            {
                if (source.IsValueOfIndirect)
                    return (PdfBasicContainer)GetOrClone(source.IndirectParent).Value;

                return source.Clone(GetOrClone);
            }

            private PdfIndirectObject GetOrClone(PdfIndirectObject source)
            {
                // Reuses a clone already recorded in the context, so each source object is copied
                // at most once and references shared in the source stay shared in the copy.
                return context.GetClone(source) ?? Clone(source);
            }

            private PdfIndirectObject Clone(PdfIndirectObject source)
            {
                PdfIndirectObject clone = new PdfIndirectObject();
                context.SetClone(source, clone);

                // Page dictionaries are not copied; their clone holds the Null object instead.
                if (source.Value is PdfDictionary dictionary &&
                    dictionary.GetTypeValue(false, false, PdfObjectType.Page) == PdfObjectType.Page)
                {
                    clone.Value = PdfBasicObject.Null;
                }
                else
                {
                    // object may refer itself (or have circular references), thus we clone its value after it was cloned
                    clone.CloneValue(source, GetOrClone);
                }

                return clone;
            }
        }

        private void CloneMembers(PdfPage source)
        {
            PdfDocument document = Document;
            // Within one document, or when there are no contents, the page shares the same
            // contents container; across documents it is deep-copied through the document's clone
            // context.
            ContentsEntry = ReferenceEquals(document, source.Document) || source.ContentsEntry is null
                ? source.ContentsEntry
                : document.cloneContext.GetOrClone(source.ContentsEntry);
            UserUnit = source.UserUnit;

            bool hasFormResources = false;
            PdfFieldCollection formFields = null;
            foreach (PdfAnnotation annotation in source.Annotations)
            {
                if (annotation is null)
                    continue;

                PdfField field = annotation as PdfField;
                if (field is not null)
                {
                    // The field collection is fetched only when the first field is met.
                    formFields ??= Document.Form.Fields;
                    // A field whose name is rejected as a new name in the target form is skipped
                    // entirely, so neither the annotation nor the field is copied.
                    if (formFields.IsNewFieldNameInvalid(field.Name, field.FieldType, out _))
                        continue;
                }

                // Annotations of undefined type get no typed clone and take the raw
                // dictionary-copy branch below.
                PdfAnnotation clone = annotation.AnnotationType == PdfAnnotationType.Undefined ? null :
                    annotation.CreateClone(annotation.Bounds.Clone());

                if (clone is not null)
                {
                    // The clone is added to this page before its members are copied, and the
                    // BeginInit/EndInit pair spans both the member copy and the field insertion.
                    clone.Appearance.BeginInit();
                    Annotations.Add(clone);
                    clone.CloneMembers(annotation);

                    if (field is not null)
                    {
                        // Form-level data is merged once per page copy, when the first accepted
                        // field is reached.
                        if (!hasFormResources)
                        {
                            // Only a copy across documents needs this; within one document the
                            // form is already shared.
                            if (!ReferenceEquals(document, source.Document))
                            {
                                PdfInteractiveForm sourceForm = field.Form;
                                if (sourceForm is not null)
                                {
                                    PdfInteractiveForm outputForm = Document.Form;
                                    // XFA data is copied only when the target form has none of its
                                    // own.
                                    if (outputForm.XFAEntry is null && sourceForm.XFAEntry is not null)
                                        outputForm.XFAEntry = document.cloneContext.GetOrClone(sourceForm.XFAEntry);

                                    // NeedAppearances can only be raised from false to true here;
                                    // it is never cleared.
                                    if (!outputForm.NeedAppearances && sourceForm.NeedAppearances)
                                        outputForm.NeedAppearances = sourceForm.NeedAppearances;

                                    PdfContentResources sourceResources = sourceForm.DefaultResources;
                                    if (sourceResources is not null)
                                    {
                                        PdfContentResources outputResources = outputForm.DefaultResources;
                                        // A target form without default resources receives the
                                        // source resources; otherwise the source resources are
                                        // merged into the existing ones through the clone context.
                                        if (outputResources is null)
                                        {
                                            outputForm.DefaultResources = sourceResources.GetOrClone(document);
                                        }
                                        else
                                        {
                                            outputResources.Merge(sourceResources, document.cloneContext);
                                        }
                                    }
                                }
                            }

                            hasFormResources = true;
                        }

                        // The order matters: members are copied before the field is added to the
                        // form under the source name, and the remaining members are copied after
                        // it.
                        PdfField outputField = (PdfField)clone;
                        outputField.CloneMembersBeforeInsert(field);
                        formFields.AddField(outputField, field.Name);
                        outputField.CloneMembersAfterInsert(field);
                    }

                    clone.Appearance.EndInit(false);
                }
                else
                {
                    // Untyped annotations are copied as plain dictionaries: within one document by
                    // the dictionary's own Clone(true), across documents through
                    // PdfPageCloneContext, which nulls references to pages.
                    PdfDictionary cloneDictionary = ReferenceEquals(document, source.Document) ?
                        annotation.Dictionary.Clone(true) :
                        (PdfDictionary)new PdfPageCloneContext(document.cloneContext).GetOrClone(annotation.Dictionary);

                    clone = PdfAnnotation.FromDictionary(cloneDictionary);
                    clone.Page = null;
                    Annotations.Add(clone);
                }
            }
        }

        internal override void CloneMembers(PdfPageObject source)
        {
            // Committing first ensures the source's stored streams and appearances reflect any
            // open edit before they are copied.
            PdfPage sourcePage = (PdfPage)source;
            sourcePage.CommitChanges();
            base.CloneMembers(source);
            CloneMembers(sourcePage);
        }

        internal override PdfObjectType Type
        {
            get => this.GetTypeValue(true, PdfObjectType.Page);
            set => this.SetTypeValue(value, true, PdfObjectType.Page);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicContainer ContentsEntry
        {
            get
            {
                // A stream or an array is returned unchanged; any other container type, such as a
                // dictionary, yields null.
                PdfBasicContainer container = dictionary.GetValue<PdfBasicContainer>(ContentsEntryInfo);
                return container is PdfStream stream ? stream : (container as PdfArray);
            }
            set => dictionary[ContentsEntryInfo] = value?.AsSettable(false);
        }

        public PdfContent Content
        {
            // Built on first read. Assigning content writes its elements into the page streams
            // after accepting font face changes; assigning null clears the page content. Either
            // way the cache is dropped.
            get => content ??= new PdfContent(this, null);
            internal set
            {
                if (value is not null)
                {
                    value.AcceptFontFaceChanges();
                    this.WriteContentElements(value.Elements);
                }
                else
                {
                    this.ClearContent();
                }

                content = null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string ContentStreamText
        {
            get => this.GetContentStreamAsString();
            set => this.SetContentStreamAsString(value, 256);
        }

        /// <summary>
        /// Created on first use and bound to the Annots array of this page.
        /// </summary>
        public PdfAnnotationCollection Annotations => annotations ??=
            new PdfAnnotationCollection(this, PdfArrayProvider.Create(this, AnnotsEntryInfo));

        public double UserUnit
        {
            // Returns 1 when the entry is absent. The setter rejects zero and negative values. NaN
            // passes that check because NaN <= 0 is false, and it removes the entry, so the getter
            // then returns 1 again.
            get => dictionary.GetValue<PdfNumber>(UserUnitEntryInfo)?.Value ?? 1;
            set
            {
                if (value <= 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than or equal to zero.");

                dictionary[UserUnitEntryInfo] = double.IsNaN(value) ? null : PdfNumber.Create(value);
            }
        }

        public PdfAssociatedFileCollection AssociatedFiles => associatedFiles ??= new PdfAssociatedFileCollection(this);

        /// <summary>
        /// Combines the rotate-and-scale transform with a translation that moves the area's
        /// lower-left corner to the origin. For example, an area with Left 10 and Bottom 20
        /// prepends the matrix (1,0,0,1,-10,-20); an area already at the origin adds no
        /// translation.
        /// </summary>
        public PdfMatrix Transform
        {
            get
            {
                PdfRectangle area = GetArea(PdfOutputDeviceType.Screen);
                PdfMatrix transform = CreateRotateScaleTransform(area);

                if (area.Left != 0 || area.Bottom != 0)
                {
                    PdfMatrix translate = new PdfMatrix(1, 0, 0, 1, -area.Left, -area.Bottom);
                    transform.Prepend(ref translate);
                }

                return transform;
            }
        }

        private PdfMatrix CreateRotateScaleTransform(PdfRectangle area)
        {
            double userUnit = UserUnit;
            // A UserUnit of 1 keeps the identity matrix; for example, a UserUnit of 2 gives the
            // scale matrix (2,0,0,2,0,0).
            PdfMatrix transform = userUnit == 1 ?
                PdfMatrix.Identity :
                new PdfMatrix(userUnit, 0, 0, userUnit, 0, 0);

            // Rotate is normalized first; a normalized value of 0 adds no rotation, and any other
            // value prepends a clockwise rotation built around the area.
            int rotate = PdfMatrix.GetNormalizedRotate(Rotate);
            if (rotate != 0)
            {
                PdfMatrix rotation = PdfMatrix.GetClockwiseRotateTransform(rotate, area);
                transform.Prepend(ref rotation);
            }

            return transform;
        }

        public PdfSize Size => GetSize(PdfOutputDeviceType.Screen);

        internal PdfSize GetSize(PdfOutputDeviceType outputDevice)
        {
            // The area size is adjusted for Rotate and scaled by UserUnit.
            return PdfSize.GetTransformedSize(GetArea(outputDevice).Size, Rotate, UserUnit);
        }

        /// <summary>
        /// A page counts as exactly one leaf.
        /// </summary>
        internal override int LeafCount => 1;

        public PdfForm ConvertToForm(PdfDocument document)
        {
            return ConvertToForm(document, PdfOutputDeviceType.Screen);
        }

        /// <summary>
        /// Commits pending edits, then builds a form from a copy of the page area, this page's
        /// content and the full page Transform. Each annotation is then drawn into the form content
        /// with the identity matrix for the given output device, inside a single edit session.
        /// </summary>
        internal PdfForm ConvertToForm(PdfDocument document, PdfOutputDeviceType outputDevice)
        {
            CommitChanges();

            PdfForm form = new PdfForm(document, Area.Clone());
            form.SetContent(this);
            form.Transform = Transform;

            PdfAnnotationCollection annotations = Annotations;
            if (annotations.Count > 0)
            {
                PdfContent content = form.Content;
                content.BeginEdit();

                foreach (PdfAnnotation annotation in annotations)
                    content.DrawAnnotation(annotation, PdfMatrix.Identity, outputDevice, null);

                content.EndEdit(false);
            }

            return form;
        }

        /// <summary>
        /// Ends the document's open content edit if it belongs to this page, and applies a pending
        /// appearance change if its annotation sits on this page.
        /// </summary>
        private void CommitChanges()
        {
            PdfDocument document = Document;

            PdfPage editingPage = document.EditingPage;
            if (ReferenceEquals(this, editingPage))
                editingPage.Content.EndEdit(false);

            PdfAppearance changingAppearance = document.ChangingAppearance;
            if (changingAppearance is not null && ReferenceEquals(changingAppearance.Annotation.Page, this))
                changingAppearance.Update(false);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => Resources;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicContainer IPdfContentProvider.Contents
        {
            get => ContentsEntry;
            set => ContentsEntry = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.IsSelfContained => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.CanBreak => true;

        /// <summary>
        /// True when the page has no Resources entry of its own.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfContentProvider.HasInheritedResources => dictionary[ResourcesEntryInfo] is null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDocument IPdfContentProvider.Document => Document;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentEditMode IPdfContentProvider.EditMode => PdfContentEditMode.Implicit;

        void IPdfContentProvider.SetResources(PdfContentResources value) => Resources = value;

        /// <summary>
        /// Unlike the public Transform, this one omits the translation of the area origin.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfMatrix IPdfContentContainer.Transform => CreateRotateScaleTransform(GetArea(PdfOutputDeviceType.Screen));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfRectangle IPdfContentContainer.Area => Area;

        PdfRectangle IPdfContentContainer.GetClip(PdfOutputDeviceType outputDevice) => GetClip(outputDevice);

        /// <summary>
        /// For the initial format data without fallback resources, the cached Content is returned.
        /// Every other case builds a new PdfContent, wrapped in a provider that carries the
        /// fallback resources when they are given.
        /// </summary>
        PdfContent IPdfContentContainer.GetContent(PdfContentFormatData formatData, PdfContentResources fallbackResources)
        {
            if (ReferenceEquals(formatData, PdfContentFormatData.Initial))
            {
                return fallbackResources is null ?
                    Content : new PdfContent(new PdfContentProvider(this, fallbackResources, false), null);
            }

            return fallbackResources is null ? new PdfContent(this, formatData) :
                new PdfContent(new PdfContentProvider(this, fallbackResources, false), formatData);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentContainer.Resources => Resources;
    }
}
