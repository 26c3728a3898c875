/*
 * Lays text out through a reusable paragraph builder and text formatter, then measures and draws
 * it. Callers run Initialize, which returns a Resetter, then SetProperties, Append and AppendLine
 * as needed, and then Format. Format breaks the built paragraph into lines held in a collection
 * that caches width, height and baseline. Disposing the Resetter clears the builder for the next
 * use, while the formatted lines stay readable. GetOrigin uses the measured size to place the
 * block inside a rectangle, Draw stacks the lines from that origin, and the font package is
 * created on first request and released by Dispose.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Formatting;

namespace RalsaLin.Drawing
{
    sealed class FormattedText : IDisposable, IWpfFontPackageProvider
    {
        /// <summary>
        /// Created in the constructor with this instance passed as its font package provider.
        /// </summary>
        private readonly TextFormatter formatter;
        /// <summary>
        /// Null until first requested through IWpfFontPackageProvider; Dispose releases it and
        /// resets it to null.
        /// </summary>
        private WpfFontPackage fontPackage;
        private readonly TextParagraphBuilder paragraphBuilder = new TextParagraphBuilder();
        private readonly TextLineCollection lines = new TextLineCollection();

        /// <summary>
        /// Caches its measurements on first read, and only Reset clears the caches, not Add. Format
        /// calls Reset before adding lines, so a Width read between Reset and the last Add would
        /// cache a partial value.
        /// </summary>
        private sealed class TextLineCollection : List<TextLine>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private double? width;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private double? height;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private double? baseline;

            public double Width
            {
                get
                {
                    // Widest line: widths 40, 55 and 30 give 55, and an empty collection gives 0.
                    if (this.width == null)
                    {
                        double width = 0;
                        if (this.Count > 0)
                        {
                            width = this[0].Width;
                            for (int i = 1; i < this.Count; i++)
                            {
                                var tmp = this[i].Width;
                                if (tmp > width)
                                {
                                    width = tmp;
                                }
                            }
                        }
                        this.width = width;
                    }
                    return this.width.GetValueOrDefault();
                }
            }

            public double Height
            {
                get
                {
                    if (this.height == null)
                    {
                        double height = 0;
                        // Lines stack with no extra spacing, so the height is the sum of the line
                        // heights.
                        for (int i = 0; i < this.Count; i++)
                        {
                            height += this[i].Height;
                        }
                        this.height = height;
                    }
                    return this.height.GetValueOrDefault();
                }
            }

            public double Baseline
            {
                get
                {
                    if (this.baseline == null)
                    {
                        // The block's baseline is the first line's baseline, or 0 with no lines.
                        this.baseline = this.Count > 0 ? this[0].Baseline : 0;
                    }
                    return this.baseline.GetValueOrDefault();
                }
            }

            /// <summary>
            /// Clears the lines and all three caches so the next read measures again.
            /// </summary>
            public void Reset()
            {
                this.Clear();
                this.width = null;
                this.height = null;
                this.baseline = null;
            }
        }

        /// <summary>
        /// Returned by Initialize so a using block clears the paragraph builder when it ends.
        /// </summary>
        public struct Resetter : IDisposable
        {
            private readonly FormattedText formattedText;

            internal Resetter(FormattedText formattedText)
            {
                this.formattedText = formattedText;
            }

            public void Dispose()
            {
                formattedText.Reset();
            }
        }

        public FormattedText()
        {
            this.formatter = TextFormatter.Create(this, false, double.NaN);
        }

        public double Width => this.lines.Width;

        public double Height => this.lines.Height;

        public double Baseline => this.lines.Baseline;

        /// <summary>
        /// Sets both paragraph-level and text properties but leaves text already in the builder in
        /// place; the builder is cleared only when the returned Resetter is disposed.
        /// </summary>
        public Resetter Initialize(
            ITypeface typeface,
            double size,
            Language language,
            Color color,
            TypographyFeatures typographyFeatures,
            TextDecoration underline = null,
            TextDecoration strikethrough = null,
            FlowDirection flowDirection = FlowDirection.LeftToRight,
            TextAlignment textAlignment = TextAlignment.Left,
            double indent = 0,
            double lineHeight = 0)
        {
            this.paragraphBuilder.SetProperties(
                typeface,
                size,
                language,
                color,
                typographyFeatures,
                underline,
                strikethrough,
                flowDirection,
                textAlignment,
                indent,
                lineHeight);
            return new Resetter(this);
        }

        /// <summary>
        /// Changes only the text-level properties; flow direction, alignment, indent and line
        /// height stay as Initialize set them.
        /// </summary>
        public FormattedText SetProperties(
            ITypeface typeface,
            double size,
            Language language,
            Color color,
            TypographyFeatures typographyFeatures,
            TextDecoration underline,
            TextDecoration strikethrough)
        {
            this.paragraphBuilder.SetTextProperties(typeface, size, language, color, typographyFeatures, underline, strikethrough);
            return this;
        }

        public FormattedText Append(string value)
        {
            this.paragraphBuilder.Append(value);
            return this;
        }

        public FormattedText AppendLine()
        {
            this.paragraphBuilder.AppendLine();
            return this;
        }

        /// <summary>
        /// Each FormatLine call starts at offset i and returns a line whose Length moves i forward,
        /// until the whole paragraph is used. Empty text gives no lines, so Width and Height read
        /// 0.
        /// </summary>
        public FormattedText Format(double maxTextWidth = 0)
        {
            this.lines.Reset();
            var paragraph = this.paragraphBuilder.ToParagraph();
            int i = 0;
            while (i < paragraph.Text.Length)
            {
                var line = this.formatter.FormatLine(paragraph, i, maxTextWidth);
                this.lines.Add(line);
                i += line.Length;
            }
            return this;
        }

        public GlyphRun FormatSingleGlyphRun(
            string text,
            ITypeface typeface,
            double size,
            Language language,
            Color color,
            TypographyFeatures typographyFeatures,
            TextDecoration underline = null,
            TextDecoration strikethrough = null,
            FlowDirection flowDirection = FlowDirection.LeftToRight)
        {
            // The using block clears the builder afterwards, but the formatted lines remain in
            // this instance.
            using (this.Initialize(
                typeface,
                size,
                language,
                color,
                typographyFeatures,
                underline,
                strikethrough,
                flowDirection))
            {
                this.Append(text);
                this.Format();
                // Only the glyph run of the first run on the first line is returned.
                return this.lines[0][0].Glyphs;
            }
        }

        /// <summary>
        /// Alignment is a fraction of the free space in each direction. With X = 10, width 200,
        /// text width 50, scale 2 and alignment.X 0.5, x = 10 + (200 - 100) * 0.5 = 60.
        /// Right-to-left text mirrors the horizontal fraction.
        /// </summary>
        public Point GetOrigin(Rect rectangle, Point alignment, double scale = 1)
        {
            var x = alignment.X;
            if (paragraphBuilder.Properties.FlowDirection == FlowDirection.RightToLeft)
            {
                x = 1 - x;
            }
            return new Point(
                rectangle.X + ((rectangle.Width - (this.Width * scale)) * x),
                rectangle.Y + ((rectangle.Height - (this.Height * scale)) * alignment.Y));
        }

        public void Dispose()
        {
            // The formatter is released first; the font package exists only if it was ever
            // requested.
            this.formatter.Dispose();
            if (this.fontPackage != null)
            {
                this.fontPackage.Dispose();
                this.fontPackage = null;
            }
        }

        public override string ToString() => this.paragraphBuilder.ToString();

        internal void Draw(DrawingContext drawingContext, Point origin, double scale)
        {
            // With scale not equal to 1, a pushed transform scales about the origin and moves
            // there, so lines draw from (0,0) in scaled space and Pop restores the context. At
            // scale 1, lines draw at the origin as given.
            bool scaled = false;
            if (scale != 1)
            {
                scaled = true;
                drawingContext.Push();
                drawingContext.PrependTransform(new Matrix(scale, 0, 0, scale, origin.X, origin.Y));
                origin = new Point(0, 0);
            }
            for (var i = 0; i < this.lines.Count; i++)
            {
                var line = this.lines[i];
                line.Draw(drawingContext, origin);
                // Moves down by each line's height, matching the sum that Height reports.
                origin.Y += line.Height;
            }
            if (scaled)
            {
                drawingContext.Pop();
            }
        }

        /// <summary>
        /// Clears only the paragraph builder, so measurements and drawing still use the last
        /// formatted lines.
        /// </summary>
        private void Reset()
        {
            this.paragraphBuilder.Clear();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        WpfFontPackage IWpfFontPackageProvider.FontPackage => this.fontPackage ?? (this.fontPackage = new WpfFontPackage(false));
    }
}
