/*
 * Builds the visible appearance of a file-attachment annotation. The appearance exposes the icon,
 * color and opacity, and it regenerates the appearance form from a predefined icon form.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Content;

namespace RalsaLin.Pdf.Annotations;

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
        get { return annotation.Name; }
        set
        {
            // Setting the same icon again does nothing. It does not resize the annotation or raise
            // a change.
            if (value != Icon)
            {
                annotation.Name = value;
                var bounds = annotation.Bounds;
                var size = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(value));
                // The top-left corner stays fixed while the bounds take the icon's size. For
                // example, with a top of 700 and an icon height of 20, the new bottom is 680.
                annotation.Bounds = PdfRectangle.Create(bounds.Left, bounds.Top - size.Height, size);
                OnChanged();
            }
        }
    }

    public PdfColor? Color
    {
        get { return ColorCore; }
        set { ColorCore = value; }
    }

    public double Opacity
    {
        get { return StrokeOpacityCore; }
        set { StrokeOpacityCore = value; }
    }

    private protected override void UpdateCore()
    {
        var icon = Icon;
        var document = Document;
        // With the None icon, or with no owning document, the existing appearance is left
        // untouched.
        if (icon is not PdfFileAttachmentIcon.None && document is not null)
        {
            Clear();
            var appearanceName = PdfAppearanceNames.ToName(icon);
            // When no color is set, the icon form is requested in white.
            PdfForm form = PdfAppearanceNames.GetAppearance(appearanceName, document, Color ?? PdfColors.White, PdfAppearanceTrigger.Normal, true);

            double opacity = Opacity;
            // At full opacity the form is used unchanged. Otherwise it is wrapped in a transparent
            // version.
            if (opacity != 1)
                form = PdfAppearanceNames.ToTransparentAppearance(form, opacity);
            Set(form);
        }
    }
}
