/*
 * Picture wraps a piece of picture data (PictureData) in the shape machinery of Shape so that an
 * image can sit in a document, either inline or floating. Every data-taking constructor ends in
 * the one that hands the shape type and layout to the base and then stores the data. The stream
 * constructors parse the bytes first, and when no size is given they take the size from the data
 * itself. The renderer reads the bytes, format and layout size through the explicit IImageSource
 * members, which map PictureFormat onto the imaging module's formats by index. The obsolete
 * positioning properties read from a FloatingLayout and fall back to defaults for any other
 * layout; writing any of them turns the layout into a floating one.
 */
namespace RalsaLin.Document
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using RalsaLin.Document.Drawing;
    using RalsaLin.Document.Visitors;

    /// <summary>
    /// A picture shape: an image (embedded, or linked to a file) drawn in the shape's layout.
    /// </summary>
    public sealed class Picture : Shape, RalsaLin.Drawing.Imaging.IImageSource
    {
        /// <summary>The picture's data; a field the readers and the field resolver set in place.</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PictureData data;

        /// <summary>
        /// The raster image that stands in for an SVG picture where vector data cannot be shown; empty
        /// (no stream) when the picture has none.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PictureData bitmapData;

        /// <summary>The parts of the picture cut away on each side, as fractions of its size.</summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal RelativePadding cropValue = RelativePadding.None;

        /// <summary>
        /// Leaves data null, so it must be assigned before PictureStream, Format, Link or the
        /// image-source members are read, because all of them dereference it; CreateCloneInstance
        /// uses this constructor and fills data in its object initializer.
        /// </summary>
        internal Picture(DocumentModel document)
            : base(document)
        {
        }

        /// <summary>
        /// The shape type and layout go to the base constructor first, so data is still null for as
        /// long as that constructor runs.
        /// </summary>
        internal Picture(DocumentModel document, PictureData data, Layout layout, ShapeType shapeType)
            : base(document, shapeType, layout)
        {
            // The PictureData instance is stored as given, not copied, so the caller and this
            // picture share it.
            this.data = data;
        }

        /// <summary>
        /// Any size given here becomes an InlineLayout with a Rectangle shape, so the picture
        /// starts in line with the text.
        /// </summary>
        internal Picture(DocumentModel document, PictureData data, Size size)
            : this(document, data, new InlineLayout(size), ShapeType.Rectangle)
        {
        }

        /// <summary>An inline picture of its own size.</summary>
        internal Picture(DocumentModel document, PictureData data)
            : this(document, data, data.GetSizeFromStream())
        {
        }

        /// <summary>An inline picture of its own size; the format is told by the stream's content.</summary>
        public Picture(DocumentModel document, Stream stream)
            : this(document, PictureData.Create(stream, null, false, null, false, true, null).Item1)
        {
        }

        /// <summary>An inline picture of the given size; the format is told by the stream's content.</summary>
        public Picture(DocumentModel document, Stream stream, Size size)
            : this(document, PictureData.Create(stream, null, false, null, false, true, null).Item1, size)
        {
        }

        /// <summary>
        /// Unlike the format-detecting constructors, this one calls the two-argument
        /// PictureData.Create, whose result is used directly rather than through Item1. The caller
        /// picks the layout here, so the picture can be floating from the start.
        /// </summary>
        public Picture(DocumentModel document, Stream stream, PictureFormat format, Layout layout)
            : this(document, PictureData.Create(stream, format), layout, ShapeType.Rectangle)
        {
        }

        /// <summary>The picture's bytes (for a linked picture, those of its file; null when it cannot be read).</summary>
        public MemoryStream PictureStream
        {
            [DebuggerStepThrough]
            get
            {
                // Nothing is cached in this class; each read goes back to the data's GetStream.
                return this.data.GetStream();
            }
        }

        public PictureFormat Format
        {
            [DebuggerStepThrough]
            get
            {
                // The format is whatever the stored data reports, so it can only change when data
                // is replaced.
                return this.data.Format;
            }
        }

        /// <summary>The path or URI of the file a linked picture stands for; null for an embedded picture.</summary>
        internal string Link => this.data.ExternalPath;

        /// <summary>The brightness change, from -1 to 1 (0 leaves the picture as it is).</summary>
        internal float Brightness { get; set; }

        /// <summary>The contrast change, from -1 to 1 (0 leaves the picture as it is).</summary>
        internal float Contrast { get; set; }

        /// <summary>The online video the picture stands for, if any.</summary>
        internal OnlineVideo OnlineVideo { get; set; }

        /// <summary>The picture's data of its source format that the model does not hold (e.g. the blip data of DOCX).</summary>
        internal object PictureTag { get; set; }

        /// <summary>The parts of the picture cut away on each side, as fractions of its size.</summary>
        internal RelativePadding Crop => this.cropValue;

        // The imaging module's formats in the order of PictureFormat.
        private static readonly RalsaLin.Drawing.Imaging.ImageFormat[] imageFormats =
        {
            RalsaLin.Drawing.Imaging.ImageFormat.Jpeg, RalsaLin.Drawing.Imaging.ImageFormat.Gif, RalsaLin.Drawing.Imaging.ImageFormat.Png, RalsaLin.Drawing.Imaging.ImageFormat.Tiff,
            RalsaLin.Drawing.Imaging.ImageFormat.Emf, RalsaLin.Drawing.Imaging.ImageFormat.Wmf, RalsaLin.Drawing.Imaging.ImageFormat.Svg
        };

        // The picture as an image source of the renderer: its bytes are the key, its size that of
        // its layout, and its resolution unknown (0).
        object RalsaLin.Drawing.Imaging.IImageSource.DataKey => this.PictureStream;

        /// <summary>
        /// The enum's integer value is the index into imageFormats, so it must stay within 0 to 6.
        /// For example, a Format whose value is 4 picks Emf, and 6 picks Svg. Adding or reordering
        /// PictureFormat members requires the same change to that array.
        /// </summary>
        RalsaLin.Drawing.Imaging.ImageFormat RalsaLin.Drawing.Imaging.IImageSource.DataFormat => imageFormats[(int)this.Format];

        /// <summary>
        /// DataStream and DataKey both read PictureStream, so each of them calls GetStream on its
        /// own.
        /// </summary>
        Stream RalsaLin.Drawing.Imaging.IImageSource.DataStream => this.PictureStream;

        /// <summary>
        /// The width and height given to the renderer are those of the layout, not the image's own
        /// pixel size, so a resized picture reports the size at which it is shown.
        /// </summary>
        double RalsaLin.Drawing.Imaging.IImageSource.Width => this.Layout.Size.Width;

        double RalsaLin.Drawing.Imaging.IImageSource.Height => this.Layout.Size.Height;

        /// <summary>
        /// Zero is passed for an unknown resolution, as the comment on the image-source members
        /// already notes; it is not a real resolution value.
        /// </summary>
        double RalsaLin.Drawing.Imaging.IImageSource.Dpi => 0;

        /// <summary>The picture format of an image format of the imaging module.</summary>
        internal static bool TryGetPictureFormatFromDataFormat(RalsaLin.Drawing.Imaging.ImageFormat imageFormat, out PictureFormat pictureFormat)
        {
            // Performs the reverse of the imageFormats lookup by passing the work to PictureData;
            // it returns false when the imaging format has no PictureFormat.
            return PictureData.TryGetPictureFormatFromImageFormat(imageFormat, out pictureFormat);
        }

        /// <summary>
        /// A picture's default fill is the empty colour, and its default outline has zero width and
        /// the empty colour, as the three overrides below return.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultFillColor
        {
            [DebuggerStepThrough]
            get
            {
                return Color.Empty;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override double DefaultOutlineWidth
        {
            [DebuggerStepThrough]
            get
            {
                return 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultOutlineColor
        {
            [DebuggerStepThrough]
            get
            {
                return Color.Empty;
            }
        }

        /// <summary>
        /// Sealed, so no subclass of Picture can report another element type.
        /// </summary>
        public sealed override ElementType ElementType
        {
            [DebuggerStepThrough]
            get
            {
                return ElementType.Picture;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            [DebuggerStepThrough]
            get
            {
                // Adds the format to the base display text; a PNG picture, for example, ends with
                // Format="Png", after the base part.
                return base.DebuggerDisplay + "Format=\"" + this.Format + "\", ";
            }
        }

        /// <summary>
        /// Any layout that is not a FloatingLayout, such as an InlineLayout, yields the given
        /// default, so reading never changes the picture's layout.
        /// </summary>
        private static T GetFloatingProperty<T>(Layout layout, Func<FloatingLayout, T> getter, T @default)
        {
            var floatingLayout = layout as FloatingLayout;
            return floatingLayout == null ? @default : getter(floatingLayout);
        }

        /// <summary>
        /// A floating layout is changed in place and returned as the same instance. Any other
        /// layout is replaced by a new FloatingLayout with default positions and the old size, so
        /// only the size carries over from the inline layout.
        /// </summary>
        private static Layout SetFloatingProperty(Layout layout, Action<FloatingLayout> setter)
        {
            var floatingLayout = layout as FloatingLayout ?? new FloatingLayout(
                new HorizontalPosition(),
                new VerticalPosition(),
                layout.Size);
            // The setter runs on the chosen layout before it is returned; each caller then assigns
            // the result to Layout, which is what puts a newly built floating layout in effect.
            setter(floatingLayout);
            return floatingLayout;
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "If value is 'RalsaLin.Document.TextWrappingStyle.InLineWithText', set it to instance of 'RalsaLin.Document.InlineLayout', " + "otherwise cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and set 'RalsaLin.Document.FloatingLayout.WrappingStyle' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public TextWrappingStyle WrappingStyle
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // An inline picture reports InLineWithText.
                return GetFloatingProperty(this.Layout, l => l.WrappingStyle, TextWrappingStyle.InLineWithText);
            }

            [DebuggerStepThrough]
            set
            {
                // Any value, even InLineWithText, turns an inline picture into a floating one,
                // because SetFloatingProperty always returns a FloatingLayout.
                this.Layout = SetFloatingProperty(this.Layout, l => l.WrappingStyle = value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout.Size.Width' property instead. " + "To change a width, use new instance of 'RalsaLin.Document.Size' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public double Width
        {
            [DebuggerStepThrough]
            get
            {
                return this.Layout.Size.Width;
            }

            [DebuggerStepThrough]
            set
            {
                // The layout keeps its wrapping and positions; only its size is replaced, with the
                // height kept.
                this.Layout.Size = new Size(value, this.Layout.Size.Height);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout.Size.Height' property instead. " + "To change a height, use new instance of 'RalsaLin.Document.Size' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public double Height
        {
            [DebuggerStepThrough]
            get
            {
                return this.Layout.Size.Height;
            }

            [DebuggerStepThrough]
            set
            {
                // Works like the Width setter: the layout is kept and only the width of the new
                // Size is carried over.
                this.Layout.Size = new Size(this.Layout.Size.Width, value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.HorizontalPosition' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HorizontalPosition HorizontalPosition
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // An inline picture reports a default-constructed HorizontalPosition rather than
                // its real place in the text.
                return GetFloatingProperty(this.Layout, l => l.HorizontalPosition, new HorizontalPosition());
            }

            [DebuggerStepThrough]
            set
            {
                this.Layout = SetFloatingProperty(this.Layout, l => l.HorizontalPosition = value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.HorizontalPosition' property instead. " + "To change horizontal position base, use new instance of 'RalsaLin.Document.HorizontalPosition' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HorizontalPositionAnchor HorizontalRelativeTo
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // Only the anchor is read; on an inline picture it is a default anchor.
                return GetFloatingProperty(this.Layout, l => l.HorizontalPosition.RelativeTo, new HorizontalPositionAnchor());
            }

            [DebuggerStepThrough]
            set
            {
                // SetRelativeTo returns a new position that keeps the offset of the old one, and
                // that result has to be assigned back to the layout for the change to take effect.
                this.Layout = SetFloatingProperty(this.Layout, l => l.HorizontalPosition = l.HorizontalPosition.SetRelativeTo(value));
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.VerticalPosition' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VerticalPosition VerticalPosition
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // An inline picture reports a default-constructed VerticalPosition.
                return GetFloatingProperty(this.Layout, l => l.VerticalPosition, new VerticalPosition());
            }

            [DebuggerStepThrough]
            set
            {
                this.Layout = SetFloatingProperty(this.Layout, l => l.VerticalPosition = value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.VerticalPosition' property instead. " + "To change vertical position base, use new instance of 'RalsaLin.Document.VerticalPosition' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VerticalPositionAnchor VerticalRelativeTo
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                return GetFloatingProperty(this.Layout, l => l.VerticalPosition.RelativeTo, new VerticalPositionAnchor());
            }

            [DebuggerStepThrough]
            set
            {
                // Like the horizontal anchor setter, this replaces the whole vertical position
                // with the value that SetRelativeTo returns.
                this.Layout = SetFloatingProperty(this.Layout, l => l.VerticalPosition = l.VerticalPosition.SetRelativeTo(value));
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.WrapText' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WrapTextType WrapTextType
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // An inline picture reports Both, although text does not wrap around an inline
                // picture at all.
                return GetFloatingProperty(this.Layout, l => l.WrapText, WrapTextType.Both);
            }

            [DebuggerStepThrough]
            set
            {
                this.Layout = SetFloatingProperty(this.Layout, l => l.WrapText = value);
            }
        }

        [DebuggerStepThrough]
        protected override void VerifyShapeType(ShapeType value)
        {
            // Only the listed outline shapes, from Rectangle to Star32, are allowed. TextBox and
            // any value that is not listed fall to the throwing branch, and the message uses the
            // "G" format, so it shows the enum member's name.
            switch (value)
            {
                case ShapeType.TextBox:
                default:
                    throw new ArgumentException(value.ToString("G") + " type is not suitable for image.", "value");
                case ShapeType.Rectangle:
                case ShapeType.RoundedRectangle:
                case ShapeType.Ellipse:
                case ShapeType.Triangle:
                case ShapeType.RightTriangle:
                case ShapeType.Parallelogram:
                case ShapeType.Trapezoid:
                case ShapeType.Diamond:
                case ShapeType.Pentagon:
                case ShapeType.Hexagon:
                case ShapeType.Heptagon:
                case ShapeType.Octagon:
                case ShapeType.Decagon:
                case ShapeType.Dodecagon:
                case ShapeType.Star4:
                case ShapeType.Star5:
                case ShapeType.Star6:
                case ShapeType.Star7:
                case ShapeType.Star8:
                case ShapeType.Star10:
                case ShapeType.Star12:
                case ShapeType.Star16:
                case ShapeType.Star24:
                case ShapeType.Star32:
                    break;
            }
        }

        [DebuggerStepThrough]
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // The import fills in the shape, layout and picture settings; the data, which the
            // import does not copy, is shared with this picture (its streams are not changed in
            // place).
            return new Picture(destinationDocument)
            {
                data = this.data,
                bitmapData = this.bitmapData,
                PictureTag = this.PictureTag
            };
        }

        [DebuggerStepThrough]
        public new Picture Clone()
        {
            // Hides the inherited Clone so that callers get a Picture without casting. The copy
            // shares its data and bitmapData with this picture, as CreateCloneInstance sets them.
            return (Picture)this.Clone(true);
        }

        internal bool StructurallyEquals(Picture other)
        {
            // Only the base shape's structure is compared; data, crop, brightness, contrast and
            // the tags play no part in the result.
            if (!base.StructurallyEquals(other))
            {
                return false;
            }

            return true;
        }

        [DebuggerStepThrough]
        internal override void Accept(IElementVisitor visitor)
        {
            // Passing this with its static type Picture selects the visitor's Picture overload.
            visitor.Visit(this);
        }
    }
}
