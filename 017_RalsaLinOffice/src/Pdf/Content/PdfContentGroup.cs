/*
 * Holds an ordered collection of child content elements as one group with its own transform, and
 * derives the group's bounds from its visual children. Each formatting setter stores the value on
 * the group and then pushes it to every direct visual child; nested groups pass it on through the
 * same overrides. The Draw methods build new elements from text, images, annotations, pages or
 * quads, usually inside a fresh child group placed after a chosen element. The geometry queries
 * walk all nested elements with their accumulated transforms, descending into form contents when
 * asked.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Matrices;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal class PdfContentGroup : PdfVisualContentElement
    {
        /// <summary>
        /// Creates the group with its owning collection and initial format data, and gives it an
        /// empty child collection owned by this group.
        /// </summary>
        internal PdfContentGroup(PdfContentElementCollection collection, PdfContentFormatData formatData)
            : base(collection, formatData)
        {
            // The collection is given this group as owner, so elements added through it become
            // children of this group.
            this.Elements = new PdfContentElementCollection(this);
        }
        public override PdfContentElementType ElementType { get { return PdfContentElementType.Group; } }
        /// <summary>
        /// Computes an axis-aligned box around all visual children after mapping each child's
        /// bounds through this group's own transform. For example, under an identity transform,
        /// children spanning (0,0)-(10,5) and (20,-3)-(25,2) yield left 0, bottom -3, right 25, top
        /// 5.
        /// </summary>
        public override PdfQuad Bounds
        {
            get
            {
                // The extremes start at the opposite ends of the double range, so the first visual
                // child always replaces all four.
                double left = double.MaxValue;
                double bottom = double.MaxValue;
                double right = double.MinValue;
                double top = double.MinValue;
                // Non-visual children have no bounds and are skipped.
                foreach (PdfContentElement element in this.Elements)
                    if (element.IsVisual)
                    {
                        PdfQuad elementBounds = ((PdfVisualContentElement)element).Bounds;
                        // The child's bounds are in the group's inner coordinates; the group
                        // transform moves them into the coordinates of the group's own container.
                        this.transform.Transform(ref elementBounds);
                        double elementLeft = elementBounds.Left, elementBottom = elementBounds.Bottom,
                            elementRight = elementBounds.Right, elementTop = elementBounds.Top;
                        if (elementLeft < left) left = elementLeft;
                        if (elementBottom < bottom) bottom = elementBottom;
                        if (elementRight > right) right = elementRight;
                        if (elementTop > top) top = elementTop;
                    }
                // If no visual child was found, left is still double.MaxValue, and a default quad
                // is returned instead of an inverted box. Otherwise the corners go
                // counter-clockwise from bottom-left.
                return left == double.MaxValue ? default(PdfQuad) :
                    new PdfQuad(new PdfPoint(left, bottom), new PdfPoint(right, bottom), new PdfPoint(right, top), new PdfPoint(left, top));
            }
        }
        /// <summary>
        /// Children in drawing order; the Draw methods insert new groups into this collection.
        /// </summary>
        public PdfContentElementCollection Elements { get; }
        internal override PdfContentFormatTypes FormatTypes { get { return PdfContentFormatTypes.None; } }
        /// <summary>
        /// The base value is stored and cached first, and only then is this group's own format data
        /// passed to each visual child, so children receive the state after caching.
        /// </summary>
        internal override PdfContentFormatData ContentFormatData { set { base.ContentFormatData = value; PdfFormatHelper.CacheFormatData(this); this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfContentFormatData val) { visual.ContentFormatData = val; }, this.formatData); } }
        /// <summary>
        /// The Fill, Stroke, Text and device data setters pass the children the data cached for
        /// this group by PdfFormatHelper, not the incoming value.
        /// </summary>
        internal override PdfFillFormatData FillData { set { base.FillData = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfFillFormatData val) { visual.FillData = val; }, PdfFormatHelper.GetCachedFillFormatData(this)); } }
        /// <summary>
        /// The individual format property setters below share one pattern. They set the base value,
        /// then assign the same value to each direct visual child, and a child group repeats this
        /// for its own children.
        /// </summary>
        internal override bool FillIsApplied { get { return base.FillIsApplied; } set { base.FillIsApplied = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.FillIsApplied = val; }, value); } }
        internal override PdfColor FillColor { get { return base.FillColor; } set { base.FillColor = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfColor val) { visual.FillColor = val; }, value); } }
        internal override double FillOpacity { get { return base.FillOpacity; } set { base.FillOpacity = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.FillOpacity = val; }, value); } }
        internal override PdfFillRule FillRule { get { return base.FillRule; } set { base.FillRule = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfFillRule val) { visual.FillRule = val; }, value); } }
        internal override PdfStrokeFormatData StrokeData { set { base.StrokeData = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfStrokeFormatData val) { visual.StrokeData = val; }, PdfFormatHelper.GetCachedStrokeFormatData(this)); } }
        internal override bool StrokeIsApplied { get { return base.StrokeIsApplied; } set { base.StrokeIsApplied = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.StrokeIsApplied = val; }, value); } }
        internal override PdfColor StrokeColor { get { return base.StrokeColor; } set { base.StrokeColor = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfColor val) { visual.StrokeColor = val; }, value); } }
        internal override double StrokeOpacity { get { return base.StrokeOpacity; } set { base.StrokeOpacity = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.StrokeOpacity = val; }, value); } }
        internal override double StrokeWidth { get { return base.StrokeWidth; } set { base.StrokeWidth = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.StrokeWidth = val; }, value); } }
        internal override PdfLineCap StrokeLineCap { get { return base.StrokeLineCap; } set { base.StrokeLineCap = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfLineCap val) { visual.StrokeLineCap = val; }, value); } }
        internal override PdfLineJoin StrokeLineJoin { get { return base.StrokeLineJoin; } set { base.StrokeLineJoin = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfLineJoin val) { visual.StrokeLineJoin = val; }, value); } }
        internal override double StrokeMiterLimit { get { return base.StrokeMiterLimit; } set { base.StrokeMiterLimit = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.StrokeMiterLimit = val; }, value); } }
        internal override PdfLineDashPattern StrokeDashPattern { get { return base.StrokeDashPattern; } set { base.StrokeDashPattern = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfLineDashPattern val) { visual.StrokeDashPattern = val; }, value); } }
        internal override bool StrokeIsAdjusted { get { return base.StrokeIsAdjusted; } set { base.StrokeIsAdjusted = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.StrokeIsAdjusted = val; }, value); } }
        internal override PdfTextFormatData TextData { set { base.TextData = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfTextFormatData val) { visual.TextData = val; }, PdfFormatHelper.GetCachedTextFormatData(this)); } }
        internal override bool TextIsFilled { get { return base.TextIsFilled; } set { base.TextIsFilled = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.TextIsFilled = val; }, value); } }
        internal override bool TextIsStroked { get { return base.TextIsStroked; } set { base.TextIsStroked = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.TextIsStroked = val; }, value); } }
        internal override bool TextIsClipped { get { return base.TextIsClipped; } set { base.TextIsClipped = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.TextIsClipped = val; }, value); } }
        /// <summary>
        /// Sets the font on the group, then applies the same font and size to each visual child.
        /// </summary>
        internal override void TextSetFont(PdfBasicFont font, double size)
        {
            base.TextSetFont(font, size);
            // The font and size are packed into one pair because SetForEachVisual carries only a
            // single value to its action.
            var value = new KeyValuePair<PdfBasicFont, double>(font, size);
            this.SetForEachVisual(delegate(PdfVisualContentElement visual, KeyValuePair<PdfBasicFont, double> val) { visual.TextSetFont(val.Key, val.Value); }, value);
        }
        internal override double TextCharacterSpacing { get { return base.TextCharacterSpacing; } set { base.TextCharacterSpacing = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.TextCharacterSpacing = val; }, value); } }
        internal override double TextWordSpacing { get { return base.TextWordSpacing; } set { base.TextWordSpacing = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.TextWordSpacing = val; }, value); } }
        internal override double TextHorizontalScaling { get { return base.TextHorizontalScaling; } set { base.TextHorizontalScaling = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.TextHorizontalScaling = val; }, value); } }
        internal override double TextLeading { get { return base.TextLeading; } set { base.TextLeading = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.TextLeading = val; }, value); } }
        internal override double TextRise { get { return base.TextRise; } set { base.TextRise = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.TextRise = val; }, value); } }
        internal override bool TextKnockout { get { return base.TextKnockout; } set { base.TextKnockout = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.TextKnockout = val; }, value); } }
        internal override bool ClipIsApplied { get { return base.ClipIsApplied; } set { base.ClipIsApplied = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.ClipIsApplied = val; }, value); } }
        internal override PdfFillRule ClipRule { get { return base.ClipRule; } set { base.ClipRule = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfFillRule val) { visual.ClipRule = val; }, value); } }
        internal override PdfDeviceIndependentFormatData DeviceIndependentData { set { base.DeviceIndependentData = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfDeviceIndependentFormatData val) { visual.DeviceIndependentData = val; }, PdfFormatHelper.GetCachedDeviceIndependentFormatData(this)); } }
        internal override PdfColorRenderingIntent DeviceIndependentRenderingIntent { get { return base.DeviceIndependentRenderingIntent; } set { base.DeviceIndependentRenderingIntent = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfColorRenderingIntent val) { visual.DeviceIndependentRenderingIntent = val; }, value); } }
        internal override PdfBasicObject DeviceIndependentBlendMode { get { return base.DeviceIndependentBlendMode; } set { base.DeviceIndependentBlendMode = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfBasicObject val) { visual.DeviceIndependentBlendMode = val; }, value); } }
        internal override PdfBasicObject DeviceIndependentSoftMask { get { return base.DeviceIndependentSoftMask; } set { base.DeviceIndependentSoftMask = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfBasicObject val) { visual.DeviceIndependentSoftMask = val; }, value); } }
        internal override bool DeviceIndependentAlphaSource { get { return base.DeviceIndependentAlphaSource; } set { base.DeviceIndependentAlphaSource = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.DeviceIndependentAlphaSource = val; }, value); } }
        internal override PdfName DeviceIndependentBlackPointCompensation { get { return base.DeviceIndependentBlackPointCompensation; } set { base.DeviceIndependentBlackPointCompensation = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfName val) { visual.DeviceIndependentBlackPointCompensation = val; }, value); } }
        internal override PdfDeviceDependentFormatData DeviceDependentData { set { base.DeviceDependentData = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfDeviceDependentFormatData val) { visual.DeviceDependentData = val; }, PdfFormatHelper.GetCachedDeviceDependentFormatData(this)); } }
        internal override bool DeviceDependentOverprintFill { get { return base.DeviceDependentOverprintFill; } set { base.DeviceDependentOverprintFill = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.DeviceDependentOverprintFill = val; }, value); } }
        internal override bool DeviceDependentOverprintStroke { get { return base.DeviceDependentOverprintStroke; } set { base.DeviceDependentOverprintStroke = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, bool val) { visual.DeviceDependentOverprintStroke = val; }, value); } }
        internal override int DeviceDependentOverprintMode { get { return base.DeviceDependentOverprintMode; } set { base.DeviceDependentOverprintMode = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, int val) { visual.DeviceDependentOverprintMode = val; }, value); } }
        internal override PdfBasicObject DeviceDependentBlackGeneration { get { return base.DeviceDependentBlackGeneration; } set { base.DeviceDependentBlackGeneration = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfBasicObject val) { visual.DeviceDependentBlackGeneration = val; }, value); } }
        internal override PdfBasicObject DeviceDependentUndercolorRemoval { get { return base.DeviceDependentUndercolorRemoval; } set { base.DeviceDependentUndercolorRemoval = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfBasicObject val) { visual.DeviceDependentUndercolorRemoval = val; }, value); } }
        internal override PdfBasicObject DeviceDependentTransfer { get { return base.DeviceDependentTransfer; } set { base.DeviceDependentTransfer = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfBasicObject val) { visual.DeviceDependentTransfer = val; }, value); } }
        internal override PdfBasicObject DeviceDependentHalftone { get { return base.DeviceDependentHalftone; } set { base.DeviceDependentHalftone = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfBasicObject val) { visual.DeviceDependentHalftone = val; }, value); } }
        internal override PdfPoint? DeviceDependentHalftoneOrigin { get { return base.DeviceDependentHalftoneOrigin; } set { base.DeviceDependentHalftoneOrigin = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, PdfPoint? val) { visual.DeviceDependentHalftoneOrigin = val; }, value); } }
        internal override double DeviceDependentFlatness { get { return base.DeviceDependentFlatness; } set { base.DeviceDependentFlatness = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.DeviceDependentFlatness = val; }, value); } }
        internal override double DeviceDependentSmoothness { get { return base.DeviceDependentSmoothness; } set { base.DeviceDependentSmoothness = value; this.SetForEachVisual(delegate(PdfVisualContentElement visual, double val) { visual.DeviceDependentSmoothness = val; }, value); } }
        /// <summary>
        /// Lazily yields each element of type TVisualElement at any depth, together with its bounds
        /// mapped through the transforms accumulated from the starting transform. With
        /// includeForms, the contents of form elements are searched as well, using the form's
        /// transform combined with the enclosing one. A null or empty filter accepts every element
        /// type.
        /// </summary>
        internal IEnumerable<KeyValuePair<TVisualElement, PdfQuad>> GetVisualElementsAndBounds<TVisualElement>(PdfMatrix transform = default(PdfMatrix), bool includeForms = true, params PdfContentElementType[] filterElementTypes)
            where TVisualElement : PdfVisualContentElement
        {
            // The enumerator supplies the transform in effect for each element it reaches, so the
            // type is used directly instead of a plain foreach.
            PdfContentElementCollection.AllEnumerator enumerator = this.Elements.All(transform).GetEnumerator();
            while (enumerator.MoveNext())
            {
                var visualElement = enumerator.Current as TVisualElement;
                if (visualElement != null && (filterElementTypes == null || filterElementTypes.Length == 0 || Array.IndexOf(filterElementTypes, visualElement.ElementType) >= 0))
                {
                    // Bounds are read from the element in its own coordinates and then mapped into
                    // the caller's space by the enumerator's transform.
                    PdfQuad elementBounds = visualElement.Bounds;
                    PdfMatrix elementTransform = enumerator.Transform;
                    elementTransform.Transform(ref elementBounds);
                    yield return new KeyValuePair<TVisualElement, PdfQuad>(visualElement, elementBounds);
                }
                // A form element can be yielded itself if it matches, and its inner elements
                // follow right after it. The recursion is passed the same filter and flag, so
                // forms nested inside forms are reached too.
                if (includeForms && enumerator.Current is PdfFormContent formElement && formElement.Content is PdfContent formContent)
                    using (var formEnumerator = formContent.GetVisualElementsAndBounds<TVisualElement>(formElement.GetTransform(enumerator.Transform), includeForms, filterElementTypes).GetEnumerator())
                        while (formEnumerator.MoveNext())
                            yield return formEnumerator.Current;
            }
        }
        /// <summary>
        /// Outlines the bounds of the matching nested elements with dashed strokes, using one
        /// colour per element type. The outlines are added as new groups at the end of this group.
        /// </summary>
        internal void DrawBounds(PdfMatrix transform = default(PdfMatrix), bool includeForms = true, params PdfContentElementType[] filterElementTypes)
        {
            // With no filter, six element types are outlined.
            if (filterElementTypes == null || filterElementTypes.Length == 0)
                filterElementTypes = new PdfContentElementType[]
                {
                    PdfContentElementType.Text, PdfContentElementType.Path, PdfContentElementType.Image,
                    PdfContentElementType.Form, PdfContentElementType.Shading, PdfContentElementType.Group
                };
            // One list per filter entry, so quads are grouped by the position of their element
            // type in the filter.
            var quads = new List<PdfQuad>[filterElementTypes.Length];
            for (int i = 0; i < quads.Length; i++)
                quads[i] = new List<PdfQuad>();
            // All bounds are collected before any drawing starts. DrawQuads adds elements to this
            // group, and the lazy enumeration must not see the collection change while it runs.
            foreach (KeyValuePair<PdfVisualContentElement, PdfQuad> pair in this.GetVisualElementsAndBounds<PdfVisualContentElement>(transform, includeForms, filterElementTypes))
                quads[Array.IndexOf(filterElementTypes, pair.Key.ElementType)].Add(pair.Value);
            // Six colours, matching the size of the default filter.
            var pageColors = new PdfColor[] { PdfColors.Red, PdfColors.Green, PdfColors.Blue, PdfColor.FromRgb(1, 1, 0), PdfColor.FromRgb(1, 0, 1), PdfColor.FromRgb(0, 1, 1) };
            for (int i = 0; i < quads.Length; i++)
            {
                List<PdfQuad> quadList = quads[i];
                // Types with no matching elements get no path.
                if (quadList.Count > 0)
                {
                    PdfStrokeFormat strokeFormat = this.DrawQuads(quadList).Format.Stroke;
                    strokeFormat.DashPattern = PdfLineDashPatterns.Dash;
                    // The colour is picked by the element type's numeric value, not by its
                    // position in the filter.
                    strokeFormat.Color = pageColors[(int)filterElementTypes[i]];
                }
            }
        }
        [System.Reflection.Obfuscation]
        internal IEnumerable<PdfQuad> GetTextBounds(PdfMatrix transform = default(PdfMatrix))
        {
            foreach (KeyValuePair<PdfTextContent, PdfQuad> pair in this.GetVisualElementsAndBounds<PdfTextContent>(transform))
            {
                yield return pair.Value;
            }
        }
        [System.Reflection.Obfuscation]
        internal PdfPathContent DrawQuads(IEnumerable<PdfQuad> quads)
        {
            var subpaths = new List<PdfSubpath>();
            // Each quad becomes a closed subpath: it starts at point0, draws lines to point1,
            // point2 and point3, and closes back to point0.
            foreach (PdfQuad quad in quads)
                subpaths.Add(new PdfSubpath() { IsClosed = true, StartPoint = quad.point0, Segments = { new PdfLineSegment(quad.point1), new PdfLineSegment(quad.point2), new PdfLineSegment(quad.point3) } });
            return this.Elements.AddGroup().Elements.AddPath(subpaths, PdfRenderingModes.Stroke);
        }
        /// <summary>
        /// Draws the text translated to origin, after the current last element. For example, origin
        /// (10,20) gives the matrix (1,0,0,1,10,20).
        /// </summary>
        public void DrawText(PdfFormattedText formattedText, PdfPoint origin)
        {
            this.DrawText(formattedText, new PdfMatrix(1, 0, 0, 1, origin.X, origin.Y), Elements.Last as PdfContentElement);
        }
        public void DrawText(PdfFormattedText formattedText, PdfMatrix transform)
        {
            this.DrawText(formattedText, transform, Elements.Last as PdfContentElement);
        }
        /// <summary>
        /// Draws text so that it ends up at position zIndex among the children. zIndex may range
        /// from 0 to Count, and Count means it is appended at the end.
        /// </summary>
        internal void DrawText(PdfFormattedText formattedText, PdfMatrix transform, int zIndex)
        {
            if (formattedText == null)
                throw new ArgumentNullException(nameof(formattedText));
            if (zIndex < 0 || zIndex > this.Elements.Count)
                throw new ArgumentOutOfRangeException(nameof(zIndex), Messages.ArgumentOutOfRange(0, "PdfContentGroup.Elements.Count (" + this.Elements.Count + ")"));
            // The index is turned into the element the text should follow. Before the first
            // element there is none, so the text goes into a new group placed in front of it.
            if (zIndex == 0 && this.Elements.Count > 0)
            {
                this.Elements.AddGroup(this.Elements.First).DrawText(formattedText, transform, (PdfContentElement)null);
                return;
            }
            // Any other index picks the element just before the slot. For example, with three
            // children and zIndex 2, the text follows Elements[1].
            PdfContentElement previousElement = zIndex == this.Elements.Count ? this.Elements.Last : this.Elements[zIndex - 1];
            this.DrawText(formattedText, transform, previousElement);
        }
        /// <summary>
        /// Places text after previousElement, or at the start of the collection when
        /// previousElement is null. Identity and translation transforms are turned into an origin
        /// in this group; any other transform gets a new child group that carries it.
        /// </summary>
        internal void DrawText(PdfFormattedText formattedText, PdfMatrix transform, PdfContentElement previousElement)
        {
            PdfPoint origin; PdfContentElementCollection collection;
            switch (transform.type)
            {
                // The text builder receives a point raised by the text's Height above the
                // requested position.
                case PdfMatrixTypes.Identity:
                    var height = formattedText.Height;
                    origin = new PdfPoint(0, height);
                    collection = this.Elements;
                    break;
                case PdfMatrixTypes.Translation:
                    // The translation is folded into the origin, so no extra group is needed. For
                    // example, offset (50,100) with height 20 gives origin (50,120).
                    origin = new PdfPoint(transform.offsetX, transform.offsetY + formattedText.Height);
                    collection = this.Elements;
                    break;
                default:
                    origin = new PdfPoint(0, formattedText.Height);
                    PdfContentGroup childGroup;
                    // The new child group is placed after previousElement if there is one,
                    // otherwise it is appended at the end.
                    collection = (childGroup = previousElement != null ? this.Elements.AddGroupAfter(previousElement) : this.Elements.AddGroup()).Elements;
                    childGroup.transform = transform;
                    // The new group is empty, so the text starts at its beginning rather than
                    // after an element of this collection.
                    previousElement = null;
                    break;
            }
            // The text elements are built into the chosen collection after previousElement.
            content.TextBuilder.Append(formattedText, origin, collection, previousElement);
        }
        /// <summary>
        /// Draws one formatted line after the current last element. As with formatted text, the
        /// line's Height is added to the origin's Y before it is handed to the builder.
        /// </summary>
        public void DrawText(PdfFormattedTextLine formattedTextLine, PdfPoint origin)
        {
            if (formattedTextLine == null)
                throw new ArgumentNullException(nameof(formattedTextLine));
            var line = formattedTextLine.line; var previousElement = Elements.Last as PdfContentElement;
            // previousElement is passed by reference, so the builder can move it along as it adds
            // elements.
            content.TextBuilder.Append(line, new Drawing.Point(origin.X, origin.Y + line.Height), this.Elements, ref previousElement);
        }
        public void DrawImage(PdfImage image, PdfPoint origin)
        {
            // Without an explicit size, the image's own size is used. A null image gives a default
            // size here and is then rejected by the internal overload.
            this.DrawImage(image, origin, image?.Size ?? default(PdfSize));
        }
        public void DrawImage(PdfImage image, PdfPoint origin, PdfSize size)
        {
            // The matrix scales the image to size and moves it to origin. For example, 200x100 at
            // (10,20) gives (200,0,0,100,10,20).
            this.DrawImage(image, new PdfMatrix(size.Width, 0, 0, size.Height, origin.X, origin.Y), Elements.Last as PdfContentElement);
        }
        public void DrawImage(PdfImage image, PdfMatrix transform)
        {
            this.DrawImage(image, transform, Elements.Last as PdfContentElement);
        }
        /// <summary>
        /// Puts the image alone in a new group after previousElement, or at the end when
        /// previousElement is null, with initial format data and the given transform.
        /// </summary>
        internal void DrawImage(PdfImage image, PdfMatrix transform, PdfContentElement previousElement)
        {
            if (image == null)
                throw new ArgumentNullException(nameof(image));
            (previousElement == null ? this.Elements.AddGroup() : this.Elements.AddGroupAfter(previousElement)).Elements
                .AddImage((PdfImage)image.CloneIfNeeded(content.document), PdfContentFormatData.Initial, false).transform = transform;
        }
        public void DrawAnnotation(Annotations.PdfAnnotation annotation)
        {
            this.DrawAnnotation(annotation, PdfMatrix.Identity);
        }
        public void DrawAnnotation(Annotations.PdfAnnotation annotation, PdfMatrix transform)
        {
            this.DrawAnnotation(annotation, transform, PdfOutputDeviceType.Screen, Elements.Last as PdfContentElement);
        }
        /// <summary>
        /// Draws the annotation's appearance as a form in a new group, but only when the annotation
        /// is visible on the given output device. Invisible annotations add nothing.
        /// </summary>
        internal void DrawAnnotation(Annotations.PdfAnnotation annotation, PdfMatrix transform, PdfOutputDeviceType outputDevice, PdfContentElement previousElement)
        {
            if (annotation == null)
                throw new ArgumentNullException(nameof(annotation));
            // The appearance is updated before visibility is checked, so the check and the drawn
            // form use the current appearance.
            annotation.Appearance.Update(false);
            if (annotation.IsVisible(outputDevice, out var rotateApplied, out var appearance, out var appearanceBoundingBox, out var appearanceMatrix))
            {
                // When the visibility check reports rotation and the annotation has a page, the
                // page's normalized rotation turns the transform around the top-left corner of the
                // appearance bounding box. A zero rotation is skipped.
                if (rotateApplied && annotation.Page != null)
                {
                    var rotate = PdfMatrix.GetNormalizedRotate(annotation.Page.Rotate);
                    if (rotate != 0)
                        transform.Rotate(rotate, appearanceBoundingBox.Left, appearanceBoundingBox.Top);
                }
                var formMatrix = appearance.Transform;
                // The appearance transform is computed from the bounding box and matrix, and the
                // form's own matrix is passed by reference. The result is then prepended to the
                // transform built so far.
                var appearanceTransform = Annotations.PdfAppearance.ComputeTransform(appearanceBoundingBox, appearanceMatrix, ref formMatrix);
                transform.Prepend(ref appearanceTransform);
                (previousElement == null ? this.Elements.AddGroup() : this.Elements.AddGroupAfter(previousElement)).Elements
                    .AddForm(appearance.CloneIfNeeded(content.document), PdfContentFormatData.Initial).transform = transform;
            }
        }
        /// <summary>
        /// Draws the whole page as a form in a new group appended at the end of this group.
        /// </summary>
        internal void DrawPage(PdfPage page, PdfMatrix transform, PdfOutputDeviceType outputDevice = PdfOutputDeviceType.Screen)
        {
            this.DrawPage(page, transform, outputDevice, null);
        }
        /// <summary>
        /// Converts the page to a form within this content's document and places it after
        /// previousElement, or at the end when previousElement is null.
        /// </summary>
        void DrawPage(PdfPage page, PdfMatrix transform, PdfOutputDeviceType outputDevice, PdfContentElement previousElement)
        {
            if (page == null)
                throw new ArgumentNullException(nameof(page));
            (previousElement == null ? this.Elements.AddGroup() : this.Elements.AddGroupAfter(previousElement)).Elements
                .AddForm(page.ConvertToForm(content.document), (PdfContentElement)null).transform = transform;
        }
        /// <summary>
        /// Returns the children's text in logical order, not in drawing order.
        /// </summary>
        public override string ToString()
        {
            return new PdfLogicalOrderTextExtractor(this.Elements).GetText();
        }
        /// <summary>
        /// Applies the action to direct visual children only. Non-visual children are skipped, and
        /// deeper levels are reached through the child groups' own overrides.
        /// </summary>
        void SetForEachVisual<T>(Action<PdfVisualContentElement, T> action, T value)
        {
            foreach (var element in this.Elements)
                if (element.IsVisual)
                    action.Invoke((PdfVisualContentElement)element, value);
        }
        /// <summary>
        /// Cloning always goes through Clone, so copies of a group keep their children.
        /// </summary>
        private protected sealed override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context)
        {
            return this.Clone(collection, context);
        }
        /// <summary>
        /// Builds a copy inside the given collection: a new group with initial format data, then a
        /// clone of each child in order, and finally CloneMembers with this group as the source.
        /// </summary>
        internal PdfContentGroup Clone(PdfContentElementCollection collection, PdfCloneContext context)
        {
            var root = new PdfContentGroup(collection, PdfContentFormatData.Initial);
            foreach (PdfContentElement element in Elements)
                root.Elements.AddNewClone(element, context);
            root.CloneMembers(this, context);
            return root;
        }
    }
}
