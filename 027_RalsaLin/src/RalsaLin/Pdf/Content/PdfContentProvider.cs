/*
 * Combines a content source with a separate resources source behind one provider. Contents, flags
 * and document come from the content source, and resources fall back to the second source when the
 * first has none. The edit mode is fixed when the object is constructed.
 */
using System;

using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfContentProvider : IPdfContentProvider, IPdfContentResourcesProvider
    {
        readonly IPdfContentProvider contentProvider;
        readonly IPdfContentResourcesProvider resourcesProvider;

        public PdfContentProvider(IPdfContentProvider contentProvider, IPdfContentResourcesProvider resourcesProvider, Boolean isEditable = false)
        {
            this.contentProvider = contentProvider;
            this.resourcesProvider = resourcesProvider;

            // isEditable defaults to false, so a provider is read-only unless the caller asks for
            // ReadModify.
            this.EditMode = isEditable ? PdfContentEditMode.ReadModify : PdfContentEditMode.Read;
        }

        public PdfContentResources Resources
        {
            // The content provider's own resources take priority, and resourcesProvider is
            // consulted only when they are null.
            get { return this.contentProvider.Resources ?? this.resourcesProvider.Resources; }
        }

        public PdfBasicContainer Contents
        {
            get { return this.contentProvider.Contents; }
            set { this.contentProvider.Contents = value; }
        }

        public Boolean IsSelfContained
        {
            get { return this.contentProvider.IsSelfContained; }
        }

        public Boolean CanBreak
        {
            get { return this.contentProvider.CanBreak; }
        }

        public Boolean HasInheritedResources
        {
            get { return this.contentProvider.HasInheritedResources; }
        }

        public PdfDocument Document
        {
            get { return this.contentProvider.Document; }
        }

        public PdfContentEditMode EditMode
        {
            get;
            private set;
        }

        public void SetResources(PdfContentResources value)
        {
            // Writes go only to the content provider, and the fallback resources source is left
            // unchanged.
            this.contentProvider.SetResources((PdfContentResources)value);
        }
    }
}
