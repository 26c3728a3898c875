using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Collections;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Legacy;
using RalsaLin.Office.Document.Utilities.WordMl;
using RalsaLin.Office.Document.Utilities.Flyweight;

using External.Rendering;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.Shapes;

using RalsaLin.Office.Pagination;
using RalsaLin.Office.Pagination.Serialization;
using RalsaLin.Office.Web;

namespace RalsaLin.Office.Document.Drawing
{
    /// <summary>
    //   Contains different types of brush used for filling drawing's objects and properties of that filling types.
    /// </summary>
    public class Brush
    {
        /// <summary>
        ///   Indicate what filling type is used for filling shape or line.
        /// </summary>
        /// <remarks>
        ///   Every brush class derived from the <see cref="Brush" /> class should have it's own <see cref="BrushType" /> value.
        /// </remarks>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal BrushType BrushType { get; private set; }

        /// <summary>
        ///   Owner element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IFillableElement Parent { get; set; }

        /// <summary>
        /// Each instance records its fill kind for its whole lifetime. A different fill kind means
        /// a new Brush object, never a change to this one.
        /// </summary>
        internal Brush(BrushType brushType)
        {
            this.BrushType = brushType;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual Color PrimaryColor
        {
            get
            {
                // Only brushes that are not empty take their colour from the owner's default. An
                // empty brush, or one with no owner, reports Color.Empty.
                return
                    this.BrushType != BrushType.Empty ? Parent != null ? Parent.DefaultColor : Color.Empty : Color.Empty;
            }
        }

        /// <summary>
        ///   Gets whether current brush specified empty brush or not.
        /// </summary>
        public bool IsEmpty
        {
            get
            {
                return this.BrushType == BrushType.Empty;
            }
        }

        #region Public methods

        /// <summary>
        ///   Specifies solid color brush as a filling type.
        /// </summary>
        /// <param name="color"> Solid color brush color. </param>
        /// <returns> <see cref="SolidColorBrush" /> instance. </returns>
        /// <remarks>
        ///   After calling this method, the DrawingElement filling type will be assigned value <see cref="BrushType.SolidColor" />.
        ///   If the filling type of this shape or line was assigned non possible value (<see cref="BrushType.SolidColor" />)
        ///   then the method returns the new <see cref="SolidColorBrush" /> instance
        ///   which should be used for assigning corresponding value to shape or line filling type.
        /// </remarks>
        public SolidColorBrush SetSolid(Color color)
        {
            return SetSolid(color, 255);
        }

        /// <summary>
        ///   Specifies solid color brush as a filling type.
        /// </summary>
        /// <param name="color"> Solid color brush color. </param>
        /// <param name="opacity"> The opacity is a byte value between 0 and 255. </param>
        /// <returns> <see cref="SolidColorBrush" /> instance. </returns>
        /// <remarks>
        ///   After calling this method, the DrawingElement filling type will be assigned value <see cref="BrushType.SolidColor" />.
        ///     If the filling type of this shape or line was assigned non possible value (<see cref="BrushType.SolidColor" />)
        ///     then the method returns the new <see cref="SolidColorBrush" /> instance
        ///     which should be used for assigning corresponding value to shape or line filling type.
        ///   Opacity value ranges from 0 - fully transparent and 255 - no transparency (opaque color).
        /// </remarks>
        public SolidColorBrush SetSolid(Color color, byte opacity)
        {
            // An opacity of 255 leaves the colour untouched. Lower values rebuild it with that
            // alpha.
            if (opacity < 255)
            {
                //unfortunately only 32-bit ARGB colors can participate in alpha blending, thus create new color with alpha channel
                color = new Color(opacity, color);
            }
            // A brush that is already solid is reused in place. Any other kind is replaced by a
            // fresh SolidColorBrush that is attached to the owner, so callers must keep using the
            // returned instance.
            SolidColorBrush brush = this.BrushType == BrushType.SolidColor ? (SolidColorBrush)this : new SolidColorBrush();
            // A detached brush has no owner to update. The new brush is returned but stays
            // unattached.
            if ((object)brush != (object)this && Parent != null)
            {
                Parent.Fill = brush;
            }

            brush.Color = color;
            return brush;
        }

        /// <summary>
        ///   Specifies empty brush as a filling type.
        /// </summary>
        /// <returns> <see cref="Brush" /> instance. </returns>
        /// <remarks>
        ///   After calling this method, the DrawingElement filling type will be assigned value <see cref="BrushType.Empty" />.
        ///   If the filling type of this shape or line was assigned non possible value (<see cref="BrushType.Empty" />)
        ///   then the method returns the new <see cref="Brush" /> instance
        ///   which should be used for assigning corresponding value to shape or line filling type .
        /// </remarks>
        public Brush SetEmpty()
        {
            // Uses the same swap pattern as SetSolid. An empty brush returns itself, otherwise a
            // new empty brush replaces this one on the owner.
            Brush brush = this.BrushType == BrushType.Empty ? this : new Brush(BrushType.Empty);

            if ((object)brush != (object)this && Parent != null)
            {
                Parent.Fill = brush;
            }

            return brush;
        }

        /// <summary>
        ///   Specifies default fill.
        /// </summary>
        /// <returns> <see cref="Brush" /> instance. </returns>
        /// <remarks>
        ///   After calling this method, the DrawingElement filling type will be assigned value <see cref="BrushType.Default" />.
        ///   If the filling type of this shape or line was assigned non possible value (<see cref="BrushType.Empty" />)
        ///   then the method returns the new <see cref="Brush" /> instance
        ///   which should be used for assigning corresponding value to shape or line filling type .
        /// </remarks>
        public Brush SetDefault()
        {
            // The returned brush is the one now assigned to the owner. This brush stays unchanged,
            // and its owner no longer refers to it.
            Brush brush = this.BrushType == BrushType.Default ? this : new Brush(BrushType.Default);

            if ((object)brush != (object)this && Parent != null)
            {
                Parent.Fill = brush;
            }

            return brush;
        }

        #endregion

        #region ICloneableElement Members

        internal virtual Brush Clone()
        {
            // Copies only the fill kind. Parent is not copied, so the clone starts detached.
            return new Brush(BrushType);
        }

        #endregion

        #region Overrides

        /// <summary>
        ///   Returns a <see cref="string" /> that represents the current <see cref="Brush" /> object.
        /// </summary>
        /// <returns>
        ///   A <see cref="string" /> that represents the current <see cref="Brush" /> object.
        /// </returns>
        public sealed override string ToString()
        {
            return ToStringCore();
        }

        /// <summary>
        ///   Returns a string that represents the current object.
        /// </summary>
        /// <returns>
        ///   A string that represents the current object.
        /// </returns>
        protected virtual string ToStringCore()
        {
            return String.Format(CultureInfo.InvariantCulture, "BrushType = {0}, PrimaryColor = {{{1}}}", this.BrushType, PrimaryColor);
        }

        #endregion
    }

    /// <summary>
    /// Drawing collection that also carries layout data for its drawings.
    /// </summary>
    internal class DrawingCollection : ElementCollection<DrawingElement>
    {
        internal DrawingCollection(Element parent) : base(parent) { }
        internal LayoutData LayoutData { get; set; }
    }

    /// <summary>
    ///   Represents an object from drawing layer.
    /// </summary>
    public abstract class DrawingElement : Inline, IDocumentPaginatorSource, IFormatProvider<CharacterFormatData>
    {
        private CharacterFormatData characterFormatData;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Layout layout;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DrawingMetadata metadata;

        /// <summary>
        /// Starts from the cache's shared empty format data so that the formatting state is never
        /// null.
        /// </summary>
        internal DrawingElement(DocumentModel document)
            : base(document)
        {
            this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
        }

        internal DrawingElement(DocumentModel document, Layout layout)
            : this(document)
        {
            if (layout == null)
            {
                throw new System.ArgumentNullException("layout");
            }
            this.layout = layout;
        }

        internal object Tag { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.characterFormatData;
            }
            set
            {
                // Assigning null restores the shared empty instance instead of storing null.
                this.characterFormatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return this.Document.FormatCache.CharacterFormatDataCache;
            }
        }

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return CharacterFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        internal CharacterFormat CharacterFormat
        {
            set
            {
                // Clearing the format drops any attached revision, because that revision lives in
                // the format data.
                if (value == (CharacterFormat)null)
                {
                    this.characterFormatData = Document.FormatCache.EmptyCharacterFormatData;
                    return;
                }
                // After the owner is set, the revision is pointed back at this element so it
                // tracks the element that now holds the format.
                value.SetOwner(this, ref characterFormatData);
                if (CharacterFormatRevision != null)
                {
                    CharacterFormatRevision.RevisedElement = this;
                }
            }

            get
            {
                return new CharacterFormat(this);
            }
        }

        internal CharacterFormatRevision CharacterFormatRevision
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
                // Only format-change revisions are accepted here. Other revision types throw
                // before any state changes.
                if (value.RevisionType != RevisionType.FormatChange)
                {
                    throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType);
                }

                value.RevisedElement = this;
                value.DocumentModel = this.Document;

                this.CharacterFormat.FormatRevision = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Size RenderSize
        {
            get
            {
                // Without a relative size, the stored absolute layout size is used. Otherwise each
                // dimension is derived from the section's page setup.
                if (this.layout.RelativeSize == null)
                {
                    return this.layout.Size;
                }

                PageSetup pageSetup = Section.PageSetup;

                return new Size(GetRelativeWidth(pageSetup), GetRelativeHeight(pageSetup));
            }
        }

        /// <summary>
        ///   Gets the drawing's layout associated with this drawing.
        /// </summary>
        public Layout Layout { get { return layout; } set { if (value == null) throw new ArgumentNullException("value"); layout = value; } }

        /// <summary>
        ///   Gets/Sets whether the drawing is hidden.
        /// </summary>
        public bool Hidden { get { return HasMetadata ? Metadata.Hidden : false; } set { Metadata.Hidden = value; } }

        /// <summary>
        ///   Gets/Sets metadata about this the element.
        /// </summary>
        /// <remarks>
        ///   Metadata is preserved across open/save cycles, even if the SDK doesn't support them - or more specifically, if
        ///   support is not yet available.
        /// </remarks>
        public DrawingMetadata Metadata
        {
            // Metadata is created on first read, so reading Metadata (and setting Hidden)
            // allocates it. HasMetadata avoids that allocation.
            get { return metadata ?? (metadata = new DrawingMetadata()); }
            internal set { metadata = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasMetadata { get { return metadata != null && !metadata.IsEmpty; } }

        /// <summary>
        ///   Clones this drawing object.
        /// </summary>
        /// <param name="cloneDescendants">
        ///   If true, then additionally all the descendants of this element are cloned as well.
        /// </param>
        /// <returns>
        ///   The equivalent element of the drawing object.
        /// </returns>
        public new DrawingElement Clone(bool cloneDescendants)
        {
            return (DrawingElement)base.Clone(cloneDescendants);
        }

        #region Layout

        /// <summary>
        ///   Formats the drawing with default options.
        /// </summary>
        /// <returns>
        ///   A <see cref="FormattedDrawingElement" /> representing the results of the formatting of
        ///   the <see cref="DrawingElement" /> which the method is called on.
        /// </returns>
        /// <remarks>
        ///   This method converts the drawing to the visual representation. The method rasterizes the line drawings when
        ///   this drawing data is rendered. For samples on how to use this method to convert a drawing into visual and rendering
        ///   the visual formats, see the "Serialization Support" topic.
        /// </remarks>
        public FormattedDrawingElement FormatDrawing()
        {
            return FormatDrawing(null);
        }

        /// <summary>
        ///   Formats the drawing with the provided formatting settings.
        /// </summary>
        /// <param name="options">
        ///   The <see cref="PaginatorOptions" /> used to specify the format used by FormatDrawing.
        /// </param>
        /// <returns>
        ///   A <see cref="FormattedDrawingElement" /> representing the results of the formatting of
        ///   the <see cref="DrawingElement" /> which the method is called on.
        /// </returns>
        /// <remarks>
        ///   This method converts the drawing to the visual representation. The method rasterizes the line drawings when
        ///   this drawing data is rendered. For samples on how to use this method to convert a drawing into visual and rendering
        ///   the visual formats, see the "Serialization Support" topic.
        /// </remarks>
        public FormattedDrawingElement FormatDrawing(PaginatorOptions options)
        {
            // Uses the layout size, which is treated as points.
            return FormatDrawing(this.Layout.Size.Width, this.Layout.Size.Height, LengthUnit.Point, options);
        }

        /// <summary>
        ///   Formats the drawing with provided width and height in the given length unit.
        /// </summary>
        /// <param name="width"> Width for the formatted drawing. </param>
        /// <param name="height"> Height for the formatted drawing. </param>
        /// <param name="unit"> Length units of width and height parameters. </param>
        /// <returns>
        ///   A <see cref="FormattedDrawingElement" /> representing the results of the formatting of
        ///   the <see cref="DrawingElement" /> which the method is called on.
        /// </returns>
        /// <remarks>
        ///   This method converts the drawing to the visual representation. The method rasterizes the line drawings when
        ///   this drawing data is rendered. For samples on how to use this method to convert a drawing into visual and rendering
        ///   the visual formats, see the "Serialization Support" topic.
        /// </remarks>
        public FormattedDrawingElement FormatDrawing(double width, double height, LengthUnit unit)
        {
            return FormatDrawing(width, height, unit, null);
        }

        /// <summary>
        ///   Formats the drawing with provided <see cref="PaginatorOptions" /> by using
        ///   the provided width and height in the given length unit.
        /// </summary>
        /// <param name="width"> Width for the formatted drawing. </param>
        /// <param name="height"> Height for the formatted drawing. </param>
        /// <param name="unit"> Length units of width and height parameters. </param>
        /// <param name="options"> The <see cref="PaginatorOptions" /> used to specify the format used by FormatDrawing. </param>
        /// <returns>
        ///   A <see cref="FormattedDrawingElement" /> representing the results of the formatting of
        ///   the <see cref="DrawingElement" /> which the method is called on.
        /// </returns>
        /// <remarks>
        ///   This method converts the drawing to the visual representation. The method rasterizes the line drawings when
        ///   this drawing data is rendered. For samples on how to use this method to convert a drawing into visual and rendering
        ///   the visual formats, see the "Serialization Support" topic.
        /// </remarks>
        public FormattedDrawingElement FormatDrawing(double width, double height, LengthUnit unit, PaginatorOptions options)
        {
            External.Rendering.DocumentObjectModel.Shapes.DrawingObject target;

            // Options, the owning document and the drawing kind are checked before any rendering
            // objects are created.
            if (options == null) options = new PaginatorOptions();

            if (Document == null)
                throw new InvalidOperationException("Drawing cannot be formatted because it doesn't belong to any document.");
            if (this is PreservedDrawingElement)
                throw new NotSupportedException("Preserved drawing cannot be formatted.");

            using (var formattedText = new RalsaLin.Office.Drawing.FormattedText())
            {
                var typefaceCache = new TypefaceCache(FontSettings.FontsBaseUri, null, null, null);

                // Formats the drawing through a throw-away document paginator, then keeps only the
                // drawing found on page 1.
                var paginator = Document.GetPaginator(null, new DocumentProgressTracker(null, Document, null, 0), formattedText, false);
                var converter = paginator.GetContext<DocumentConverter>();
                var renderer = new External.Rendering.DocumentRenderer(
                        converter.ConvertDrawing(this, out target),
                        typefaceCache, converter.ImageMaxSizeCache, null, null);
                // The paginator's formatted text is attached only while formatting runs and is
                // detached afterwards. Later rendering attaches it again when needed.
                using (renderer.SetFormattedText(paginator.GetContext<External.Rendering.DocumentRenderer>().FormattedText))
                {
                    renderer.Format();
                }
                renderer.FormattedText = null;

                // The drawing is matched by reference to the object that the converter produced
                // for this element.
                FormattedDrawingObject drawingObject = ((IFloatingDrawingsContainer)renderer.FormattedDocument.GetPageInfo(1)).FloatingDrawings
                    .Find(new Predicate<FormattedDrawingObject>(fdo => (object)fdo.Drawing == (object)target));

                // Returns null, not an exception, when the converted drawing does not appear on
                // page 1.
                if (drawingObject == null) return null;

                // Moves the drawing to the origin so the result covers only the drawing, not its
                // place on the page.
                drawingObject.BoundsTopLeft = new RalsaLin.Office.Drawing.Point(); // zeroing left top coordinates

                TextBox textBox = this as TextBox;
                // For auto-fitting text boxes, the laid-out bounds replace the requested size, and
                // the element's layout height is updated as a side effect. Only the height is
                // written back, in points, and the width stays unchanged.
                if (textBox != null && textBox.TextBoxFormat.AutoFit == TextAutoFit.ResizeShapeToFitText)
                {
                    width = drawingObject.Bounds.Width;
                    height = drawingObject.Bounds.Height;
                    layout.Size = new Size(layout.Size.Width, LengthUnitConverter.Convert(height, unit, LengthUnit.Point));
                }

                // These contexts are served to later save, print and Content calls ahead of the
                // inner renderer's own contexts.
                var contextContainer = new Dictionary<Type, object>() { 
                    { typeof(DocumentConverter), converter }, 
                    { typeof(External.Rendering.DocumentRenderer), renderer } };
                return new FormattedDrawingElement(this, new FormattedDrawingObjectRenderer(drawingObject,
                    renderer.FormattedDocument.GetFieldInfos(1), renderer,
                    new RalsaLin.Office.Drawing.Size(LengthUnitConverter.Convert(width, unit, LengthUnit.Point), LengthUnitConverter.Convert(height, unit, LengthUnit.Point))),
                    contextContainer);

            }
        }

        #endregion

        #region Utility

        private double GetRelativeWidth(PageSetup pageSetup)
        {
            HorizontalPosition width = layout.RelativeSize.Horizontal;

            // A zero or negative relative value falls back to the absolute width. For example, 0.5
            // relative to a 612pt page gives 306pt.
            if (width.Value > 0)
            {
                double pageWidth;
                switch (width.RelativeTo)
                {
                    case HorizontalPositionAnchor.Page:
                        pageWidth = pageSetup.PageWidth;
                        break;
                    case HorizontalPositionAnchor.LeftMargin:
                        pageWidth = pageSetup.PageMargins.Left;
                        break;
                    case HorizontalPositionAnchor.RightMargin:
                        pageWidth = pageSetup.PageMargins.Right;
                        break;
                    case HorizontalPositionAnchor.Margin:
                        // Margin means the text area: 612 − (72 + 72) = 468pt.
                        pageWidth = pageSetup.PageWidth - (pageSetup.PageMargins.Left + pageSetup.PageMargins.Right);
                        break;
                    default:
                        // Other anchors have no page measure here, so the absolute width is used.
                        return layout.Size.Width;
                }
                return pageWidth * width.Value;
            }

            return layout.Size.Width;
        }

        private double GetRelativeHeight(PageSetup pageSetup)
        {
            VerticalPosition height = layout.RelativeSize.Vertical;

            if (height.Value > 0)
            {
                double pageHeight;
                switch (height.RelativeTo)
                {
                    case VerticalPositionAnchor.Page:
                        pageHeight = pageSetup.PageHeight;
                        break;
                    case VerticalPositionAnchor.TopMargin:
                        pageHeight = pageSetup.PageMargins.Top;
                        break;
                    case VerticalPositionAnchor.BottomMargin:
                        pageHeight = pageSetup.PageMargins.Bottom;
                        break;
                    case VerticalPositionAnchor.Margin:
                        pageHeight = pageSetup.PageHeight - (pageSetup.PageMargins.Top + pageSetup.PageMargins.Bottom);
                        break;
                    default:
                        return layout.Size.Height;
                }
                // For example, 0.25 relative to a 792pt page height gives 198pt. Anchors not
                // listed use the absolute height.
                return pageHeight * height.Value;
            }

            return layout.Size.Height;
        }

        #endregion

        #region IDocumentPaginatorSource Members

        IDocumentPaginator IDocumentPaginatorSource.GetDocumentPaginator()
        {
            return this.FormatDrawing();
        }

        #endregion
    }

    /// <summary>
    ///   Represent the drawing's metadata.
    /// </summary>
    public sealed class DrawingMetadata
    {
        /// <summary>
        ///   Gets or sets the name of a drawing.
        /// </summary>
        /// <value> The name of the drawing. </value>
        public string Name { get; set; }

        /// <summary>
        ///   Gets or sets the description of a drawing.
        /// </summary>
        /// <value> The description of the drawing. </value>
        public string Description { get; set; }

        /// <summary>
        ///   Gets or sets the title of a drawing.
        /// </summary>
        /// <value> The title of the drawing. </value>
        public string Title { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool Hidden { get; set; }

        internal DrawingMetadata() { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty { get { return string.IsNullOrEmpty(Name) && string.IsNullOrEmpty(Description) && string.IsNullOrEmpty(Title) && !Hidden; } }

        internal DrawingMetadata Clone()
        {
            return
                new DrawingMetadata
                {
                    Name = Name,
                    Description = Description,
                    Title = Title,
                    Hidden = Hidden
                };
        }

        /// <summary>
        ///   Returns a string that represents the current object.
        /// </summary>
        /// <returns>
        ///   /// A string that represents the current object.
        /// </returns>
        public override string ToString()
        {
            return String.Format(CultureInfo.InvariantCulture,
                                 "Name = {0}, Description = {1}, Title = {2}",
                                 Name, Description, Title);
        }
    }

    /// <summary>
    ///   This class is designed to provide &quot;easy&quot; way to save the formatted floating drawing and print it.
    /// </summary>
    /// <remarks>
    ///   Formatted drawing element has <see cref="IDocumentPaginator" /> member implements all the methods for formatted drawing rendering.
    ///   <see cref="FormattedDrawingElement" /> class simplifies <see cref="IDocumentPaginator" /> usage by saving/printing it just with simple calls.
    /// </remarks>
    public sealed class FormattedDrawingElement : IDocumentPaginator
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DrawingElement source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDocumentPaginator impl;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Dictionary<Type, object> contextContainer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private System.Windows.FrameworkElement content;

        /// <summary>
        /// Wraps the inner paginator and keeps the source element for paginator Source and print
        /// title, plus the contexts to serve first.
        /// </summary>
        internal FormattedDrawingElement(DrawingElement source, IDocumentPaginator impl, Dictionary<Type, object> contextContainer)
        {
            this.source = source;
            this.impl = impl;
            this.contextContainer = contextContainer;
        }

        /// <summary>
        ///   Gets formatted drawing width.
        /// </summary>
        public double Width { get { return impl.GetPageSize(0).Width; } }

        /// <summary>
        ///   Gets formatted drawing height.
        /// </summary>
        public double Height { get { return impl.GetPageSize(0).Height; } }

        /// <summary>
        ///   Gets <see cref="System.Windows.FrameworkElement" /> representation of the formatted drawing.
        /// </summary>
        /// <remarks>
        ///   This property is designed for backward compatibility.
        ///   On conceptual level is really not good way to work with documents in the WPF application.
        /// </remarks>
        public System.Windows.FrameworkElement Content
        {
            get
            {
                // The visual is built once and cached. Later changes are not reflected.
                if (content == null)
                {
                    // Formatted text is detached while the visual is built.
                    using (this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
                    {
                        content = WpfWriter.GetPageVisualHostContainer(this, 0, new WpfDrawingRendererContext(new BitmapCache(1d, null, BitmapProcessor.Default), false, false, false));
                    }
                }
                return content;
            }
        }

        #region Save/Print methods

        /// <summary>
        ///   Saves a formatted floating drawing to the <see cref="Stream" /> with the specified options.
        /// </summary>
        /// <param name="stream"> The <see cref="Stream" /> where the formatted drawing is saved. </param>
        /// <param name="options"> The <see cref="T:RalsaLin.Office.SaveOptions" /> indicating the saved format and preserved metadata. </param>
        /// <exception cref="ArgumentException"> If the passed <see cref="T:RalsaLin.Office.SaveOptions" /> is null. </exception>
        /// <exception cref="ArgumentException"> If the passed <see cref="Stream" /> is null. </exception>
        public void Save(Stream stream, SaveOptions options)
        {
            (options ?? throw new ArgumentNullException("options")).Save(this, stream ?? throw new ArgumentNullException("stream"), false);
            // The stream is rewound after writing so it can be read from the start. Streams that
            // cannot seek are left at their end.
            if (stream.CanSeek)
                stream.Position = 0;
        }

        /// <summary>
        ///   Saves a formatted floating drawing to the specified third party compatible format at the specified path.
        /// </summary>
        /// <param name="path"> The path of the result file relative to the context path. </param>
        /// <param name="options"> The <see cref="T:RalsaLin.Office.SaveOptions" /> indicating the saved format and preserved metadata. </param>
        /// <exception cref="ArgumentException"> If the passed <see cref="T:RalsaLin.Office.SaveOptions" /> is null. </exception>
        /// <exception cref="ArgumentException"> If the passed path is null or empty. </exception>
        public void Save(string path, SaveOptions options)
        {
            // File.Create overwrites any existing file at that path.
            using (var stream = File.Create(path))
                Save(stream, options);
        }

        /// <summary>
        ///   Saves a formatted floating drawing to the specified third party compatible format at the specified path.
        /// </summary>
        /// <param name="path"> The path of the result file relative to the context path. </param>
        /// <exception cref="ArgumentException"> If the passed path is null or empty. </exception>
        public void Save(string path)
        {
            // The output format is chosen from the file extension.
            Save(path, SaveOptions.FromFilePath(path));
        }

        /// <summary>
        ///   Saves a formatted floating drawing to the HttpResponse.
        /// </summary>
        /// <param name="httpResponse"> The HttpResponse. </param>
        /// <param name="fileName"> The file name which will be send to browser. </param>
        /// <exception cref="ArgumentException"> If the passed HttpResponse is null. </exception>
        public void Save(object httpResponse, string fileName)
        {
            Save(httpResponse, fileName, SaveOptions.FromFilePath(fileName));
        }

        /// <summary>
        ///   Saves a formatted floating drawing to the HttpResponse with the specified save options.
        /// </summary>
        /// <param name="httpResponse"> The HttpResponse. </param>
        /// <param name="fileName"> The file name which will be send to browser. </param>
        /// <param name="options"> The <see cref="T:RalsaLin.Office.SaveOptions" /> indicating the saved format and preserved metadata. </param>
        /// <exception cref="ArgumentException"> If the passed <see cref="T:RalsaLin.Office.SaveOptions" /> is null. </exception>
        /// <exception cref="ArgumentException"> If the passed HttpResponse is null. </exception>
        public void Save(object httpResponse, string fileName, SaveOptions options)
        {
            // Options may be null here. The content type is then null, no memory copy is made, and
            // the stream overload throws when it is called.
            AspNetHelper.Save(httpResponse, fileName, options, options != null ? options.ContentType : null, options != null ? options.CopyToMemoryStream : false, new Action<Stream, SaveOptions>(Save));
        }

        /// <summary>
        ///   Prints a formatted floating drawing to the default printer by using the <see cref="PrintOptions" /> provided during its formatting.
        /// </summary>
        public void Print()
        {
            Print(null);
        }

        /// <summary>
        ///   Prints a formatted floating drawing to the specified printer by using the <see cref="PrintOptions" /> provided during its formatting.
        /// </summary>
        /// <param name="printerName"> The name of the printer the drawing will be printed on. </param>
        public void Print(string printerName)
        {
            Print(printerName, null);
        }

        /// <summary>
        ///   Prints a formatted floating drawing to the specified printer with the specified print options.
        /// </summary>
        /// <param name="printerName"> The name of the printer the drawing will be printed on. </param>
        /// <param name="options"> The <see cref="PrintOptions" /> used for the printing operation. </param>
        /// <exception cref="InvalidOperationException"> If the passed printerName is null or empty or the printer is not connected. </exception>
        /// <exception cref="InvalidOperationException"> Printing operation can not be performed. </exception>
        public void Print(string printerName, PrintOptions options)
        {
            WpfInterop.VerifyWpfUsage(true);
            // Null options fall back to defaults. WPF usage is verified before any printing
            // starts.
            PrintWithWpf(printerName, options ?? new PrintOptions());
        }

        private void PrintWithWpf(string printerName, PrintOptions options)
        {
            using (this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
                new WpfPrintQueueWriter(options.PrintTicket, new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor, null, BitmapProcessor.Default),
                    false, false, false), source.Metadata.Title ?? "Drawing").Write(this, printerName, null);
        }

        #endregion

        #region IDocumentPaginator implementation

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source
        {
            get { return source; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IDocumentPaginator.PageCount
        {
            get { return impl.PageCount; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties
        {
            get { return impl.Properties; }
        }

        RalsaLin.Office.Drawing.Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            return impl.GetPageSize(pageNumber);
        }

        RalsaLin.Office.Drawing.Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            return impl.GetPageContentPadding(pageNumber, rendererContext);
        }

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            impl.RenderPage(pageNumber, targetSurface, rendererContext);
        }

        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            return impl.GetPageSetup(pageNumber, currentPageSetup);
        }

        object IDocumentPaginator.GetContext(Type contextType)
        {
            object value;
            // Contexts captured during formatting take precedence. Other context types are
            // forwarded to the inner paginator.
            if (contextContainer == null || !contextContainer.TryGetValue(contextType, out value))
            {
                return impl.GetContext(contextType);
            }
            return value;
        }

        #endregion
    }
}
