/*
 * Bundles a content container with format data, fallback resources and an optional transform into
 * a key, and forwards area, clip, annotation and content queries to the container. Two keys are
 * equal only when they share the same container, format data and fallback resource objects by
 * reference and have equal transforms. CreateDrawing records the key's content into a WPF drawing
 * through the context's renderer.
 */
using System;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Annotations;
using System.Windows.Media;

namespace RalsaLin.Pdf.Rendering
{
    internal sealed class PdfContentKey : IEquatable<PdfContentKey>
    {
        private readonly IPdfContentContainer contentContainer;
        private readonly PdfContentFormatData formatData;
        private readonly PdfContentResources fallbackResources;
        private readonly PdfMatrix transform;

        internal PdfContentKey(IPdfContentContainer contentContainer, PdfContentFormatData formatData = null, IPdfContentResourcesProvider fallbackResourcesProvider = null, bool setTransformFromContentContainer = false)
        {
            this.contentContainer = contentContainer;
            // Null format data becomes PdfContentFormatData.Initial, so Equals and GetHashCode
            // never meet a null here.
            this.formatData = formatData ?? PdfContentFormatData.Initial;

            // Fallback resources are kept only when the container has none of its own; otherwise
            // the field stays null, so the provider passed in does not change equality.
            if (this.contentContainer.Resources == null)
            {
                fallbackResources = fallbackResourcesProvider?.Resources;
            }
            else
            {
                fallbackResources = null;
            }

            // Without the flag the transform stays at its default value, even if the container has
            // one.
            transform = setTransformFromContentContainer ? contentContainer.Transform : default;
        }

        public PdfMatrix Transform
        {
            get { return transform; }
        }

        public PdfRectangle Area
        {
            get { return contentContainer.Area; }
        }

        public PdfRectangle GetClip(PdfOutputDeviceType outputDevice)
        {
            return contentContainer.GetClip(outputDevice);
        }

        public PdfContent GetContent()
        {
            return contentContainer.GetContent(formatData, fallbackResources);
        }

        public PdfAnnotationCollection Annotations
        {
            get { return contentContainer.Annotations; }
        }

        public PdfContentKey WithoutTransform()
        {
            // The transform argument is omitted, so the new key's transform is the default while
            // the other three parts stay the same.
            return new PdfContentKey(contentContainer, formatData, fallbackResources);
        }

        #region IEquatable<PdfContentKey>

        public bool Equals(PdfContentKey other)
        {
            return other != null && ReferenceEquals(contentContainer, other.contentContainer) && ReferenceEquals(formatData, other.formatData) && ReferenceEquals(fallbackResources, other.fallbackResources) && transform == other.transform;
        }

        #endregion

        #region IEquatable

        public override bool Equals(object obj)
        {
            return obj is PdfContentKey other && Equals(other);
        }

        public override int GetHashCode()
        {
            // A null fallback hashes as 0.
            return HashCode.Combine(contentContainer.GetHashCode(), formatData.GetHashCode(), fallbackResources?.GetHashCode() ?? 0, transform.GetHashCode());
        }

        #endregion
        
        public System.Windows.Media.Drawing CreateDrawing(WpfRendererContext context)
        {
            DrawingGroup drawing = new DrawingGroup();

            using (DrawingContext dc = drawing.Open())
            {
                // The drawing content is committed only when the using block closes the
                // DrawingContext, so the group must not be returned before that.
                context.Renderer.Draw(this, dc, false);
            }

            return drawing;
        }
    }
}
