/*
 * Wraps a content provider and a separate resources provider behind one object: every member
 * except Resources is forwarded to the content provider, while Resources falls back to the
 * resources provider when the content provider has none. The edit mode is fixed at construction.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfContentProvider
        : IPdfContentProvider, IPdfContentResourcesProvider
    {
        private readonly IPdfContentProvider contentProvider;
        private readonly IPdfContentResourcesProvider resourcesProvider;

        public PdfContentProvider(IPdfContentProvider contentProvider, IPdfContentResourcesProvider resourcesProvider, bool isEditable = false)
        {
            this.contentProvider = contentProvider;
            this.resourcesProvider = resourcesProvider;
            // Omitting the flag gives Read; no other mode can be set.
            this.EditMode = isEditable ? PdfContentEditMode.Edit : PdfContentEditMode.Read;
        }

        public PdfContentResources Resources
        {
            get
            {
                // SetResources writes only to the content provider, so once it holds a non-null
                // value that value wins over the fallback.
                return this.contentProvider.Resources ?? this.resourcesProvider.Resources;
            }
        }

        public PdfBasicContainer Contents
        {
            get
            {
                return this.contentProvider.Contents;
            }
            set
            {
                this.contentProvider.Contents = value;
            }
        }

        public bool IsSelfContained
        {
            get { return this.contentProvider.IsSelfContained; }
        }

        public bool CanBreak
        {
            get { return this.contentProvider.CanBreak; }
        }

        public bool HasInheritedResources
        {
            get { return this.contentProvider.HasInheritedResources; }
        }

        public PdfDocument Document
        {
            get { return this.contentProvider.Document; }
        }

        public PdfContentEditMode EditMode { get; }

        public void SetResources(PdfContentResources value)
        {
            this.contentProvider.SetResources(value);
        }
    }
}
