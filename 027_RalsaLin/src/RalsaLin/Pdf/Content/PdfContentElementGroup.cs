/*
 * Treats a run of linked content elements, from Start through End inclusive, as a collection that
 * is walked by following each element's Next link. On top of that walk, it classifies the run,
 * finds its first text element, lists the path subpaths that produce output, and splits text into
 * segments. Each segment shares one format and continues the previous text's position. Segmenting
 * works with a PdfTextContentInterpreter, whose end transform and displacement list it updates as
 * it yields.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content
{
    /// <summary>Represents an enumerable collection of <see cref="PdfContentElement"/>s.</summary>
    struct PdfContentElementGroup : IEnumerable<PdfContentElement>
    {
        /// <summary>Gets the first element in the group.</summary>
        public PdfContentElement Start { get; }

        /// <summary>Gets the last element in the group.</summary>
        public PdfContentElement End { get; }

        /// <summary>Initializes a new instance of the <see cref="PdfContentElementGroup"/> class.</summary>
        public PdfContentElementGroup(PdfContentElement start, PdfContentElement end)
        {
            this.Start = start;
            this.End = end;
        }

        /// <summary>Gets the graphics object class these content elements belong to.</summary>
        public PdfContentElementType GraphicsObjectType
        {
            get
            {
                var type = this.Start.ElementType;
                // A mark that starts a run of more than one element is treated as text.
                if (type == PdfContentElementType.Mark && this.End != this.Start)
                    return PdfContentElementType.Text;
                return type;
            }
        }

        /// <summary>Gets the single content element of the group, that is its first element.</summary>
        public PdfContentElement Single
        {
            get { return this.Start; }
        }

        /// <summary>Returns the first text content element in the group.</summary>
        public PdfTextContent FirstText
        {
            get
            {
                // Returns null when the group holds no text element.
                foreach (var element in this)
                {
                    if (element.ElementType == PdfContentElementType.Text)
                        return (PdfTextContent)element;
                }
                return null;
            }
        }

        /// <inheritdoc cref="object.ToString" />
        public override string ToString()
        {
            return this.GraphicsObjectType.ToString();
        }

        /// <summary>Splits the group into segments of consecutive text elements that share their format and follow each other.</summary>
        public IEnumerable<PdfContentElementGroup> GetTextSegments(PdfTextContentInterpreter textInterpreter)
        {
            // State of the segment being built: current is its first text, and isVertical and
            // displacementScale come from its format. Because this is an iterator, the interpreter
            // is updated only as the caller pulls segments.
            bool isVertical = false;
            double displacementScale = 0.0;
            var formatCache = this.Start.content.document.formatCache;
            PdfTextContent current = null;
            foreach (var element in this)
            {
                switch (element.ElementType)
                {
                    case PdfContentElementType.Text:
                        var text = (PdfTextContent)element;

                        // Format data goes through the document's cache before it is compared with
                        // the open segment's format.
                        PdfFormatHelper.CacheFormatData(text, ref text.formatData, formatCache);

                        if (current != null)
                        {
                            double displacement;
                            // A text joins the open segment only when its format matches and the
                            // end transform reaches the text's transform by a move along the
                            // writing direction.
                            if (text.formatData == current.formatData && textInterpreter.endTransform.TryGetDisplacement(ref text.textTransform, isVertical, out displacement))
                            {
                                if (isVertical)
                                    textInterpreter.endTransform.TranslateVertical(displacement);
                                else
                                    textInterpreter.endTransform.TranslateHorizontal(displacement);
                                // With size 12 and HorizontalScaling 1, displacementScale is -1000
                                // / 12, so a gap of 0.6 is stored as -50.
                                textInterpreter.displacements.Add(displacement * displacementScale);
                            }
                            else
                            {
                                // Otherwise the open segment ends just before this text, which
                                // then starts a new segment below.
                                yield return new PdfContentElementGroup(current, text.Previous);
                                current = null;
                            }
                        }
                        if (current == null)
                        {
                            var formatData = text.formatData.Text;

                            // No font, an unknown or zero size, or a horizontal font with zero
                            // HorizontalScaling would leave displacementScale undefined, so such a
                            // text becomes a group of its own. When the earlier checks pass, the
                            // condition also sets isVertical from the font.
                            if (formatData.Font == null || double.IsNaN(formatData.Size) || formatData.Size == 0.0
                                || !((isVertical = formatData.Font.IsVerticalWritingMode) || formatData.HorizontalScaling != 0.0))
                            {
                                textInterpreter.Reset(ref text.textTransform);
                                textInterpreter.isEndTransformValid = text.encodedText.AppendDisplacement(ref textInterpreter.endTransform, text.formatData.Text);
                                yield return new PdfContentElementGroup(text, text);
                                // This break leaves the switch, not the loop, so the next element
                                // is still examined.
                                break;
                            }

                            // Converts a distance in text space into thousandths of the font size,
                            // negated as TJ numbers are; for horizontal text, the horizontal
                            // scaling is also divided out.
                            displacementScale = -1000.0 / formatData.Size;
                            if (!isVertical)
                                displacementScale /= formatData.HorizontalScaling;
                            current = text;
                            textInterpreter.Reset(ref current.textTransform);
                        }

                        // Moves the end transform past this text. If its displacement can't be
                        // fully computed, the segment closes with this text and the end transform
                        // is marked invalid.
                        if (!text.encodedText.AppendDisplacement(ref textInterpreter.endTransform, text.formatData.Text))
                        {
                            textInterpreter.isEndTransformValid = false;
                            yield return new PdfContentElementGroup(current, text);
                            current = null;
                        }
                        break;
                    case PdfContentElementType.Mark:
                        // A mark ends any open segment and is always yielded alone.
                        if (current != null)
                        {
                            yield return new PdfContentElementGroup(current, element.Previous);
                            current = null;
                        }
                        yield return new PdfContentElementGroup(element, element);
                        break;
                    // Other element types neither close nor start a segment, so an open segment's
                    // range can include them.
                    default:
                        break;
                }
            }
            if (current != null)
            {
                // A segment still open at the end runs to the group's End.
                yield return new PdfContentElementGroup(current, this.End);
            }
        }

        /// <summary>Returns the subpaths of the group's path elements that produce output.</summary>
        public IEnumerable<PdfSubpath> GetSubpaths()
        {
            // Each element is cast to a path, so the group must contain path elements only.
            foreach (PdfPathContent path in this)
            {
                foreach (var subpath in path.Subpaths)
                {
                    if (subpath.HasOutput)
                    {
                        yield return subpath;
                    }
                }
            }
        }

        /// <summary>Returns an enumerator that iterates through the collection.</summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        /// <summary>Provides an enumerator that iterates through a <see cref="PdfContentElementGroup"/>.</summary>
        public struct Enumerator : IEnumerator<PdfContentElement>
        {
            private readonly PdfContentElementGroup group;
            private PdfContentElement next;
            private PdfContentElement current;

            internal Enumerator(PdfContentElementGroup group)
            {
                this.group = group;
                // next is read one step ahead of current.
                this.next = this.group.Start;
                this.current = null;
            }

            /// <summary>Gets the element in the collection at the current position of the enumerator.</summary>
            public PdfContentElement Current
            {
                get { return this.current; }
            }

            /// <summary>Advances the enumerator to the next element of the group.</summary>
            public bool MoveNext()
            {
                // The first call returns Start, since current begins null; enumeration stops once
                // End has been returned.
                if (this.current != this.group.End)
                {
                    this.current = this.next;
                    this.next = this.current.Next;
                    return true;
                }
                else
                {
                    return false;
                }
            }

            /// <summary>Sets the enumerator to its initial position, which is before the first element in the group.</summary>
            public void Reset()
            {
                this.next = this.group.Start;
                this.current = null;
            }

            public void Dispose() { }

            object IEnumerator.Current
            {
                get { return this.Current; }
            }
        }

        IEnumerator<PdfContentElement> IEnumerable<PdfContentElement>.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
    }
}
