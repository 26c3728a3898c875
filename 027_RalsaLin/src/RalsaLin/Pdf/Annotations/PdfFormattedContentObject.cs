using System.Collections.Generic;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Content;
using Math = System.Math;

namespace RalsaLin.Pdf.Annotations;

/// <summary>
/// Represents a scalable visible content that is used e.g. in appearance streams.
/// </summary>
internal sealed class PdfFormattedContentObject {
    private readonly IPdfContentObject obj;
    private readonly Thickness padding;
    private readonly PdfScaleCondition scaleCondition;
    private readonly bool scaleProportional;
    private readonly PdfPoint alignment, overflownAlignment;
    private PdfSize availableSize;
    private bool overflows;
    private double alignmentX, alignmentY;
    private double scaleX = 1, scaleY = 1;

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfFormattedContentObject"/> class.
    /// </summary>
    /// <param name="obj">The object to be formatted.</param>
    /// <param name="padding">The padding around the object.</param>
    /// <param name="scaleCondition">The condition that has to be met in order for the object to be scaled.</param>
    /// <param name="scaleProportional">A value indicating whether to scale proportionally, when scaling.</param>
    /// <param name="alignment">The alignment of the object.</param>
    /// <param name="overflownAlignment">The alignment of the object when it overflows this object's bounds.</param>
    internal PdfFormattedContentObject(IPdfContentObject obj, Thickness padding, PdfScaleCondition scaleCondition, bool scaleProportional, PdfPoint alignment, PdfPoint overflownAlignment) {
        this.obj = obj;
        this.padding = padding;
        this.scaleCondition = scaleCondition;
        this.scaleProportional = scaleProportional;
        this.alignment = alignment;
        this.overflownAlignment = overflownAlignment;
    }

    /// <summary>
    /// Gets a value indicating whether the object has been scaled.
    /// </summary>
    public bool IsScaled { get; private set; }

    /// <summary>
    /// Gets the width of the object, including the <see cref="padding"/>.
    /// </summary>
    public double PaddedWidth => padding.Left + scaleX * obj.Size.Width + padding.Right;

    /// <summary>
    /// Gets the height of the object, including the <see cref="padding"/>.
    /// </summary>
    public double PaddedHeight => padding.Bottom + scaleY * obj.Size.Height + padding.Top;

    /// <summary>
    /// Formats the object to fit the specified <paramref name="size"/>.
    /// </summary>
    /// <param name="size">The size of the available space.</param>
    public void Format(PdfSize size) {
        // Padding is subtracted and each dimension clamped at zero, so padding larger than the box
        // gives zero available space rather than a negative one.
        availableSize = new(Math.Max(size.Width - (padding.Left + padding.Right), 0), Math.Max(size.Height - (padding.Bottom + padding.Top), 0));
        PdfSize objSize = obj.Size;
        // ShouldScale rejects zero sizes first, so the divisions below never divide by zero.
        if(ShouldScale(objSize, availableSize, scaleCondition)) {
            IsScaled = true;
            overflows = false;
            scaleX = availableSize.Width / objSize.Width;
            scaleY = availableSize.Height / objSize.Height;
            if(scaleProportional) {
                // Proportional scaling takes the smaller factor so the whole object fits; a 100x50
                // object in a 50x50 space gets 0.5 on both axes.
                scaleX = scaleY = Math.Min(scaleX, scaleY);
            }
        } else {
            // Overflow is only tracked when not scaling, because scaled content is sized to the
            // available space.
            IsScaled = false;
            scaleX = scaleY = 1;
            overflows = objSize.Width > availableSize.Width || objSize.Height > availableSize.Height;
        }

        // Alignment spreads the leftover space by a fraction: 40 units spare with X at 0.5 gives
        // an offset of 20 past the left padding. Overflowing content gets a negative leftover and
        // uses the overflow alignment instead.
        alignmentX = padding.Left + (availableSize.Width - scaleX * objSize.Width) * (objSize.Width <= availableSize.Width ? alignment.X : overflownAlignment.X);
        alignmentY = padding.Bottom + (availableSize.Height - scaleY * objSize.Height) * (objSize.Height <= availableSize.Height ? alignment.Y : overflownAlignment.Y);
    }

    /// <summary>
    /// Draws the object into the specified <paramref name="content"/>.
    /// </summary>
    /// <param name="content">The content to draw this object into.</param>
    /// <param name="offset">The offset of the object.</param>
    public void Draw(PdfContentGroup content, PdfPoint offset) {
        if(overflows) {
            // Overflowing content draws into a new group whose clip path is limited to the padded
            // area, so the clip does not affect siblings.
            content = content.Elements.AddGroup(PdfContentFormatData.Initial);
            content.Elements.AddPath(new List<PdfSubpath> { new PdfSubpath(new PdfPoint(offset.X + padding.Left, offset.Y + padding.Bottom), availableSize.Width, availableSize.Height) }, PdfRenderingModes.Clip);
        }

        // Translations come before the scale, so the offset and alignment stay in unscaled units
        // and scaling happens around the object's own origin.
        PdfMatrix transform = PdfMatrix.Identity;
        transform.Translate(offset);
        transform.Translate(alignmentX, alignmentY);
        transform.Scale(scaleX, scaleY, 0, 0);
        obj.AdjustTransform(ref transform);
        obj.Draw(content, ref transform);
    }

    private static bool ShouldScale(PdfSize objSize, PdfSize availableSize, PdfScaleCondition scaleCondition) {
        // Any zero dimension disables scaling, which keeps the scale factors finite.
        if(objSize.Width == 0 || objSize.Height == 0 || availableSize.Width == 0 || availableSize.Height == 0) {
            return false;
        }

        return scaleCondition switch {
            PdfScaleCondition.Always => true,
            PdfScaleCondition.ContentTooBig => objSize.Width > availableSize.Width || objSize.Height > availableSize.Height,
            PdfScaleCondition.ContentTooSmall => objSize.Width < availableSize.Width && objSize.Height < availableSize.Height,
            _ => false,
        };
    }
}
