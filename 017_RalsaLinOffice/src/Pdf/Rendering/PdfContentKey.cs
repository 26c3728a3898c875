/*
 * Identifies a piece of PDF content to render by its content container and the format data,
 * fallback resources and transform it was requested with. Equality and hashing cover exactly those
 * four values. Area, clip, content and annotations are read through from the container, and
 * CreateDrawing records the rendering of the key into a WPF drawing.
 */
namespace RalsaLin.Office.Pdf.Rendering
{
    using System;
    using System.Windows.Media;
    using RalsaLin.Office.Pdf.Annotations;

    internal sealed class PdfContentKey : IEquatable<PdfContentKey>
    {
        private readonly RalsaLin.Office.Pdf.Content.IPdfContentContainer contentContainer;
        private readonly RalsaLin.Office.Pdf.Content.PdfContentFormatData formatData;
        private readonly RalsaLin.Office.Pdf.Content.PdfContentResources? fallbackResources;
        private readonly RalsaLin.Office.Pdf.Content.PdfMatrix transform;

        internal PdfContentKey(
            RalsaLin.Office.Pdf.Content.IPdfContentContainer contentContainer,
            RalsaLin.Office.Pdf.Content.PdfContentFormatData? formatData = null,
            RalsaLin.Office.Pdf.Content.IPdfContentResourcesProvider? fallbackResourcesProvider = null,
            bool setTransformFromContentContainer = false)
        {
            this.contentContainer = contentContainer;
            this.formatData = formatData ?? RalsaLin.Office.Pdf.Content.PdfContentFormatData.Initial;
            // Fallback resources are kept only when the container has none of its own, so keys
            // over a container that has resources compare equal whatever provider was passed. The
            // container is dereferenced here, so it must not be null.
            this.fallbackResources = (this.contentContainer.Resources is null) ? fallbackResourcesProvider?.Resources : null;
            // Without the flag the transform stays at its default, so keys for the same container
            // match regardless of the container's transform.
            this.transform = (setTransformFromContentContainer) ? contentContainer.Transform : default;
        }

        public RalsaLin.Office.Pdf.Content.PdfMatrix Transform => this.transform;

        public PdfRectangle Area => this.contentContainer.Area;

        public PdfRectangle GetClip(PdfOutputDeviceType outputDevice) => this.contentContainer.GetClip(outputDevice);

        public RalsaLin.Office.Pdf.Content.PdfContent GetContent() => this.contentContainer.GetContent(this.formatData, this.fallbackResources);

        public PdfAnnotationCollection Annotations => this.contentContainer.Annotations;

        public PdfContentKey WithoutTransform() => new PdfContentKey(this.contentContainer, this.formatData, this.fallbackResources);

        /// <summary>
        /// The constructor dereferences the container, so it is never null and comparing with a
        /// null key gives false at the first test.
        /// </summary>
        public bool Equals(PdfContentKey? other)
            => (this.contentContainer == other?.contentContainer)
            && (this.formatData == other?.formatData)
            && (this.fallbackResources == other?.fallbackResources)
            && (this.transform == other?.transform);

        public override bool Equals(object? obj) => (obj is PdfContentKey key) && this.Equals(key);

        /// <summary>
        /// Combines the same four values that Equals compares, with 0 standing for absent fallback
        /// resources, so equal keys hash alike.
        /// </summary>
        public override int GetHashCode()
            => HashCode.Combine(this.contentContainer.GetHashCode(), this.formatData.GetHashCode(), this.fallbackResources?.GetHashCode() ?? 0, this.transform.GetHashCode());

        public Drawing CreateDrawing(WpfRendererContext context)
        {
            var group = new DrawingGroup();

            // Disposing the DrawingContext closes it and commits what the renderer drew into the
            // group, which is why the group is returned only after the using block.
            using (DrawingContext drawingContext = group.Open())
            {
                context.Renderer.Draw(this, drawingContext, useProxyVisual: false);
            }

            return group;
        }
    }
}
