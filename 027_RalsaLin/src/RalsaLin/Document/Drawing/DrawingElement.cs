/*
 * Base for drawings placed inline in a document, holding their layout, metadata and character
 * formatting. Character formatting is stored as a shared flyweight value drawn from the document's
 * format cache, and a null value always falls back to the cache's empty data. RenderSize either
 * returns the fixed layout size or scales page or margin dimensions of the section's page setup by
 * relative factors. FormatDrawing builds a paginator for the owning document and converts and
 * formats only this drawing. It finds the result on the first formatted page and wraps it, with
 * the converter and renderer, in a FormattedDrawingElement that can be saved or printed.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Pagination;
using External.Rendering.Shapes;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.Drawing
{
    public abstract class DrawingElement : Inline, IDocumentPaginatorSource, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
    {
        /// <summary>
        /// Shared flyweight value; it starts as the cache's empty data rather than null.
        /// </summary>
        private CharacterFormatData characterFormatData;

        internal object Tag { get; set; }

        internal DrawingElement(DocumentModel document)
            : base(document)
        {
            this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
        }

        /// <summary>
        /// A drawing built with this constructor must have a layout; RenderSize and FormatDrawing
        /// read it without null checks.
        /// </summary>
        internal DrawingElement(DocumentModel document, Layout layout)
            : this(document)
        {
            if (layout == null)
            {
                throw new ArgumentNullException("layout");
            }

            this.layout = layout;
        }

        /// <summary>
        /// Rejects null so that the layout, once set, stays non-null.
        /// </summary>
        public Layout Layout
        {
            get
            {
                return this.layout;
            }

            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }

                this.layout = value;
            }
        }

        #region IFlyweightProvider<CharacterFormatData> Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.characterFormatData;
            }

            set
            {
                // A null value resets to the document's empty format data instead of storing null.
                this.characterFormatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                // New or changed format values are pooled through the document's character format
                // cache.
                return this.Document.FormatCache.CharacterFormatDataCache;
            }
        }

        #endregion

        #region IResolver<CharacterFormatData> Members

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            // Resolution of a character format value is handed to the character format visitor,
            // which walks from this element.
            return CharacterFormatVisitor<U>.TryResolve<U>(this, resolverFunc, out value);
        }

        #endregion

        #region IFormatProvider<CharacterFormatData> Members

        internal CharacterFormat CharacterFormat
        {
            get
            {
                // A new wrapper is created on each read, so changes made through it reach this
                // element's shared format data.
                return new CharacterFormat(this);
            }

            set
            {
                // Assigning null clears formatting back to the cache's empty data, and the
                // revision step below is skipped.
                if (value == (CharacterFormat)null)
                {
                    this.characterFormatData = this.Document.FormatCache.EmptyCharacterFormatData;
                    return;
                }

                // SetOwner writes into the field by reference, which can swap the flyweight for
                // another pooled instance.
                value.SetOwner(this, ref characterFormatData);
                // After new formatting is attached, any existing format revision is pointed back
                // at this element.
                if (CharacterFormatRevision != null)
                {
                    CharacterFormatRevision.RevisedElement = this;
                }
            }
        }

        internal Tracking.CharacterFormatRevision CharacterFormatRevision
        {
            get
            {
                return this.CharacterFormat.FormatRevision;
            }

            set
            {
                if (value == null)
                {
                    this.CharacterFormat.FormatRevision = null;
                    return;
                }

                // Only format-change revisions are accepted; any other type throws before this
                // element or the document is touched.
                if (value.RevisionType != Tracking.RevisionType.FormatChange)
                {
                    throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType.ToString());
                }

                // The revision is tied to this element and its document before it is stored on the
                // character format.
                value.RevisedElement = this;
                value.DocumentModel = this.Document;
                this.CharacterFormat.FormatRevision = value;
            }
        }

        #endregion

        #region PositioningProperties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Layout layout;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Size RenderSize
        {
            get
            {
                // Without a relative size the fixed layout size is used as is; otherwise each
                // dimension is computed from the section's page setup.
                if (this.layout.RelativeSize == null)
                {
                    return this.layout.Size;
                }

                PageSetup ps = this.Section.PageSetup;

                return new Size(this.GetRelativeWidth(ps), this.GetRelativeHeight(ps));
            }
        }

        private double GetRelativeWidth(PageSetup pageSetup)
        {
            HorizontalPosition hsize = this.layout.RelativeSize.Horizontal;
            // A zero or negative factor, or an anchor without a case here, falls back to the fixed
            // width.
            if (hsize.Value > 0)
            {
                double relativeWidth;

                switch (hsize.RelativeTo)
                {
                    case HorizontalPositionAnchor.Page:
                        relativeWidth = pageSetup.PageWidth;
                        break;

                    case HorizontalPositionAnchor.LeftMargin:
                        relativeWidth = pageSetup.PageMargins.Left;
                        break;

                    case HorizontalPositionAnchor.RightMargin:
                        relativeWidth = pageSetup.PageMargins.Right;
                        break;

                    case HorizontalPositionAnchor.Margin:
                        // Width between the margins; for example, a page width of 612 with margins
                        // of 72 and 72 gives 468, and a factor of 0.5 yields 234.
                        relativeWidth = pageSetup.PageWidth - (pageSetup.PageMargins.Left + pageSetup.PageMargins.Right);
                        break;

                    default:
                        return this.layout.Size.Width;
                }

                return relativeWidth * hsize.Value;
            }

            return this.layout.Size.Width;
        }

        private double GetRelativeHeight(PageSetup pageSetup)
        {
            VerticalPosition vsize = this.layout.RelativeSize.Vertical;
            // A zero or negative factor, or an anchor without a case here, falls back to the fixed
            // height.
            if (vsize.Value > 0)
            {
                double relativeHeight;

                switch (vsize.RelativeTo)
                {
                    case VerticalPositionAnchor.Page:
                        relativeHeight = pageSetup.PageHeight;
                        break;

                    case VerticalPositionAnchor.TopMargin:
                        relativeHeight = pageSetup.PageMargins.Top;
                        break;

                    case VerticalPositionAnchor.BottomMargin:
                        relativeHeight = pageSetup.PageMargins.Bottom;
                        break;

                    case VerticalPositionAnchor.Margin:
                        // Height between the top and bottom margins; for example, 792 minus 72 and
                        // 72 gives 648, and a factor of 0.25 yields 162.
                        relativeHeight = pageSetup.PageHeight - (pageSetup.PageMargins.Top + pageSetup.PageMargins.Bottom);
                        break;

                    default:
                        return this.layout.Size.Height;
                }

                return relativeHeight * vsize.Value;
            }

            return this.layout.Size.Height;
        }

        #endregion

        #region DrawingMetadata

        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="DrawingElement"/> is hidden.
        /// </summary>
        /// <value>
        ///     <c>true</c> if the drawing is hidden, <c>false</c> otherwise.
        /// </value>
        public bool Hidden
        {
            get
            {
                // Reading the flag does not create metadata, but setting it always does, through
                // the Metadata getter.
                return this.HasMetadata && this.Metadata.Hidden;
            }

            set
            {
                this.Metadata.Hidden = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DrawingMetadata metadata;

        public DrawingMetadata Metadata
        {
            get
            {
                // Metadata is created on first access, so this getter never returns null.
                if (this.metadata == null)
                {
                    this.metadata = new DrawingMetadata();
                }

                return this.metadata;
            }

            internal set
            {
                this.metadata = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasMetadata
        {
            get
            {
                // Metadata that exists but holds no name, description, title or hidden flag counts
                // as absent.
                return this.metadata != null && !this.metadata.IsEmpty;
            }
        }

        #endregion

        /// <summary>
        /// Creates a copy of this <see cref="DrawingElement"/>.
        /// </summary>
        /// <param name="cloneDescendants">
        ///     Value indicating whether this drawing's descendants must be cloned, too
        /// </param>
        /// <returns>A copy of this <see cref="DrawingElement"/>.</returns>
        public DrawingElement Clone(bool cloneDescendants)
        {
            // The base clone is cast back, so it is expected to produce a drawing of the same
            // kind.
            return (DrawingElement)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Formats this <see cref="DrawingElement"/>.
        /// </summary>
        /// <returns>A <see cref="FormattedDrawingElement"/>.</returns>
        public FormattedDrawingElement FormatDrawing()
        {
            return this.FormatDrawing((PaginatorOptions)null);
        }

        /// <summary>
        /// Formats this <see cref="DrawingElement"/>.
        /// </summary>
        /// <param name="options">An object that represents the settings to use on paginator.</param>
        /// <returns>A <see cref="FormattedDrawingElement"/>.</returns>
        public FormattedDrawingElement FormatDrawing(PaginatorOptions options)
        {
            // The layout size is passed in points, which is its unit for this call.
            return this.FormatDrawing(this.Layout.Size.Width, this.Layout.Size.Height, LengthUnit.Point, options);
        }

        /// <summary>
        /// Formats this <see cref="DrawingElement"/> with the specified size.
        /// </summary>
        /// <param name="width">The width of the drawing.</param>
        /// <param name="height">The height of the drawing.</param>
        /// <param name="unit">The unit of measure for <paramref name="width"/> and <paramref name="height"/> values.</param>
        /// <returns>A <see cref="FormattedDrawingElement"/>.</returns>
        public FormattedDrawingElement FormatDrawing(double width, double height, LengthUnit unit)
        {
            return this.FormatDrawing(width, height, unit, null);
        }

        /// <summary>
        /// Formats this <see cref="DrawingElement"/> with the specified size.
        /// </summary>
        /// <param name="width">The width of the drawing.</param>
        /// <param name="height">The height of the drawing.</param>
        /// <param name="unit">The unit of measure for <paramref name="width"/> and <paramref name="height"/> values.</param>
        /// <param name="options">An object that represents the settings to use on paginator.</param>
        /// <returns>A <see cref="FormattedDrawingElement"/>.</returns>
        public FormattedDrawingElement FormatDrawing(double width, double height, LengthUnit unit, PaginatorOptions options)
        {
            if (options == null)
            {
                // A missing options object is replaced by default paginator options.
                options = new PaginatorOptions();
            }

            if (this.Document == null)
            {
                throw new InvalidOperationException("Drawing cannot be formatted because it doesn't belong to any document.");
            }

            // Preserved drawings are rejected before any formatting work starts.
            if (this is PreservedDrawingElement)
            {
                throw new NotSupportedException("Preserved drawing cannot be formatted.");
            }

            using (RalsaLin.Drawing.FormattedText formattedText = new RalsaLin.Drawing.FormattedText())
            {
                RalsaLin.Drawing.Legacy.TypefaceCache typefaceCache = new RalsaLin.Drawing.Legacy.TypefaceCache(FontSettings.FontsBaseUri, null, null, null);

                // A paginator for the whole owning document supplies the converter and renderer
                // context that is used to format just this drawing.
                DocumentModelPaginator paginator = this.Document.GetPaginator(options, new DocumentProgressTracker(null, this.Document, null, 0), formattedText, false);

                RalsaLin.Document.Rendering.DocumentConverter converter = paginator.GetContext<RalsaLin.Document.Rendering.DocumentConverter>();

                External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawing;
                // The converted drawing object is returned through the out parameter so the
                // formatted result can be located by reference below.
                External.Rendering.DocumentRenderer renderer = new External.Rendering.DocumentRenderer(converter.ConvertDrawing(this, out drawing), typefaceCache, converter.ImageMaxSizeCache, null, null);

                // Formatting borrows the FormattedText of the paginator's renderer; the disposer
                // ends that borrowing when the block exits.
                using (External.Rendering.DocumentRenderer.FormattedTextDisposer fttd = renderer.SetFormattedText(paginator.GetContext<External.Rendering.DocumentRenderer>().FormattedText))
                {
                    renderer.Format();
                }

                // Cleared after formatting so the renderer keeps no reference to the borrowed
                // text.
                renderer.FormattedText = null;

                // The drawing is looked up among the floating drawings of page 1, matching the
                // converted object by reference.
                FormattedDrawingObject formattedDrawing = ((IFloatingDrawingsContainer)renderer.FormattedDocument.GetPageInfo(1)).FloatingDrawings.Find(fdo =>
                {
                    return object.ReferenceEquals(fdo.Drawing, drawing);
                });

                // If the drawing was not laid out on page 1, no result is returned.
                if (formattedDrawing == null)
                {
                    return null;
                }

                // Moving the bounds to the origin makes the drawing render at the top left of its
                // own page.
                formattedDrawing.BoundsTopLeft = new RalsaLin.Drawing.Point();
                TextBox tb = this as TextBox;
                // A text box that resizes to fit its text takes the measured bounds as its size,
                // and only the layout height is written back.
                if (tb != null && tb.TextBoxFormat.AutoFit == TextAutoFit.ResizeShapeToFitText)
                {
                    width = LengthUnitConverter.Convert(formattedDrawing.Bounds.Width, LengthUnit.Point, unit);
                    height = LengthUnitConverter.Convert(formattedDrawing.Bounds.Height, LengthUnit.Point, unit);
                    this.layout.Size = new Size(this.layout.Size.Width, LengthUnitConverter.Convert(height, unit, LengthUnit.Point));
                }

                // These two contexts are checked first by FormattedDrawingElement.GetContext,
                // ahead of the wrapped renderer's own lookup.
                Dictionary<Type, object> contextContainer = new Dictionary<Type, object> 
                { 
                    { typeof(RalsaLin.Document.Rendering.DocumentConverter), converter },
                    { typeof(External.Rendering.DocumentRenderer), renderer },
                };

                // The page size is passed in points whatever unit the caller used.
                return new FormattedDrawingElement(this,
                    new FormattedDrawingObjectRenderer(formattedDrawing,
                        renderer.FormattedDocument.GetFieldInfos(1), renderer,
                        new RalsaLin.Drawing.Size(
                            LengthUnitConverter.Convert(width, unit, LengthUnit.Point),
                            LengthUnitConverter.Convert(height, unit, LengthUnit.Point))), contextContainer);
            }
        }

        #region IDocumentPaginatorSource Members

        IDocumentPaginator IDocumentPaginatorSource.GetDocumentPaginator()
        {
            // Paginating a drawing formats it with default options at its layout size.
            return this.FormatDrawing();
        }

        #endregion
    }
}
