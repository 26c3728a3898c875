/*
 * Wraps the dictionary of a PDF stream as an image object, and keeps nearly all state in that
 * dictionary. Width, Height, color space, bit depth, masks, Decode and Matte are read from and
 * written to dictionary entries each time they are used. The one exception is the optional display
 * size in the size field. Loading creates an empty stream-backed image and hands it to
 * PdfImageLoader together with a seekable stream. Saving goes through PdfImageSaver; a scale-only
 * transform can lend the image a display size for that one call, and SizeResetter restores the
 * previous size afterwards.
 */
namespace RalsaLin.Pdf.Content;

using System;
using System.Buffers;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Imaging.Pdf;
using RalsaLin.IO;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

/// <summary>
/// The constructor is private. Instances come only from Create, Clone, and the factory registered
/// in the static constructor.
/// </summary>
internal sealed class PdfImage : PdfExternalObject, IPdfImage
{
    /// <summary>
    /// Each descriptor below names a dictionary key, the value types it accepts, a number, and the
    /// minimum PDF version. All of them are marked optional.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo WidthEntryInfo = new(
        "Width",
        PdfValueTypes.Number,
        214,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo HeightEntryInfo = new(
        "Height",
        PdfValueTypes.Number,
        214,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    /// <summary>
    /// ColorSpace may be stored either as a name or as an array; the ColorSpace property converts
    /// between both forms and PdfColorSpace.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Composite nullable property
    internal static readonly PdfDictionaryEntryInfo ColorSpaceEntryInfo = new(
        "ColorSpace",
        PdfValueTypes.Name | PdfValueTypes.Array,
        214,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo BitsPerComponentEntryInfo = new(
        "BitsPerComponent",
        PdfValueTypes.Number,
        215,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal static readonly PdfDictionaryEntryInfo IntentEntryInfo = new(
        "Intent",
        PdfValueTypes.Name,
        215,
        PdfVersion.PDF_1_1,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo ImageMaskEntryInfo = new(
        "ImageMask",
        PdfValueTypes.Boolean,
        215,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    /// <summary>
    /// Mask accepts an array or a stream. ExplicitMask reads the stream form and ColorKeyMask reads
    /// the array form, and both share the one MaskEntry.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Composite nullable property
    internal static readonly PdfDictionaryEntryInfo MaskEntryInfo = new(
        "Mask",
        PdfValueTypes.Array | PdfValueTypes.Stream,
        215,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal static readonly PdfDictionaryEntryInfo DecodeEntryInfo = new(
        "Decode",
        PdfValueTypes.Array,
        215,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo InterpolateEntryInfo = new(
        "Interpolate",
        PdfValueTypes.Boolean,
        215,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo SMaskEntryInfo = new(
        "SMask",
        PdfValueTypes.Stream,
        216,
        PdfVersion.PDF_1_0,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo SMaskInDataEntryInfo = new(
        "SMaskInData",
        PdfValueTypes.Number,
        216,
        PdfVersion.PDF_1_5,
        PdfValueOptions.Optional
    );

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal static readonly PdfDictionaryEntryInfo MatteEntryInfo = new(
        "Matte",
        PdfValueTypes.Array,
        357,
        PdfVersion.PDF_1_4,
        PdfValueOptions.Optional
    );

    /// <summary>
    /// Registers a factory that wraps a dictionary in a new PdfImage. ExplicitMask and SoftMask
    /// later ask mask dictionaries for an attached PdfImage through GetOrCreateAttachedObject.
    /// </summary>
    static PdfImage()
    {
        PdfBasicCollection.RegisterAttachedObjectFactory(
            PdfObjectFactory.FromDictionary<PdfImage>(dictionary => new PdfImage(dictionary))
        );
    }

    /// <summary>
    /// Explicit display size. When it is null, Size falls back to the pixel dimensions and
    /// TryGetDpi reports nothing.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfSize? size;

    private PdfImage(PdfDictionary dictionary) : base(dictionary)
    {
    }

    public static PdfImage Load(string path) => Load(path, null);

    public static PdfImage Load(string path, ImageLoadOptions? options)
    {
        // The file stream is disposed as soon as FromStream returns, so loading must read
        // everything it needs before returning.
        using var stream = StreamHelper.Open(path, false, false, out _);
        return FromStream(stream, options);
    }

    public static PdfImage Load(Stream stream) => Load(stream, null);

    public static PdfImage Load(Stream stream, ImageLoadOptions? options) => FromStream(stream, options);

    private static PdfImage FromStream(Stream stream, ImageLoadOptions? options)
    {
        PdfImage pdfImage = Create();
        // A null options argument falls back to ImageLoadOptions.Default. The source stream is
        // wrapped by AsSeekable before the loader reads it.
        PdfImageLoader.Load(pdfImage, stream.AsSeekable(), options ?? ImageLoadOptions.Default, PdfBitmapProcessor.Default);
        return pdfImage;
    }

    internal static PdfImage Create()
    {
        // Starts from a new empty stream's dictionary. Initialize must run before the image is
        // used so that the Subtype entry is present.
        PdfImage image = new(PdfStream.Create().Dictionary);
        image.Initialize();
        return image;
    }

    internal override void Initialize()
    {
        base.Initialize();
        // Subtype is set after base initialization so that the base class cannot overwrite it.
        Subtype = PdfObjectType.Image;
    }

    internal override string ResourceNamePrefix => "Im";

    internal override PdfObjectType Subtype
    {
        get => this.GetSubtypeValue(true, false, PdfObjectType.Image);
        set => this.SetSubtypeValue(value, true, false, PdfObjectType.Image);
    }

    public PdfSize Size
    {
        // Without an explicit size, the pixel counts serve as the size; for example, a 640x480
        // image reports 640x480. Assigning a size with zero width or height clears the explicit
        // size instead of storing it.
        get => size ?? new((double)Width, (double)Height);
        set => this.size = value.Width != 0 && value.Height != 0 ? value : null;
    }

    /// <summary>
    /// The resetter is created before the assignment so that it captures the old size. Disposing it
    /// puts that old size back.
    /// </summary>
    internal SizeResetter SetSize(PdfSize size)
    {
        SizeResetter resetter = new(this);
        Size = size;
        return resetter;
    }

    /// <summary>
    /// DPI is pixels times 72 divided by the display size. For example, 300 pixels drawn 216 units
    /// wide gives 300*72/216 = 100. Both results are NaN and the method returns false when no
    /// explicit size is set.
    /// </summary>
    internal bool TryGetDpi(out double dpiX, out double dpiY)
    {
        if (this.size is PdfSize pdfSize)
        {
            dpiX = this.Width * 72 / pdfSize.Width;
            dpiY = this.Height * 72 / pdfSize.Height;
            return true;
        }
        else
        {
            dpiX = double.NaN;
            dpiY = double.NaN;
            return false;
        }
    }

    public int Width
    {
        // Width is expected to be present as an integer entry. The getter casts without checking
        // the stored type.
        get => ((PdfInteger)this.dictionary[WidthEntryInfo]!).Value;
        internal set => this.dictionary[WidthEntryInfo] = PdfInteger.Create(value);
    }

    public int Height
    {
        get => ((PdfInteger)this.dictionary[HeightEntryInfo]!).Value;
        internal set => this.dictionary[HeightEntryInfo] = PdfInteger.Create(value);
    }

    public PdfColorSpace? ColorSpace
    {
        // The getter converts the stored name or array into a PdfColorSpace on every read.
        // Assigning null stores null for the entry.
        get => this.dictionary[ColorSpaceEntryInfo] is PdfBasicObject colorSpaceBasicObject ?
            PdfColorSpaces.FromNameOrArray(colorSpaceBasicObject) : null;
        internal set => this.dictionary[ColorSpaceEntryInfo] = value?.NameOrArray.AsSettable();
    }

    public int? BitsPerComponent
    {
        get => ((PdfInteger?)this.dictionary[BitsPerComponentEntryInfo])?.Value;
        internal set
        {
            // Only null, 1, 2, 4, 8 and 16 are accepted. A value such as 3 throws before the
            // dictionary is touched.
            if (value is not (null or 1 or 2 or 4 or 8 or 16))
            {
                throw new ArgumentOutOfRangeException(nameof(value));
            }

            this.dictionary[BitsPerComponentEntryInfo] = PdfInteger.Create(value);
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal PdfColorRenderingIntent? Intent
    {
        get => this.dictionary[IntentEntryInfo] is PdfName intentEntry ?
            new PdfColorRenderingIntent(intentEntry) : null;
        set => this.dictionary[IntentEntryInfo] = (PdfBasicObject?)value?.Value;
    }

    public bool ImageMask
    {
        get => ((PdfBoolean?)this.dictionary[ImageMaskEntryInfo])?.Value ?? false;
        // False is stored as null, so an unset entry and false both read back as false through the
        // getter's default.
        internal set => this.dictionary[ImageMaskEntryInfo] = PdfBoolean.CreateTrueOrNull(value);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Composite nullable property
    internal PdfBasicObject? MaskEntry
    {
        get => this.dictionary[MaskEntryInfo];
        private set => this.dictionary[MaskEntryInfo] = value;
    }

    public PdfImage? ExplicitMask
    {
        // Returns an image only when Mask holds a stream; an array in Mask yields null here.
        // Setting null clears the Mask entry, which also drops any color key array stored there.
        get => MaskEntry is PdfStream maskEntryStream ? maskEntryStream.Dictionary.GetOrCreateAttachedObject<PdfImage>() : null;
        internal set => MaskEntry = value?.Dictionary.ParentStream;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal Int32Interval[]? ColorKeyMask
    {
        get
        {
            // Returns null when Mask is absent or holds a stream.
            if (MaskEntry is not PdfArray colorKeyMaskArray)
            {
                return null;
            }

            // Reuses the integer collection already attached to the array when there is one;
            // otherwise it wraps the array in a new collection.
            PdfIntegerCollection colorKeyMaskIntegerCollection = colorKeyMaskArray.AttachedObject as PdfIntegerCollection ??
                new(colorKeyMaskArray);
            // Consecutive integers become intervals: [10 20 30 40] yields [10,20] and [30,40]. An
            // odd trailing element is dropped by the halving.
            Int32Interval[] value = new Int32Interval[colorKeyMaskIntegerCollection.Count / 2];

            for (int i = 0, j = 0; i < value.Length; i++, j += 2)
            {
                value[i] = new(colorKeyMaskIntegerCollection[j], colorKeyMaskIntegerCollection[j + 1], true);
            }

            return value;
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal PdfStream? SMaskEntry
    {
        get => (PdfStream?)this.dictionary[SMaskEntryInfo];
        private set => this.dictionary[SMaskEntryInfo] = value;
    }

    public PdfImage? SoftMask
    {
        get => this.SMaskEntry?.Dictionary.GetOrCreateAttachedObject<PdfImage>();
        internal set => this.SMaskEntry = value?.Dictionary.ParentStream;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int SoftMaskInData
    {
        // A missing entry reads as 0. Setting 0 removes the entry rather than storing a zero.
        get => this.dictionary.GetValue<PdfInteger>(SMaskInDataEntryInfo)?.Value ?? 0;
        set => this.dictionary[SMaskInDataEntryInfo] = value != 0 ? PdfInteger.Create(value) : null;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    private PdfArray? DecodeEntry
    {
        get => (PdfArray?)this.dictionary[DecodeEntryInfo];
        set => this.dictionary[DecodeEntryInfo] = value;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal DoubleInterval[]? Decode
    {
        get
        {
            if (DecodeEntry is not PdfArray decodeArray)
            {
                return null;
            }

            PdfNumberCollection decodeNumberCollection = decodeArray.AttachedObject as PdfNumberCollection ?? new(decodeArray);
            // The numbers are paired in order, so [0 1 1 0] yields the intervals [0,1] and [1,0].
            // Here i walks the source two at a time and j walks the result one at a time.
            DoubleInterval[] value = new DoubleInterval[decodeNumberCollection.Count / 2];

            for (int i = 0, j = 0; j < value.Length; i += 2, j++)
            {
                value[j] = new(decodeNumberCollection[i], decodeNumberCollection[i + 1], false);
            }

            return value;
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    private PdfArray? MatteEntry
    {
        get => (PdfArray?)this.dictionary[MatteEntryInfo];
        set => this.dictionary[MatteEntryInfo] = value;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)] // Nullable property
    internal double[]? Matte
    {
        get
        {
            if (MatteEntry is not PdfArray matteArray)
            {
                return null;
            }

            PdfNumberCollection matteNumberCollection = matteArray.AttachedObject as PdfNumberCollection ?? new(matteArray);
            // Copies every number of the Matte array, in order, into a new array.
            double[] value = new double[matteNumberCollection.Count];

            for (int i = 0; i < value.Length; i++)
            {
                value[i] = matteNumberCollection[i];
            }

            return value;
        }
    }

    internal void ToStream(Stream stream, ImageSaveOptions options, PdfContentFormatData? contentFormatData, PdfMatrix transform)
    {
        // When no explicit size is set and the transform is a pure positive scale, the scale
        // factors serve as the size for this save only. For example, M11 = 200 and M22 = 100 save
        // the image at 200x100. The using statement restores the null size afterwards, even if
        // saving throws.
        if (!this.size.HasValue && transform.M11 > 0f && transform.M22 > 0f && transform.M12 == 0f && transform.M21 == 0f)
        {
            using SizeResetter sizeResetter = SetSize(new(transform.M11, transform.M22));
            PdfImageSaver.Save(this, stream, options, contentFormatData, PdfBitmapProcessor.Default);
        }
        else
        {
            PdfImageSaver.Save(this, stream, options, contentFormatData, PdfBitmapProcessor.Default);
        }
    }

    /// <summary>
    /// Returns false when the dictionary has an indirect descendant, unless the first one found is
    /// the ColorSpace value itself. It then requires every filter to pass the type check below, and
    /// a stream with no filters passes.
    /// </summary>
    internal static bool CanBeInlined(PdfStream imageStream)
    {
        PdfBasicContainer? deepIndirection = imageStream.Dictionary.GetFirstOrDefaultIndirectDescendant();

        if (deepIndirection is not null)
        {
            if (!imageStream.Dictionary.TryGetValue(ColorSpaceEntryInfo.Key, out PdfBasicObject? colorSpaceBasicObject) ||
                !ReferenceEquals(deepIndirection, colorSpaceBasicObject))
            {
                return false;
            }
        }

        // The range test depends on the declaration order of PdfFilterType, so reordering its
        // members changes which filters are accepted.
        return imageStream.Filters.Select(filter => filter.FilterType).All(filterType =>
            filterType >= PdfFilterType.ASCIIHexDecode && filterType <= PdfFilterType.CCITTFaxDecode ||
            filterType is PdfFilterType.DCTDecode);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal override bool IsReadOnly => this.dictionary.ParentStream.IsReadOnly;

    internal override void SetReadOnly() => this.dictionary.ParentStream.SetDeepReadOnly();

    public PdfImage Clone()
    {
        PdfStream parentStream = this.dictionary.ParentStream;
        // The true argument asks Clone for a deep copy of the stream.
        PdfStream cloneStream = parentStream.Clone(true);

        // If the original stream is the value of an indirect object, the clone is wrapped in a new
        // indirect object. When a document is present, its dictionary then checks or sets the
        // parent for the clone's topmost indirect descendants.
        if (parentStream.IsValueOfIndirect)
        {
            PdfIndirectObject cloneObject = PdfIndirectObject.Create(cloneStream);
            this.Document?.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(cloneObject);
        }

        // The result is built over the cloned dictionary without calling Initialize, so it keeps
        // the cloned entries, including Subtype.
        return new(cloneStream.Dictionary);
    }

    private protected override PdfSize ContentObjectSize => Size;

    private protected override void ContentObjectAdjustTransform(ref PdfMatrix transform)
    {
        PdfSize size = Size;
        // Scales the transform by the display size, so the image's unit square is drawn at Size in
        // user space.
        transform.Scale(size.Width, size.Height, 0, 0);
    }

    private protected override void ContentObjectDraw(PdfContentGroup content, ref PdfMatrix transform) => content.DrawImage(this, transform);

    /// <summary>
    /// The explicit IPdfImage members below are reachable only through an IPdfImage reference. They
    /// write straight into the dictionary entries that the properties above read.
    /// </summary>
    void IPdfImage.SetPixelSize(int width, int height)
    {
        Width = width;
        Height = height;
    }

    void IPdfImage.SetColorSpace(ColorSpaceType colorSpaceType, Color[]? palette, byte[]? colorProfile, bool isColorProfileZlibCompressed) =>
        ColorSpace = PdfColorSpace.Create(colorSpaceType, palette, colorProfile, isColorProfileZlibCompressed);

    void IPdfImage.SetBitsPerComponent(int value) => BitsPerComponent = value;

    void IPdfImage.SetIntent(ColorRenderingIntent value) => Intent = PdfColorRenderingIntent.Create(value);

    void IPdfImage.SetMaskColor(int[] value)
    {
        // Each color component is written twice, as both minimum and maximum, so the range matches
        // exactly that value. For example, [255 0 0] becomes [255 255 0 0 0 0].
        PdfArray maskArray = PdfArray.Create(value.Length * 2);

        for (int i = 0; i < value.Length; i++)
        {
            PdfInteger pdfInteger = PdfInteger.Create(value[i]);
            maskArray.Add(pdfInteger);
            maskArray.Add(pdfInteger);
        }

        MaskEntry = maskArray;
    }

    IPdfImage IPdfImage.SetMask()
    {
        // The new mask has the same pixel size as this image and ImageMask set to true. It is
        // attached as the explicit mask and returned so that the caller can fill its data.
        PdfImage image = Create();
        image.Width = this.Width;
        image.Height = this.Height;
        image.ImageMask = true;
        ExplicitMask = image;

        return image;
    }

    IPdfImage IPdfImage.SetSoftMask(int bitsPerComponent)
    {
        PdfImage image = Create();
        image.Width = this.Width;
        image.Height = this.Height;
        image.ColorSpace = PdfColorSpace.DeviceGray;
        // The bit depth goes through the BitsPerComponent setter, so an unsupported depth throws
        // after the new image has been created but before it is attached.
        image.BitsPerComponent = bitsPerComponent;
        SoftMask = image;

        return image;
    }

    void IPdfImage.SetMatte()
    {
        // Sets Matte to three zero components.
        PdfArray matteArray = PdfArray.Create(3);
        matteArray.Add(PdfInteger.Zero);
        matteArray.Add(PdfInteger.Zero);
        matteArray.Add(PdfInteger.Zero);
        MatteEntry = matteArray;
    }

    void IPdfImage.SetDecode(DoubleInterval[] value)
    {
        // Flattens each interval into its Min and Max in order, which is the same layout that the
        // Decode getter pairs back up.
        PdfArray decodeArray = PdfArray.Create(value.Length * 2);

        for (int i = 0; i < value.Length; i++)
        {
            DoubleInterval @interval = value[i];
            decodeArray.Add(PdfNumber.Create(@interval.Min));
            decodeArray.Add(PdfNumber.Create(@interval.Max));
        }

        DecodeEntry = decodeArray;
    }

    /// <summary>
    /// Goes through the Size setter, so a zero width or height clears the explicit size.
    /// </summary>
    void IPdfImage.SetSize(double width, double height) => Size = new(width, height);

    void IPdfImage.SetMetadata(byte[] value) => this.Metadata.SetValue(value);

    Stream IPdfImage.OpenWriteFlateDecode(int predictor, int columns, int colors, int bitsPerComponent)
    {
        PdfStream dataStream = this.Dictionary.ParentStream;
        PdfFlateDecodeFilter flateDecodeFilter = (PdfFlateDecodeFilter)dataStream.Filters.AddFilter(PdfFilterType.FlateDecode);

        // The predictor parameters are written only when predictor is greater than 1. A value of 0
        // or 1 leaves the filter's defaults untouched.
        if (predictor > 1)
        {
            flateDecodeFilter.Predictor = predictor;
            flateDecodeFilter.Columns = columns;
            flateDecodeFilter.Colors = colors;
            flateDecodeFilter.BitsPerComponent = bitsPerComponent;
        }

        // The filter is added before the stream is opened, so the filter chain is in place when
        // the returned stream starts receiving data in the Encoded state.
        return dataStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded);
    }

    Stream IPdfImage.OpenWriteDCTDecode(bool? colorTransform)
    {
        PdfStream dataStream = this.Dictionary.ParentStream;
        PdfDCTDecodeFilter dctDecodeFilter = (PdfDCTDecodeFilter)dataStream.Filters.AddFilter(PdfFilterType.DCTDecode);

        // A null colorTransform leaves the filter's ColorTransform setting untouched.
        if (colorTransform.HasValue)
        {
            dctDecodeFilter.ColorTransform = colorTransform;
        }

        return dataStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded);
    }

    Stream IPdfImage.OpenWriteJPXDecode()
    {
        PdfStream dataStream = this.Dictionary.ParentStream;
        dataStream.Filters.AddFilter(PdfFilterType.JPXDecode);

        return dataStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded);
    }

    void IPdfImage.Reset()
    {
        // Clearing the stream removes every entry, Subtype included, so Initialize must run
        // afterwards to restore it. The explicit size field is not reset here.
        this.dictionary.ParentStream.Clear();
        Initialize();
    }

    /// <summary>
    /// Captures the image and its size at construction, and on Dispose writes that size back, even
    /// when it was null. ToStream relies on this through a using statement.
    /// </summary>
    internal readonly struct SizeResetter : IDisposable
    {
        private readonly PdfImage image;
        private readonly PdfSize? previousSize;

        internal SizeResetter(PdfImage image)
        {
            this.image = image;
            this.previousSize = image.size;
        }

        public void Dispose() => this.image.size = this.previousSize;
    }
}
