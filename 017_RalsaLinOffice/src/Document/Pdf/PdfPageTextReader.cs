/*
 * Converts the text on one PDF page into floating text boxes that are inserted as paragraphs right
 * after the paragraph standing for that page. Reading runs in two passes. CreateBlocks walks the
 * page content tree, skips text it cannot map, and gives each kept text piece bounds and an
 * optional web link. AddToBlocks groups the pieces into lines and the lines into blocks. AddTexts
 * then builds one paragraph per block, holding a text box with one paragraph per line, and sets
 * runs, hyperlinks, fonts and underlines from what the drawing reader found. Embedded OpenType
 * font data is written into the shared embeddedFonts dictionary, which is keyed by font name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Fonts;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Text.FontPrograms;
using RalsaLin.Office.Document.StyleImplementation;
using PdfText = RalsaLin.Office.Pdf.Text;
using RalsaLin.Office.Document.Pdf;

namespace RalsaLin.Office.Document.Pdf
{
    /// <summary>
    /// Instances live only for one Read call, so blocks and spaceWidthCache never carry over
    /// between pages.
    /// </summary>
    internal class PdfPageTextReader
    {
        private readonly PdfPage page;
        private readonly Paragraph pageParagraph;
        /// <summary>
        /// Shared with the caller and filled by StoreFont; an entry per font name collects regular,
        /// bold, italic and bold-italic font bytes.
        /// </summary>
        private readonly IDictionary<string, FontInfo> embeddedFonts;
        /// <summary>
        /// Supplies the potential underlines found among the page's paths; texts are offered to
        /// them while reading and looked up again when formatting.
        /// </summary>
        private readonly PdfPageDrawingReader drawingReader;
        /// <summary>
        /// Blocks in creation order; AddToBlocks scans them in this order, so earlier blocks win
        /// when a text could join several.
        /// </summary>
        private readonly IList<Block> blocks = new List<Block>();
        /// <summary>
        /// Space widths measured by GetSpaceWidth, so each font is measured once per page.
        /// </summary>
        private readonly IDictionary<PdfFont, double> spaceWidthCache = new Dictionary<PdfFont, double>();

        private DocumentModel Document => this.pageParagraph.Document;

        private PdfPageTextReader(
            PdfPage page, Paragraph pageParagraph, IDictionary<string, FontInfo> embeddedFonts, PdfPageDrawingReader drawingReader)
        {
            this.page = page;
            this.pageParagraph = pageParagraph;
            this.embeddedFonts = embeddedFonts;
            this.drawingReader = drawingReader;
        }

        public static void Read(
            PdfPage page, Paragraph paragraph, IDictionary<string, FontInfo> embeddedFonts, PdfPageDrawingReader drawingReader)
        {
            new PdfPageTextReader(page, paragraph, embeddedFonts, drawingReader).Read();
        }

        /// <summary>
        /// Grouping must finish before any paragraph is built, because a later text can still join
        /// an earlier line or block.
        /// </summary>
        private void Read()
        {
            this.CreateBlocks();
            this.AddTexts();
        }

        private void CreateBlocks()
        {
            // Split text elements first
            foreach (PdfTextContent textContent in this.page.Content.Elements.All().Where(element => element is PdfTextContent).ToList())
            {
                textContent.Split();
            }

            // Starts the recursive walk with the page transform as the outer transform.
            this.Read(this.page.Content.Elements, this.page.Transform);
        }

        private void Read(PdfContentElementCollection elements, PdfMatrix transform)
        {
            // Clip elements seen so far at this nesting level; each later sibling is tested
            // against the clips before it, so order of elements matters.
            List<PdfVisualContentElement> clippings = new List<PdfVisualContentElement>();

            foreach (PdfContentElement element in elements)
            {
                if (element is PdfContentGroup group)
                {
                    // Groups and forms are only descended into when their wrapper passes the
                    // drawing reader's support check; this.Read is passed as the callback for the
                    // nested elements.
                    if (PdfPageDrawingReader.IsContentWrapperSupported(group, transform, clippings, null))
                        PdfHelper.ReadGroup(group, transform, this.Read);
                }
                else if (element is PdfTextContent textContent)
                {
                    if (IsTextContentSupported(textContent, transform, clippings))
                        this.ReadTextContent(textContent, transform);
                }
                else if (element is PdfFormContent formContent)
                {
                    if (PdfPageDrawingReader.IsContentWrapperSupported(formContent, transform, clippings, null))
                        PdfHelper.ReadFormContent(formContent, transform, this.Read);
                }

                // Added after the element itself is handled, so an element is never checked
                // against its own clip.
                if (element is PdfVisualContentElement visualElement && visualElement.Format.Clip.IsApplied)
                    clippings.Add(visualElement);
            }
        }

        private void ReadTextContent(PdfTextContent textContent, PdfMatrix transform)
        {
            // The vertical bounds run from the baseline up by the ascent, so descenders are left
            // out; horizontal extent comes from the transformed quad.
            PdfPoint location = textContent.Location;

            PdfQuad textBounds = textContent.Bounds;
            transform.Transform(ref textBounds);

            location = transform.Transform(location);
            double ascent = this.CalculateAscent(textContent);

            PdfRectangle bounds = PdfRectangle.Create(textBounds.Left, location.Y, textBounds.Right, location.Y + ascent);
            PdfOpenWebLinkAction link = this.GetLink(textBounds, transform);

            Text text = new Text(textContent, bounds, link);
            // Grouping comes before the underline offer; both use the same Text instance, which
            // SetCharacterFormat later matches against underlines.
            this.AddToBlocks(text);
            this.AddToUnderlines(text);
        }

        private PdfOpenWebLinkAction GetLink(PdfQuad textBounds, PdfMatrix transform)
        {
            // The first link annotation whose transformed rectangle passes PdfHelper.IsFullyInside
            // with the text bounds decides the result, even when it has no web link action, in
            // which case null is returned.
            foreach (PdfLinkAnnotation link in this.page.Annotations.Where(annotation => annotation is PdfLinkAnnotation))
            {
                PdfRect bounds = (PdfRect)link.Bounds;
                transform.Transform(ref bounds);

                if (PdfHelper.IsFullyInside(bounds, textBounds))
                {
                    return (PdfOpenWebLinkAction)link.Actions.FirstOrDefault(action => action is PdfOpenWebLinkAction);
                }
            }

            return null;
        }

        /// <summary>
        /// Text is kept only when it lies inside every earlier clip, has fully opaque fill, has no
        /// stroke, its own transform is a pure translation and the outer transform only scales or
        /// translates, so it can be placed as plain upright text.
        /// </summary>
        public static bool IsTextContentSupported(PdfTextContent textContent, PdfMatrix transform, IEnumerable<PdfVisualContentElement> clippings)
        {
            if (!PdfHelper.IsFullyInsideClipping(textContent, clippings, transform, true))
                return false;

            if (textContent.Format.Fill.Opacity != 1)
                return false;

            if (textContent.Format.Stroke.IsApplied)
                return false;

            PdfMatrix formTransform = textContent.TextTransform;
            transform.Prepend(ref formTransform);

            return PdfHelper.IsTranslateMatrix(textContent.Transform)
                && PdfHelper.IsScaleOrTranslateMatrix(transform);
        }

        /// <summary>
        /// Returns the text's ascent in points. It tries the embedded OpenType metrics first, then
        /// the canonical typeface metrics, and finally the font box top or descriptor ascent. The
        /// first two need a positive ascent to be used.
        /// </summary>
        private double CalculateAscent(PdfTextContent textElement)
        {
            PdfFontInfo fontInfo = null;
            PdfTextFormat textFormat = textElement.Format.Text;
            PdfBasicFont font = textFormat.GetFont(out double fontSize);

            // Adjusts the size by the ratio of vertical to horizontal text scale; for example size
            // 10 with horizontal scale 1 and vertical scale 2 gives 20. Math.Sign makes a negative
            // size come out positive.
            if (!Double.IsNaN(fontSize) && fontSize != 0)
            {
                textElement.textTransform.CalculateTextFactors(out double horizontalScale, out double verticalScale);
                if (horizontalScale != 0 && verticalScale != 0)
                {
                    fontSize *= verticalScale / (Math.Sign(fontSize) * horizontalScale);
                }
            }

            if (font.EmbeddedFontProgram is PdfOpenTypeFontProgram fontProgram)
            {
                TrueTypeOpenFont openTypeFont = fontProgram.Font;
                // Only fonts carrying head, OS/2 and hhea tables are trusted for PdfFontInfo.
                if (openTypeFont.ContainsTable(KnownTableTag.head)
                    && openTypeFont.ContainsTable(KnownTableTag.OS2)
                    && openTypeFont.ContainsTable(KnownTableTag.hhea))
                {
                    fontInfo = openTypeFont.PdfFontInfo;
                    if (fontInfo.Ascent <= 0)
                        fontInfo = null;
                }
            }

            if (fontInfo == null)
            {
                CanonicalTypeface canonicalTypeface = textFormat.Font.Face.GetCanonical();

                // Composite typefaces and the null family give no usable glyph metrics, so they
                // fall through to the descriptor values.
                if (!ReferenceEquals(canonicalTypeface.FontFamily, CanonicalFonts.NullFontFamily) &&
                    !canonicalTypeface.IsComposite)
                {
                    fontInfo = ((CanonicalGlyphTypeface)canonicalTypeface).PdfFontInfo;

                    if (fontInfo.Ascent <= 0)
                        fontInfo = null;
                }
            }

            if (fontInfo != null)
                return fontInfo.Ascent * PdfHelper.ToPoint(fontSize, this.page) * fontInfo.PdfUnitFactor / 1000d;

            PdfFontDescriptor fontDescriptor = font.FontDescriptor;
            PdfRectangle fontBox = fontDescriptor != null ? fontDescriptor.FontBBox : (font as PdfType3Font)?.FontBBox;

            // Font box top wins over descriptor ascent; with neither present the ascent is 0 and
            // the text bounds have no height.
            return (fontBox?.Top ?? fontDescriptor?.Ascent ?? 0) * PdfHelper.ToPoint(fontSize, this.page) / 1000d;
        }

        /// <summary>
        /// Placement tries, in order: an existing line in any block, a new line in any block, and
        /// otherwise a new block. So a text joins an earlier line before it starts a new line
        /// elsewhere.
        /// </summary>
        private void AddToBlocks(Text text)
        {
            foreach (Block block in this.blocks)
            {
                foreach (Line line in block.Lines)
                {
                    if (line.BelongsToLine(text))
                    {
                        line.Add(text);
                        return;
                    }
                }
            }

            foreach (Block block in this.blocks)
            {
                if (block.BelongsToBlockAsNewLine(text))
                {
                    block.Add(text);
                    return;
                }
            }

            this.blocks.Add(new Block(text));
        }

        private void AddToUnderlines(Text text)
        {
            // Every potential underline gets the text; each one's TryAdd decides whether to keep
            // it.
            foreach (PotentialUnderline potentialUnderline in this.drawingReader.PotentialUnderlines)
            {
                potentialUnderline.TryAdd(text);
            }
        }

        private void AddTexts()
        {
            List<Paragraph> reversedParagraphs = new List<Paragraph>();
            foreach (Block block in this.blocks)
            {
                reversedParagraphs.Add(this.CreateParagraphForBlock(block));
            }

            // Inserting each paragraph at the same index after the page paragraph, walking
            // backwards, keeps block order: for blocks A, B, C, C is inserted first, then B pushes
            // it down, then A, giving A, B, C.
            int pageParagraphIndex = this.pageParagraph.ParentCollection.IndexOf(this.pageParagraph);
            for (int i = reversedParagraphs.Count - 1; i >= 0; i--)
            {
                this.pageParagraph.ParentCollection.Insert(pageParagraphIndex + 1, reversedParagraphs[i]);
            }
        }

        #region Text boxes

        private Paragraph CreateParagraphForBlock(Block block)
        {
            Paragraph paragraph = new Paragraph(this.Document);
            TextBox textBox = this.CreateTextBoxForBlock(block);
            this.FillTextBox(textBox, block);

            paragraph.Inlines.Add(textBox);

            return paragraph;
        }

        private TextBox CreateTextBoxForBlock(Block block)
        {
            PdfRectangle bounds = block.Bounds;

            // Block width plus a fixed 20 pt margin; e.g. a 100 pt wide block gives 120 pt, or 144
            // pt after the 1.2 factor below.
            double width = PdfHelper.ToPoint(bounds.Right - bounds.Left, page);
            width += 20;

            if (block.ContainsUnsupportedFont)
            {
                width *= 1.2; // Space character is wider in Word in non-specific fonts
            }

            double x = PdfHelper.ToPoint(bounds.Left, page);
            // PDF y grows upward, so the block top is turned into a distance from the page top for
            // the page-anchored vertical position.
            double y = PdfHelper.ToPoint(PdfHelper.DistanceFromTop(bounds.Top, page), page);

            // Height 0 together with FitTextHeight lets the box grow to its content; the frame
            // data repeats width and position in twips, truncated to int.
            TextBox textBox = new TextBox(this.Document,
                new FloatingLayout(new HorizontalPosition(x, LengthUnit.Point, HorizontalPositionAnchor.Page), new VerticalPosition(y, LengthUnit.Point, VerticalPositionAnchor.Page), new Size(width, 0))
                {
                    WrappingStyle = TextWrappingStyle.Square,
                    AnchorLock = false
                },
                new TextFrameFormatData()
                {
                    Width = (int)LengthUnitConverter.Convert(width, LengthUnit.Point, LengthUnit.Twip),
                    Height = 0,
                    X = (int)LengthUnitConverter.Convert(x, LengthUnit.Point, LengthUnit.Twip),
                    Y = (int)LengthUnitConverter.Convert(y, LengthUnit.Point, LengthUnit.Twip)
                });

            textBox.TextBoxFormat.InternalMargin = new Padding(2, 0);
            textBox.TextBoxFormat.FitTextHeight = true;

            textBox.Fill.SetEmpty();
            textBox.Outline = null;

            return textBox;
        }

        private void FillTextBox(TextBox textBox, Block block)
        {
            PdfRectangle blockBounds = block.Bounds;
            for (int i = 0; i < block.Lines.Count; i++)
            {
                // Each line paragraph gets the line above it, which is used to derive spacing; the
                // first line gets null.
                textBox.Blocks.Add(this.CreateParagraphForLine(block.Lines[i], i > 0 ? block.Lines[i - 1] : null, blockBounds));
            }
        }

        private Paragraph CreateParagraphForLine(Line line, Line previousLine, PdfRectangle blockBounds)
        {
            Paragraph paragraph = new Paragraph(this.Document);
            // These values stay for the first line of a block; later lines overwrite line spacing
            // and add space before.
            paragraph.ParagraphFormat.LineSpacingRule = LineSpacingRule.Exactly;
            paragraph.ParagraphFormat.LineSpacing = 0;
            paragraph.ParagraphFormat.SpaceAfter = 0;

            paragraph.ParagraphFormat.LeftIndentation = PdfHelper.ToPoint(line.TextBounds.Left - blockBounds.Left, this.page);

            if (previousLine != null)
            {
                // Gap between the previous line's bottom and this line's top, in points, never
                // negative. Up to 3 pt of it is kept out of SpaceBefore; e.g. a 5 pt gap gives
                // SpaceBefore 2, and a 2 pt gap gives 0.
                double spaceBefore = Math.Max(0, PdfHelper.ToPoint((previousLine.TextBounds.Bottom - line.TextBounds.Top), this.page));
                double spaceBeforeTail = Math.Min(3, spaceBefore);
                spaceBefore -= spaceBeforeTail;
                paragraph.ParagraphFormat.SpaceBefore = spaceBefore;

                paragraph.ParagraphFormat.LineSpacingRule = LineSpacingRule.Exactly;
                // Exact line spacing is the baseline-to-baseline distance from the previous line,
                // minus the SpaceBefore already applied, clamped at 0.
                paragraph.ParagraphFormat.LineSpacing = Math.Max(0, PdfHelper.ToPoint((previousLine.TextBounds.Bottom - line.TextBounds.Bottom) - spaceBefore, this.page));
            }

            // The paragraph mark takes the last text's format, except when that text uses a
            // symbol-flagged embedded font.
            Text findUnicodeEncoding = line.Texts[line.Texts.Count - 1];
            if (!findUnicodeEncoding.IsNotUnicodeEncoded(out TrueTypeOpenFont font))
            {
                this.SetCharacterFormat(findUnicodeEncoding, paragraph.CharacterFormatForParagraphMark);
            }

            List<Inline> inlines = new List<Inline>();

            for (int i = 0; i < line.Texts.Count; i++)
            {
                Text text = line.Texts[i];
                Text nextText = i < line.Texts.Count - 1 ? line.Texts[i + 1] : null;

                inlines.AddRange(this.CreateInlines(text, nextText));

                // Inlines collect while consecutive texts share the same link object; they are
                // flushed when the link changes or the text has no link, so adjacent linked texts
                // form one Hyperlink.
                bool endHyperlink = (text.Link != null && text.Link != nextText?.Link) || text.Link == null;
                if (!endHyperlink)
                    continue;

                if (text.Link == null)
                {
                    paragraph.Inlines.AddRange(inlines);
                }
                else
                {
                    paragraph.Inlines.Add(new Hyperlink(this.Document, text.Link.Url, inlines));
                }

                inlines = new List<Inline>();
            }

            return paragraph;
        }

        private IEnumerable<Inline> CreateInlines(Text text, Text nextText)
        {
            // Symbol-flagged embedded fonts are rebuilt from raw character codes using the cmap
            // table's symbol prefix (0 when there is no cmap); other text uses the content's own
            // string.
            bool notUnicodeEncoded = text.IsNotUnicodeEncoded(out TrueTypeOpenFont font);
            string runText;
            if (notUnicodeEncoded)
            {
                PdfTextContent content = text.PdfTextContent;
                cmapTable cmap = font.GetTable<cmapTable>(KnownTableTag.cmap);
                runText = ToSymbolicString(content, cmap?.WindowsSymbolPuaPrefix ?? 0);
            }
            else
            {
                runText = text.PdfTextContent.ToString();
            }

            bool spacePadding = false;
            bool endsWithSpace = false;
            if (!notUnicodeEncoded)
            {
                // A gap of more than 0.5 pt to the next text is rendered as an explicit space run.
                // A trailing space in the current run is dropped, so the width is not counted
                // twice. Symbol text never gets padding.
                spacePadding = nextText != null && PdfHelper.ToPoint(nextText.TextBounds.Left - text.TextBounds.Right, this.page) > 0.5;
                endsWithSpace = runText.EndsWith(" ");
                if (spacePadding && endsWithSpace)
                {
                    runText = runText.Substring(0, runText.Length - 1);
                }
            }

            Run run = new Run(this.Document, runText);
            this.SetCharacterFormat(text, run.CharacterFormat);
            yield return run;

            if (spacePadding)
            {
                double expectedLength = PdfHelper.ToPoint(nextText.TextBounds.Left - text.TextBounds.Right, this.page);
                Run spaceRun = new Run(this.Document, " ");
                this.SetCharacterFormat(text, spaceRun.CharacterFormat);
                if (endsWithSpace)
                {
                    // The run had its own space, so the space run's spacing is set to the whole
                    // gap.
                    spaceRun.CharacterFormat.Spacing = expectedLength;
                }
                else
                {
                    // Secondary font will be searched before using standard font
                    // Spaces will therefore use spacing of the primary font
                    // We ignore the glyph width of the next letter in the text in order to lessen the cases where the text gets stretched too much
                    spaceRun.CharacterFormat.Spacing = expectedLength - this.GetSpaceWidth(text.PdfTextContent.Format.Text.Font);
                }

                yield return spaceRun;
            }
        }

        private void SetCharacterFormat(Text text, CharacterFormat characterFormat)
        {
            string fontName = null;
            bool bold = false;
            bool italic = false;
            // Defaults used when the content has no font: size 11, no font name, regular style.
            double fontSize = 11;

            PdfTextContent textContent = text.PdfTextContent;

            PdfFont pdfFont = textContent.Format.Text.Font;
            if (pdfFont != null)
            {
                fontName = pdfFont.Face.Family.Name;
                if (pdfFont.Face.Style == PdfFontStyle.Italic
                    || pdfFont.Face.Style == PdfFontStyle.Oblique)
                    italic = true;

                bold = pdfFont.Face.Weight >= PdfFontWeight.Bold;
                fontSize = PdfHelper.ToPoint(pdfFont.Size, this.page);
            }

            PdfBasicFont font = textContent.Format.Text.GetFont(out double _);

            // Embedded OpenType fonts are recorded for embedding. Standard Type1 fonts are instead
            // mapped to a replacement face, whose bold and italic replace the values read from the
            // face.
            if (font.EmbeddedFontProgram is PdfOpenTypeFontProgram embeddedFontProgram)
            {
                // If available, use embedded font
                if (fontName != null && embeddedFontProgram.Font.Symbol)
                {
                    // Symbol fonts get a separate name, so their bytes do not share an entry with
                    // a non-symbol font of the same family.
                    fontName += "-Symbol";
                }

                this.StoreFont(embeddedFontProgram, fontName, bold, italic, font.FontDescriptor);
            }
            else if (font is PdfType1Font type1Font)
            {
                if (PdfStandardFonts.TryGetReplacementFontFace(type1Font.BaseFont.Standard,
                        out string fontFace, out bool replacementItalic, out bool replacementBold))
                {
                    fontName = fontFace;
                    bold = replacementBold;
                    italic = replacementItalic;
                }
            }

            // Simulated bold or oblique in the content forces the flag on after any replacement,
            // so it cannot be cleared by the standard-font mapping.
            if (textContent.formatData.IsBoldSimulated)
                bold = true;

            if (textContent.textTransform.IsObliqueSimulated)
                italic = true;

            characterFormat.FontName = fontName;
            characterFormat.Size = fontSize;
            characterFormat.Italic = italic;
            characterFormat.Bold = bold;

            if (textContent.Format.Fill.Color.TryGetRgb(out double red, out double green, out double blue))
            {
                // RGB components are 0 to 1 and are truncated to bytes; e.g. 0.5 becomes 127.
                characterFormat.FontColor = new Color(
                    (byte)(red * 255), (byte)(green * 255), (byte)(blue * 255));
            }

            // The first underline claiming this text adds a single underline; when its path fill
            // differs from the text fill, the path's RGB color replaces the text color.
            PotentialUnderline potentialUnderline = this.drawingReader.PotentialUnderlines.FirstOrDefault(
                underline => underline.BelongsToUnderline(text)
            );

            if (potentialUnderline != null)
            {
                characterFormat.UnderlineStyle = UnderlineType.Single;
                if (textContent.Format.Fill != potentialUnderline.Path.Format.Fill)
                {
                    if (potentialUnderline.Path.Format.Fill.Color.TryGetRgb(out double rr, out double gg, out double bb))
                    {
                        characterFormat.FontColor = new Color(
                            (byte)(rr * 255), (byte)(gg * 255), (byte)(bb * 255));
                    }
                }
            }
        }

        /// <summary>
        /// A font name without an entry gets a new FontInfo with metadata, and embedded is set
        /// false to mark that it was just created. Each style slot takes bytes only once, from the
        /// first program seen for it.
        /// </summary>
        private void StoreFont(PdfOpenTypeFontProgram openTypeFontProgram, string fontName, bool bold, bool italic, IFontDescriptor fontDescriptor)
        {
            if (fontName == null)
                return;

            bool embedded = true;
            if (!this.embeddedFonts.TryGetValue(fontName, out FontInfo fontData))
            {
                fontData = new FontInfo { Name = fontName };
                SetFontInfo(fontData, openTypeFontProgram.Font);

                this.embeddedFonts.Add(fontName, fontData);
                embedded = false;
            }

            if (bold && italic)
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontData.BoldItalic);
            else if (bold)
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontData.Bold);
            else if (italic)
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontData.Italic);
            else
            {
                // An existing entry has its metadata refreshed from the regular variant, since a
                // styled variant may have created it.
                if (embedded)
                    SetFontInfo(fontData, openTypeFontProgram.Font);

                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontData.Regular);
            }
        }

        private static void SetFontInfo(FontInfo fontData, TrueTypeOpenFont font)
        {
            Panose1 panose = font.Panose;
            fontData.AltName = GetAltName(fontData.Name, font.GetStrings(FontStringId.Win32FamilyName));
            fontData.Panose1 = panose.ToHex();
            // Symbol fonts report charset 2; the value is written as two hex digits, e.g. 2
            // becomes "02".
            fontData.Charset = (font.Symbol ? 2 : font.Charset).ToString("X2");
            fontData.Family = panose.Family;
            fontData.NotTrueType = font.Format != FontFormat.TrueType;
            fontData.Pitch = panose.Pitch;
        }

        /// <summary>
        /// Joins every Win32 family name differing from name with ", " and strips the final
        /// separator. It returns an empty string when all names match, and null when no names are
        /// given.
        /// </summary>
        private static string GetAltName(string name,
            IEnumerable<KeyValuePair<System.Globalization.CultureInfo, string>> alternativeNames)
        {
            if (alternativeNames != null)
            {
                StringBuilder builder = StringBuilderCache.Acquire();
                foreach (KeyValuePair<System.Globalization.CultureInfo, string> alternativeName in alternativeNames)
                {
                    if (alternativeName.Value != name)
                    {
                        builder.Append(alternativeName.Value);
                        builder.Append(", ");
                    }
                }
                if (builder.Length > 0)
                    builder.Length -= 2;

                return StringBuilderCache.ReleaseAndToString(builder);
            }

            return null;
        }

        private static void SetFontBytes(PdfOpenTypeFontProgram openTypeFontProgram, IFontDescriptor fontDescriptor, ref byte[] bytesRef)
        {
            // Only an empty slot is filled, so the first program stored for a style wins.
            if (bytesRef == null)
            {
                bytesRef = openTypeFontProgram.Font.CreateValidTrueTypeOpenFont(fontDescriptor);
            }
        }

        /// <summary>
        /// Measures a space as the width of "padding padding" minus "paddingpadding"; e.g. 60 and
        /// 56 give 4. A null font yields 0 and is not cached.
        /// </summary>
        private double GetSpaceWidth(PdfFont font)
        {
            if (font == null)
                return 0;

            if (this.spaceWidthCache.TryGetValue(font, out double width))
                return width;

            using (PdfFormattedText formatted = new PdfFormattedText())
            {
                formatted.Font = font;

                const string padding = "padding";
                formatted.Append(padding);
                formatted.Append(" ");
                formatted.Append(padding);
                double paddingWithSpace = formatted.Width;
                formatted.Clear();
                formatted.Append(padding);
                formatted.Append(padding);
                width = paddingWithSpace - formatted.Width;
                this.spaceWidthCache[font] = width;
                return width;
            }
        }

        /// <summary>
        /// Builds text for symbol fonts by OR-ing the font's prefix into each code.
        /// </summary>
        private static string ToSymbolicString(PdfTextContent textContent, ushort windowsSymbolPuaPrefix)
        {
            StringBuilder builder = StringBuilderCache.Acquire();

            PdfTextFormatData textFormatData = textContent.formatData.Text;
            PdfBasicFont font = textFormatData.Font;
            bool simpleFont = font.IsSimple;
            PdfToUnicodeCMap encodingToUnicode = null;
            if (!simpleFont)
                encodingToUnicode = ((PdfType0Font)font).EncodingToUnicode;

            PdfContentCharEnumerator enumerator = textContent.encodedText.GetEnumerator(textFormatData);
            try
            {
                while (enumerator.MoveNext())
                {
                    PdfContentChar contentChar = enumerator.Current;
                    ByteArraySegment code = contentChar.Code;

                    if (simpleFont)
                    {
                        // Simple fonts use the first code byte directly.
                        builder.Append((char)(windowsSymbolPuaPrefix | code[0]));
                    }
                    else if(encodingToUnicode.TryGet(ref code, out ByteArraySegment unicodeValue))
                    {
                        if (unicodeValue.Count == 1)
                            builder.Append((char)(windowsSymbolPuaPrefix | unicodeValue[0]));
                        else if (unicodeValue.Count == 2 && unicodeValue[0] == 0)
                            builder.Append((char)(windowsSymbolPuaPrefix | unicodeValue[1]));
                        else
                            PdfText.UTF16BEEncoding.Append(builder, unicodeValue);
                    }
                }
            }
            finally
            {
                // Disposed in finally, so the enumerator is released even when mapping throws.
                enumerator.Dispose();
            }

            return StringBuilderCache.ReleaseAndToString(builder);
        }

        #endregion

        #region Inner classes

        private class Block
        {
            /// <summary>
            /// Limits for joining a new line to a block: a horizontal margin in page units, and the
            /// vertical gap as a fraction of the last line's height.
            /// </summary>
            private const int MaxLineHorizontalDifference = 50;
            private const double MaxLineVerticalProportionalDifference = 0.5;

            public IList<Line> Lines { get; set; } = new List<Line>();

            public Block(Text text)
            {
                this.Lines.Add(new Line(text));
            }

            /// <summary>
            /// Spans the widest line horizontally, from the last line's bottom to the first line's
            /// top. It needs at least one line, which the constructor guarantees.
            /// </summary>
            public PdfRectangle Bounds
            {
                get
                {
                    PdfRectangle firstLineBounds = this.Lines[0].TextBounds;
                    PdfRectangle lastLineBounds = this.Lines[this.Lines.Count - 1].TextBounds;

                    double left = this.Lines.Min(line => line.TextBounds.Left);
                    double right = this.Lines.Max(line => line.TextBounds.Right);
                    return PdfRectangle.Create(left, lastLineBounds.Bottom, right, firstLineBounds.Top);
                }
            }

            public bool BelongsToBlockAsNewLine(Text text)
            {
                Line lastLine = this.Lines[this.Lines.Count - 1];

                PdfRectangle blockBounds = this.Bounds;
                // PDF y grows upward, so the text must start below the block. The gap must be
                // under half the last line's height, and both edges must stay within 50 units of
                // the block. E.g. with bottom 700 and line height 12, a text top of 695 (gap 5 <
                // 6) joins.
                return text.TextBounds.Top < blockBounds.Bottom
                    && blockBounds.Bottom - text.TextBounds.Top < lastLine.TextBounds.Height * MaxLineVerticalProportionalDifference
                    && text.TextBounds.Left > blockBounds.Left - MaxLineHorizontalDifference
                    && text.TextBounds.Right < blockBounds.Right + MaxLineHorizontalDifference;
            }

            public void Add(Text text)
            {
                // Lines are checked before a new one is appended, although AddToBlocks only calls
                // this after no line matched.
                foreach (Line line in this.Lines)
                {
                    if (line.BelongsToLine(text))
                    {
                        line.Add(text);
                        return;
                    }
                }

                this.Lines.Add(new Line(text));
            }

            /// <summary>
            /// True when any text uses an embedded CFF or Type1 program, which widens the text box
            /// in CreateTextBoxForBlock.
            /// </summary>
            public bool ContainsUnsupportedFont
            {
                get
                {
                    foreach (PdfFontProgram fontProgram in
                        from line in this.Lines
                        from text in line.Texts
                        let font = text.PdfTextContent.Format.Text.GetFont(out double _)
                        select font.EmbeddedFontProgram)
                    {
                        if (fontProgram is PdfCompactFontProgram || fontProgram is PdfType1FontProgram)
                            return true;
                    }

                    return false;
                }
            }

            public override string ToString()
            {
                StringBuilder builder = new StringBuilder();
                foreach (Line line in this.Lines)
                {
                    builder.AppendLine(line.ToString());
                }

                return builder.ToString();
            }
        }

        private class Line
        {
            /// <summary>
            /// A text joins a line when its bottom is within 1 unit of the line's bottom and its
            /// left edge is within 20 units of the line's right edge.
            /// </summary>
            private const int MaxVerticalDifference = 1;
            private const int MaxHorizontalDifference = 20;

            public IList<Text> Texts { get; set; } = new List<Text>();

            public Line(Text text)
            {
                this.Texts.Add(text);
            }

            public PdfRectangle TextBounds
            {
                get
                {
                    // Whitespace-only pieces are skipped at both ends so stray spaces do not
                    // stretch the bounds; with only whitespace the first and last pieces are used.
                    // Left and bottom come from the first piece, right and top from the last.
                    Text firstText = this.Texts.FirstOrDefault(text => !text.IsWhiteSpace) ?? this.Texts[0];
                    Text lastText = this.Texts.LastOrDefault(text => !text.IsWhiteSpace) ?? this.Texts[this.Texts.Count - 1];

                    PdfRectangle firstBounds = firstText.TextBounds;
                    PdfRectangle lastBounds = lastText.TextBounds;

                    return PdfRectangle.Create(firstBounds.Left, firstBounds.Bottom, lastBounds.Right, lastBounds.Top);
                }
            }

            public bool BelongsToLine(Text text)
            {
                PdfRectangle bounds = this.TextBounds;

                return Math.Abs(text.TextBounds.Bottom - bounds.Bottom) < MaxVerticalDifference
                    && Math.Abs(text.TextBounds.Left - bounds.Right) < MaxHorizontalDifference;
            }

            public void Add(Text text)
            {
                this.Texts.Add(text);
            }

            public override string ToString()
            {
                StringBuilder builder = new StringBuilder();
                foreach (Text text in this.Texts)
                {
                    builder.Append(text.PdfTextContent.ToString());
                }

                return builder.ToString();
            }
        }

        /// <summary>
        /// One text piece with its page-space bounds (baseline to ascent) and the web link whose
        /// annotation encloses it, if any.
        /// </summary>
        internal class Text
        {
            public PdfTextContent PdfTextContent { get; }
            public PdfRectangle TextBounds { get; }

            public PdfOpenWebLinkAction Link { get; }

            public Text(PdfTextContent pdfTextContent, PdfRectangle textBounds, PdfOpenWebLinkAction link)
            {
                this.PdfTextContent = pdfTextContent;
                this.TextBounds = textBounds;
                this.Link = link;
            }

            /// <summary>
            /// Also true for an empty string, since All holds on an empty sequence.
            /// </summary>
            public bool IsWhiteSpace => this.ToString().All(char.IsWhiteSpace);

            /// <summary>
            /// True only for embedded OpenType programs whose font is flagged Symbol; font is set
            /// whenever the program is OpenType, so callers can read its cmap.
            /// </summary>
            public bool IsNotUnicodeEncoded(out TrueTypeOpenFont font)
            {
                if (this.PdfTextContent.formatData.Text.Font.EmbeddedFontProgram is PdfOpenTypeFontProgram prog)
                {
                    font = prog.Font;
                    return font.Symbol;
                }

                font = null;
                return false;
            }

            public override string ToString() => this.PdfTextContent.ToString();
        }

        #endregion
    }
}
