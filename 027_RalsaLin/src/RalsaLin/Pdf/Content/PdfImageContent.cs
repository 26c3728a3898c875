/*
 * Represents a placed image in page content: it holds a PdfImage and an "inline" flag, and the
 * element's transform maps the image's unit square onto the page. Replacing the image or toggling
 * the flag calls OnChanged, but only when the value really changes. An image may be inline only if
 * PdfImage.CanBeInlined accepts its stream, and an inline image is then set read-only. The Save
 * overloads pass the image to PdfImage.ToStream along with the element's format data and
 * transform. Cloning brings the image into the destination document when a clone context is given.
 */
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfImageContent : PdfVisualContentElement
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfImage image;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool isInline;

    internal PdfImageContent(PdfContentElementCollection collection, PdfContentFormatData formatData, PdfImage image) : base(collection, formatData)
    {
        this.image = image;
    }

    public override PdfContentElementType ElementType => PdfContentElementType.Image;

    public override PdfQuad Bounds
    {
        get
        {
            // Images occupy the unit square in image space, so the bounds are its four corners
            // mapped by the transform. A matrix that scales by 200 and 100 gives (0,0), (200,0),
            // (200,100), (0,100).
            PdfQuad result = new(new(0, 0), new(1, 0), new(1, 1), new(0, 1));
            transform.Transform(ref result);
            return result;
        }
    }

    /// <summary>
    /// NonStrokeColorSpace is included only when ImageMask is true, since a PDF image mask is
    /// painted in the current nonstroking colour.
    /// </summary>
    internal override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.StrokeColorSpace | (image.ImageMask ? PdfContentFormatTypes.NonStrokeColorSpace : default) | PdfContentFormatTypes.TransparencyGroupAlphaConstant | PdfContentFormatTypes.SoftMask;

    public PdfImage Image
    {
        get
        {
            return image;
        }
        set
        {
            // Assigning the same instance does nothing and raises no change.
            if (!ReferenceEquals(image, value))
            {
                if (value is null)
                {
                    throw new ArgumentNullException(nameof(value));
                }

                // The clone is made before the inline check and assigned only after it, so a
                // rejected value leaves the current image in place.
                PdfImage clone = (PdfImage)value.CloneIfNeeded(content.document);
                if (isInline)
                {
                    if (!PdfImage.CanBeInlined(value.dictionary.ParentStream))
                    {
                        throw new ArgumentException("The specified image cannot be used as an inline image because either its stream dictionary has indirect descendants or it has stream filters that are not supported in inline images (JPXDecode or JBIG2Decode).", nameof(value));
                    }

                    // An inline image is kept read-only.
                    clone.SetReadOnly();
                }

                image = clone;
                OnChanged();
            }
        }
    }

    public bool IsInline
    {
        get
        {
            return isInline;
        }
        set
        {
            if (isInline != value)
            {
                if (value)
                {
                    // The check runs before the flag is set, so a failure leaves the element
                    // non-inline. Clearing the flag later does not undo SetReadOnly.
                    if (PdfImage.CanBeInlined(image.dictionary.ParentStream))
                    {
                        image.SetReadOnly();
                    }
                    else
                    {
                        throw new ArgumentException("The image cannot be made inline because either its stream dictionary has indirect descendants or it has stream filters that are not supported in inline images (JPXDecode or JBIG2Decode).", nameof(value));
                    }
                }

                isInline = value;
                OnChanged();
            }
        }
    }

    public void Save(Stream stream, ImageSaveOptions options)
    {
        if (stream is null)
        {
            throw new ArgumentNullException(nameof(stream));
        }

        if (options is null)
        {
            throw new ArgumentNullException(nameof(options));
        }

        image.ToStream(stream, options, formatData, transform);
    }

    public void Save(string path, ImageSaveOptions options)
    {
        if (path is null)
        {
            throw new ArgumentNullException(nameof(path));
        }

        if (options is null)
        {
            throw new ArgumentNullException(nameof(options));
        }

        // If creating or writing the file fails, any partly written file is deleted and the
        // original exception is rethrown.
        try
        {
            using FileStream stream = File.Create(path);
            Save(stream, options);
        }
        catch
        {
            if (File.Exists(path))
            {
                File.Delete(path);
            }
            throw;
        }
    }

    public void Save(string path)
    {
        // The save options are derived from the path alone.
        Save(path, ImageSaveOptions.FromImageFilePath(path));
    }

    internal void Save(Stream stream)
    {
        // Passes null options to ToStream, unlike the public overloads, which require options.
        image.ToStream(stream ?? throw new ArgumentNullException(nameof(stream)), null, formatData, transform);
    }

    private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext? context)
    {
        return Clone(collection, context);
    }

    internal PdfImageContent Clone(PdfContentElementCollection collection, PdfCloneContext? context)
    {
        // Format data starts as Initial and is filled by CloneMembers below. Without a context,
        // the clone shares this image instance. Because IsInline goes through its setter, the
        // CanBeInlined check runs again and can throw.
        PdfImageContent result = new(collection, PdfContentFormatData.Initial, context is null ? image : (PdfImage)image.CloneIfNeeded(context.DestinationDocument))
        {
            IsInline = isInline
        };

        if (result.isInline && context is not null)
        {
            result.image.SetReadOnly();
        }

        result.CloneMembers(this, context);
        return result;
    }
}
