/*
 * Describes one element of a formatted line as a span of paragraph characters, with its kind,
 * baseline origin and position in the line. It fetches its glyph run or embedded object from the
 * owning ITextLine by that position on each access. FlowDirection takes the direction from the
 * glyph run, from the glyphs around an embedded object, or from the paragraph. The debugger view
 * joins the source text with the same details.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Drawing.Text.Formatting
{
    [DebuggerDisplay("{DebuggerDisplay,nq}")]
    internal readonly struct TextLineElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly ITextLine line;

        public int OffsetToFirstChar { get; }
        public int Length { get; }
        public TextLineElementType ElementType { get; }
        public Point BaselineOrigin { get; }
        /// <summary>
        /// Position of this element within its line; Glyphs, EmbeddedObject and the embedded-object
        /// direction lookup all go through it.
        /// </summary>
        internal int Index { get; }

        internal TextLineElement(int offsetToFirstChar, int length, TextLineElementType elementType, Point baselineOrigin, int index, ITextLine line)
        {
            OffsetToFirstChar = offsetToFirstChar;
            Length = length;
            ElementType = elementType;
            BaselineOrigin = baselineOrigin;
            Index = index;
            this.line = line;
        }

        public TextLine Line => line.Line;

        public GlyphRun Glyphs => line.GetGlyphRun(Index);

        public TextLineEmbeddedObject EmbeddedObject => line.GetEmbeddedObject(Index);

        /// <summary>
        /// Embedded objects carry no direction of their own, so they take one from the glyph
        /// elements around them; any other element type falls back to the paragraph's direction.
        /// </summary>
        internal FlowDirection FlowDirection
        {
            get
            {
                switch (ElementType)
                {
                    case TextLineElementType.Glyphs:
                        return Glyphs.Properties.FlowDirection;

                    case TextLineElementType.EmbeddedObject:
                        return EmbeddedObject.ResolveFlowDirection(Line);

                    default:
                        return line.Paragraph.Properties.FlowDirection;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation]
        string DebuggerDisplay
        {
            get
            {
                string text = ToString();

                switch (ElementType)
                {
                    case TextLineElementType.Glyphs:
                        {
                            var glyphs = Glyphs;
                            string chars = new string(glyphs.Characters.ToArray());
                            // When the glyph run's characters differ from the source text, both
                            // are shown as 'source'→'glyph characters'; the origin is printed with
                            // up to three decimals in the invariant culture, followed by
                            // direction, language and typeface.
                            return (text == chars ? string.Format(null, "'{0}'", text) : string.Format(null, "'{0}'→'{1}'", text, chars)) +
                                string.Format(" {0} {1}, {2}, {3}", BaselineOrigin.ToString("0.###", NumberFormatInfo.InvariantInfo), glyphs.Properties.FlowDirection, glyphs.Properties.Language, glyphs.Properties.Font.Face.Typeface);
                        }

                    case TextLineElementType.EmbeddedObject:
                        return string.Format(null, "'{0}' {1} {2}", text, BaselineOrigin.ToString("0.###", NumberFormatInfo.InvariantInfo), EmbeddedObject.ResolveFlowDirection(Line));

                    default:
                        return text;
                }
            }
        }

        /// <summary>
        /// Reads the element's characters straight from the paragraph text, so the span must lie
        /// within it.
        /// </summary>
        public override string ToString() => line.Paragraph.Text.Substring(OffsetToFirstChar, Length);
    }
}
