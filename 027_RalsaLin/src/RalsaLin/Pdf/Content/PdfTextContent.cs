/*
 * Represents one text-showing element: an encoded string, its own text matrix and the format data
 * held by the base element. The rendering matrix is built from font size, horizontal scaling and
 * rise, followed by the text matrix and then the element transform. Bounds maps a box derived from
 * font metrics and the text width through these matrices. The width is cached in DisplacementCache
 * and reset whenever the encoded text changes. Split breaks array-form text at wide gaps into
 * separate elements in the owning collection and removes the original.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using RalsaLin.Collections;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfTextContent : PdfVisualContentElement
    {
        /// <summary>The character that stands for a character code with no Unicode value.</summary>
        internal const char ReplacementCharacter = '\uFFFD';

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfEncodedContentString encodedText;
        /// <summary>
        /// The text matrix of this element, applied before the element transform.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfMatrix textTransform;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DisplacementCache displacement;

        internal PdfTextContent(PdfContentElementCollection collection, PdfContentFormatData formatData, PdfEncodedContentString value)
            : base(collection, formatData) => this.encodedText = value;

        public override PdfContentElementType ElementType => PdfContentElementType.Text;

        /// <summary>
        /// Total advance of the text, computed on first use and then cached.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double Displacement => this.displacement.GetDisplacement(this);

        internal override PdfContentFormatTypes FormatTypes
        {
            get
            {
                var result = PdfContentFormatTypes.Text;
                // The clip variants count the same as their plain modes; any mode not listed
                // leaves only Text, and Device is then not added. For example, FillStrokeClip
                // gives Text, Fill, Stroke and Device.
                switch (this.formatData.Text.RenderingMode)
                {
                    case PdfRenderingMode.Fill:
                    case PdfRenderingMode.FillClip:
                        result |= PdfContentFormatTypes.Fill;
                        break;

                    case PdfRenderingMode.FillStroke:
                    case PdfRenderingMode.FillStrokeClip:
                        result |= PdfContentFormatTypes.Fill | PdfContentFormatTypes.Stroke;
                        break;

                    case PdfRenderingMode.Stroke:
                    case PdfRenderingMode.StrokeClip:
                        result |= PdfContentFormatTypes.Stroke;
                        break;
                }

                if (result != PdfContentFormatTypes.Text)
                {
                    result |= PdfContentFormatTypes.Device;
                }

                return result;
            }
        }

        public PdfEncodedContentString EncodedText
        {
            get => this.encodedText;
            set
            {
                // Empty values are rejected; after the value is stored, the cache is reset so the
                // width is recomputed.
                if (value.IsEmpty)
                {
                    throw new ArgumentException("Value is empty.");
                }

                this.Set(ref this.encodedText, value);
                this.displacement = default(DisplacementCache);
            }
        }

        public PdfMatrix TextTransform
        {
            get => this.textTransform;

            set => this.Set(ref this.textTransform, value);
        }

        /// <summary>
        /// The text origin after the rendering, text and element matrices have all been applied.
        /// </summary>
        public PdfPoint Location => this.TextRenderingTransform.Offset;

        public PdfMatrix TextRenderingTransform
        {
            get
            {
                PdfTextFormatData textFormat = this.formatData.Text;
                double size = textFormat.Size;
                // Scales glyph space by the font size and horizontal scaling and shifts it by the
                // rise; size 12 with scaling 0.5 gives a=6 and d=12.
                var result = new PdfMatrix(
                    size * textFormat.HorizontalScaling, 0,
                    0, size,
                    0, textFormat.Rise);

                // The text matrix is appended first and the element transform last.
                result.Append(ref this.textTransform);
                result.Append(ref this.transform);
                return result;
            }
        }

        public override PdfQuad Bounds
        {
            get
            {
                PdfTextFormatData textFormat = this.formatData.Text;
                double size = textFormat.Size;
                // Same base matrix as TextRenderingTransform, but here the text matrix is applied
                // per point in GetOffset and the element transform to the whole quad at the end.
                var renderingTransform = new PdfMatrix(
                    size * textFormat.HorizontalScaling, 0,
                    0, size,
                    0, textFormat.Rise);

                var quad = new PdfQuad();
                PdfBasicFont font = textFormat.Font;
                PdfFontDescriptor descriptor = font.FontDescriptor;
                // Fonts without a descriptor fall back to a Type 3 font's own box; for other fonts
                // both may be null, and the fallback values below are then used.
                PdfRectangle fontBBox = descriptor != null ? descriptor.FontBBox : (font as PdfType3Font)?.FontBBox;
                // Font metrics are in thousandths of the font size; with size 10, an ascent of 800
                // becomes 8.
                double factor = size * 0.001;
                if (font.IsVerticalWritingMode)
                {
                    // In vertical writing the box spans half the maximum width on each side of the
                    // origin and runs from 0 to the text's displacement.
                    double maxWidth = descriptor?.MaxWidth ?? 0;
                    double displacement = this.Displacement;
                    if (maxWidth == 0)
                    {
                        // With no MaxWidth and no box, 1000 is used; at size 12 this gives 6 on
                        // each side.
                        maxWidth = fontBBox?.Width ?? 1000;
                    }

                    maxWidth *= factor / 2;
                    quad.point0 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(-maxWidth, displacement));
                    quad.point1 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(maxWidth, displacement));
                    quad.point2 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(maxWidth, 0));
                    quad.point3 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(-maxWidth, 0));
                }
                else
                {
                    // Box top and bottom take precedence over descriptor ascent and descent, and 0
                    // is used when neither exists.
                    double ascent = (fontBBox?.Top ?? descriptor?.Ascent ?? 0) * factor;
                    double descent = (fontBBox?.Bottom ?? descriptor?.Descent ?? 0) * factor;
                    double displacement = this.Displacement;

                    quad.point0 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(0, descent));
                    quad.point1 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(displacement, descent));
                    quad.point2 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(displacement, ascent));
                    quad.point3 = GetOffset(renderingTransform, this.textTransform, new PdfPoint(0, ascent));
                }

                // The element transform is applied last to all four corners.
                this.transform.Transform(ref quad);
                return quad;
            }
        }

        internal override PdfContentFormatData ContentFormatData
        {
            set
            {
                // The current font and size are read before the format data is replaced and
                // applied again afterwards, so the element keeps its font.
                PdfBasicFont font = this.formatData.Text.GetFont(out double size);
                base.ContentFormatData = value;
                PdfFormatHelper.SetTextFont(this, font, size, true);
            }
        }

        internal override PdfTextFormatData TextData
        {
            set
            {
                // As with ContentFormatData, the font and size survive the replacement of the text
                // data.
                PdfBasicFont font = this.formatData.Text.GetFont(out double size);
                base.TextData = value;
                PdfFormatHelper.SetTextFont(this, font, size, true);
            }
        }

        /// <summary>
        /// Returns null when no font is set. Otherwise the size is corrected by the text matrix's
        /// vertical-to-horizontal scale ratio, and the sign of the requested size cancels a
        /// negative size. For example, size -10 with horizontal scale 2 and vertical scale 1 gives
        /// factor 1/(-2) = -0.5 and a font size of 5. A NaN or zero size, or a zero scale, keeps
        /// factor 1.
        /// </summary>
        internal override PdfFont TextFont
        {
            get
            {
                PdfTextFormatData textFormatData = this.formatData.Text;
                PdfBasicFont font = textFormatData.Font;
                if (font != null)
                {
                    double requestedSize = textFormatData.Size;
                    double factor = 1;
                    if (!double.IsNaN(requestedSize) && requestedSize != 0)
                    {
                        this.textTransform.CalculateTextFactors(out double horizontalScale, out double verticalScale);
                        if (horizontalScale != 0 && verticalScale != 0)
                        {
                            factor = verticalScale / (Math.Sign(requestedSize) * horizontalScale);
                        }
                    }

                    StyleSimulations simulations = StyleSimulations.None;
                    if (this.formatData.IsBoldSimulated)
                    {
                        simulations |= StyleSimulations.BoldSimulation;
                    }

                    // Bold simulation comes from the format data, italic simulation from an
                    // oblique text matrix.
                    if (this.textTransform.IsObliqueSimulated)
                    {
                        simulations |= StyleSimulations.ItalicSimulation;
                    }

                    return new PdfFont(requestedSize * factor, font.ToFace(simulations, false));
                }

                return null;
            }
        }

        public override string ToString()
        {
            var sb = StringBuilderCache.Acquire(16);
            this.AppendText(sb);
            return StringBuilderCache.ReleaseAndToString(sb);
        }

        private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context) => this.Clone(collection, context);

        /// <summary>
        /// Yields, one by one, the displacement reported by the enumerator for each character; the
        /// enumerator is disposed when iteration ends or is abandoned.
        /// </summary>
        public IEnumerable<double> GetGlyphOffsets()
        {
            using (PdfContentCharEnumerator enumerator = this.encodedText.GetEnumerator(this.formatData.Text, true, false))
            {
                while (enumerator.MoveNext())
                {
                    yield return enumerator.Displacement;
                }
            }
        }

        internal PdfContentCharEnumerator GetEnumerator(bool calculateDisplacements = false, bool calculateUnicode = false) => this.encodedText.GetEnumerator(this.formatData.Text, calculateDisplacements, calculateUnicode);

        internal void AppendText(StringBuilder sb) => this.encodedText.AppendText(this.formatData.Text, sb);

        /// <summary>
        /// Returns the number of new elements, or 0 when the element has no collection, the text is
        /// not an array, or no gap was wide enough.
        /// </summary>
        public int Split()
        {
            if (this.collection == null)
            {
                return 0;
            }

            PdfBasicObject value = this.encodedText.ValueOrEmpty;
            if (value.ObjectType != PdfBasicObjectType.Array)
            {
                return 0;
            }

            int result = 0;
            PdfTextFormatData textFormat = this.formatData.Text;
            double displacement = 0;
            // Accumulated numbers are multiplied by the negated DisplacementFactor before being
            // compared with SpaceDisplacement.
            double factor = -textFormat.DisplacementFactor;
            double minSpaceDisplacement = textFormat.SpaceDisplacement;

            PdfBasicFont font = textFormat.GetFont(out _);
            // Non-simple fonts are cast to PdfType0Font to find their writing direction.
            bool isVertical = !font.IsSimple && ((PdfType0Font)font).IsVerticalWritingMode;
            int itemIndex = 0;
            PdfTextContent element = this;
            // The running text matrix, moved forward past each piece and each gap it splits at.
            PdfMatrix transform = this.textTransform;
            var array = (PdfArray)value;
            for (int i = 0; i < array.Count; i++)
            {
                PdfBasicObject item = array[i];
                switch (item.ObjectType)
                {
                    case PdfBasicObjectType.Number:
                        displacement += ((PdfNumber)item).Value;
                        break;

                    case PdfBasicObjectType.String:
                        // Numbers between strings add up, and the total is checked when the next
                        // string starts.
                        if (displacement != 0)
                        {
                            displacement *= factor;
                            if (displacement > minSpaceDisplacement)
                            {
                                // The piece is taken from itemIndex up to the item before the gap;
                                // when it exists, it becomes a new element after the previous
                                // piece, starting at the running matrix.
                                int length = this.encodedText.GetItemCount(i - 1, itemIndex);
                                if (length > 0)
                                {
                                    // Called before this.formatData is shared with each new
                                    // element.
                                    PdfFormatHelper.CacheFormatData(this);
                                    element = this.collection.AddTextAfter(element, this.encodedText.Substring(itemIndex, length), this.formatData);
                                    element.transform = this.transform;
                                    element.textTransform = transform;
                                    // The running matrix is passed by reference to the new piece's
                                    // AppendDisplacement before the gap translation is added to
                                    // it.
                                    element.encodedText.AppendDisplacement(ref transform, this.formatData.Text);
                                    itemIndex = i;
                                    result++;
                                }

                                // The position still moves by the gap even when no piece was
                                // emitted.
                                if (isVertical)
                                {
                                    transform.TranslateVertical(displacement);
                                }
                                else
                                {
                                    transform.TranslateHorizontal(displacement);
                                }
                            }

                            displacement = 0;
                        }

                        break;
                }
            }

            // itemIndex is above zero only after a split, and then the remaining items become the
            // last element; nothing follows that piece, so no displacement is appended.
            if (itemIndex > 0)
            {
                int length = this.encodedText.GetItemCount(array.Count - 1, itemIndex);
                if (length > 0)
                {
                    PdfFormatHelper.CacheFormatData(this);
                    element = this.collection.AddTextAfter(element, this.encodedText.Substring(itemIndex, length), this.formatData);
                    element.transform = this.transform;
                    element.textTransform = transform;
                    result++;
                }
            }

            // Once pieces exist they replace this element, for example two pieces from an array
            // with one wide gap, and 2 is returned.
            if (result > 0)
            {
                this.collection.Remove(this);
            }

            return result;
        }

        #region internals
        internal PdfTextContent Clone(PdfContentElementCollection collection, PdfCloneContext context)
        {
            // Starts from Initial format data and copies the encoded text and text matrix;
            // CloneMembers copies the rest, and the width cache starts empty.
            var result = new PdfTextContent(collection, PdfContentFormatData.Initial, this.encodedText)
            {
                textTransform = this.textTransform
            };

            result.CloneMembers(this, context);
            return result;
        }
        #endregion internals

        #region privates
        /// <summary>
        /// The matrices are passed by value, so Translate and Append work on copies; the result is
        /// the point's position before the element transform.
        /// </summary>
        private static PdfPoint GetOffset(PdfMatrix textRenderingMatrix, PdfMatrix textTransform, PdfPoint offset)
        {
            textTransform.Translate(offset);
            textRenderingMatrix.Append(ref textTransform);
            return textRenderingMatrix.Offset;
        }

        private struct DisplacementCache
        {
            private PdfTextFormatData textFormat;
            private double displacement;

            /// <summary>
            /// The cached text format is compared by reference; when the element's text format
            /// object differs, the width is marked NaN so it is recalculated.
            /// </summary>
            private void CheckTextFormat(PdfTextContent content)
            {
                if (!ReferenceEquals(this.textFormat, content.formatData.Text))
                {
                    this.displacement = double.NaN;
                    this.textFormat = PdfFormatHelper.GetCachedTextFormatData(content);
                }
            }

            public double GetDisplacement(PdfTextContent content)
            {
                this.CheckTextFormat(content);
                if (double.IsNaN(this.displacement))
                {
                    this.displacement = content.encodedText.CalculateDisplacement(this.textFormat, out _, out _);
                }

                return this.displacement;
            }
        }
        #endregion privates
    }
}
