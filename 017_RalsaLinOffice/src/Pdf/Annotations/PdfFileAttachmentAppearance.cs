/*
 * Exposes the icon, color and opacity of a file attachment annotation and regenerates its normal
 * appearance from a predefined icon form. The icon itself lives in the annotation's Name entry, so
 * this class reads and writes it through the annotation it wraps.
 */
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfFileAttachmentAppearance : PdfAppearance
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfFileAttachmentAnnotation annotation;

        internal PdfFileAttachmentAppearance(PdfFileAttachmentAnnotation annotation) : base(annotation.Dictionary)
        {
            this.annotation = annotation;
        }

        public PdfFileAttachmentIcon Icon
        {
            get => this.annotation.Name;
            set
            {
                // Changing the icon resizes the annotation to the icon's size while keeping its
                // left and top edges: with a top of 700 and an icon 20 high, the new rectangle
                // starts at 700 - 20 = 680.
                if (value != this.Icon)
                {
                    this.annotation.Name = value;
                    var bounds = this.annotation.Bounds;
                    var size = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(value));
                    this.annotation.Bounds = PdfRectangle.Create(bounds.Left, bounds.Top - size.Height, size);
                    OnChanged();
                }
            }
        }

        public PdfColor? Color
        {
            get => ColorCore;
            set => ColorCore = value;
        }

        public double Opacity
        {
            get => StrokeOpacityCore;
            set => StrokeOpacityCore = value;
        }

        private protected override void UpdateCore()
        {
            var icon = this.Icon;
            var document = this.Document;
            // When the icon is the enum's zero value or there is no document, the existing
            // appearance is left untouched.
            if (icon != default && document is not null)
            {
                Clear();
                var name = PdfAppearanceNames.ToName(icon);
                var color = this.Color ?? PdfColors.White;
                var form = PdfAppearanceNames.GetAppearance(name, document, color, PdfAppearanceTrigger.Normal, true);
                double opacity = Opacity;
                // Only an opacity other than 1 wraps the form in a transparent variant.
                if (opacity != 1)
                    form = PdfAppearanceNames.ToTransparentAppearance(form, opacity);
                Set(form);
            }
        }
    }
}
