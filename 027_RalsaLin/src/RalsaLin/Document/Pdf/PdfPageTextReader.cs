/*
 * Converts the text on one PDF page into floating text boxes in a document model. Text elements
 * are split first, then the content tree is walked through groups and forms with the accumulated
 * transform and the clips seen so far. Elements that pass the support checks become Text records
 * with page-space bounds and an optional web link, grouped first into Lines and then into Blocks.
 * Afterwards each Block becomes a paragraph holding one text box, inserted right after the page
 * paragraph, with one paragraph per Line. Embedded OpenType font data goes into the caller's
 * embeddedFonts dictionary, and underline candidates come from the drawing reader.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using RalsaLin.Binary;
using RalsaLin.Collections;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Content.Text.FontPrograms;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Document.Pdf
{
    /// <summary>
    /// Holds state for a single page; instances are created only through the static Read, so the
    /// block list and space-width cache cover one page.
    /// </summary>
    class PdfPageTextReader
    {
        #region Overhead

        private readonly PdfPage page;
        private readonly Paragraph pageParagraph;
        private DocumentModel Document { get { return pageParagraph.Document; } }
        /// <summary>
        /// Comes from the caller and is filled by StoreFont, keyed by font name, so entries added
        /// here are visible to the caller afterwards.
        /// </summary>
        private readonly IDictionary<string, FontInfo> embeddedFonts;
        private readonly PdfPageDrawingReader drawingReader;
        /// <summary>
        /// Filled by AddToBlocks in reading order; this order becomes the order of the inserted
        /// paragraphs.
        /// </summary>
        private readonly IList<Block> blocks = new List<Block>();
        /// <summary>
        /// Keeps GetSpaceWidth from laying out its probe strings more than once per font object.
        /// </summary>
        private readonly IDictionary<PdfFont, double> spaceWidthCache = new Dictionary<PdfFont, double>();

        private PdfPageTextReader(PdfPage page, Paragraph pageParagraph, IDictionary<string, FontInfo> embeddedFonts, PdfPageDrawingReader drawingReader)
        {
            this.page = page;
            this.pageParagraph = pageParagraph;
            this.embeddedFonts = embeddedFonts;
            this.drawingReader = drawingReader;
        }

        #endregion

        /// <summary>
        /// The paragraph passed in must belong to a ParentCollection, because the generated
        /// paragraphs are inserted after it.
        /// </summary>
        public static void Read(PdfPage page, Paragraph paragraph, IDictionary<string, FontInfo> embeddedFonts, PdfPageDrawingReader drawingReader)
        {
            new PdfPageTextReader(page, paragraph, embeddedFonts, drawingReader).Read();
        }

        /// <summary>
        /// All blocks must be complete before AddTexts runs, because a later text can still join an
        /// earlier line or block.
        /// </summary>
        private void Read()
        {
            CreateBlocks();
            AddTexts();
        }

        private void CreateBlocks()
        {
            // Every text element at any depth is split before grouping, so lines and blocks are
            // built from the split pieces rather than the original elements.
            foreach (PdfTextContent textContent in page.Content.Elements.All().Where(element => element is PdfTextContent).ToList())
            {
                textContent.Split();
            }
            Read(page.Content.Elements, page.Transform);
        }

        /// <summary>
        /// Walks one content level; clippings collects siblings with an applied clip, so each
        /// element is checked against the clips before it. Nested groups and forms recurse through
        /// PdfHelper with this method as the callback.
        /// </summary>
        private void Read(PdfContentElementCollection elements, PdfMatrix transform)
        {
            List<PdfVisualContentElement> clippings = new List<PdfVisualContentElement>();
            foreach (PdfContentElement element in elements)
            {
                switch (element)
                {
                    case PdfContentGroup group:
                        if (PdfPageDrawingReader.IsContentWrapperSupported(group, transform, clippings, null))
                        {
                            PdfHelper.ReadGroup(group, transform, Read);
                        }
                        break;
                    case PdfTextContent textContent:
                        if (IsTextContentSupported(textContent, transform, clippings))
                        {
                            ReadTextContent(textContent, transform);
                        }
                        break;
                    case PdfFormContent formContent:
                        if (PdfPageDrawingReader.IsContentWrapperSupported(formContent, transform, clippings, null))
                        {
                            PdfHelper.ReadFormContent(formContent, transform, Read);
                        }
                        break;
                }
                // The clip is recorded after the element is handled, so an element is never tested
                // against its own clip.
                if (element is PdfVisualContentElement subclipping && subclipping.Format.Clip.IsApplied)
                {
                    clippings.Add(subclipping);
                }
            }
        }

        /// <summary>
        /// Horizontal extent comes from the transformed quad, while the bottom is the transformed
        /// baseline and the top is baseline plus ascent, so descenders are excluded. A baseline at
        /// 700 with ascent 9 gives a rectangle from 700 to 709.
        /// </summary>
        private void ReadTextContent(PdfTextContent textContent, PdfMatrix transform)
        {
            PdfPoint textLocation = textContent.Location;
            PdfQuad textBoundsQuad = textContent.Bounds;
            transform.Transform(ref textBoundsQuad);
            textLocation = transform.Transform(textLocation);
            double textAscent = CalculateAscent(textContent);
            PdfRectangle textBounds = PdfRectangle.Create(textBoundsQuad.Left, textLocation.Y, textBoundsQuad.Right, textLocation.Y + textAscent);
            PdfOpenWebLinkAction link = GetLink(textBoundsQuad, transform);
            Text text = new Text(textContent, textBounds, link);
            // The same Text is used for layout grouping and offered to every underline candidate.
            AddToBlocks(text);
            AddToUnderlines(text);
        }

        /// <summary>
        /// Returns the web action of the first link annotation whose transformed rectangle passes
        /// IsFullyInside with the text quad. If that annotation has no web action the result is
        /// null and later annotations are not tried; null also means no match.
        /// </summary>
        private PdfOpenWebLinkAction GetLink(PdfQuad textBounds, PdfMatrix transform)
        {
            foreach (var link in page.Annotations.Where(annotation => annotation is PdfLinkAnnotation).Cast<PdfLinkAnnotation>())
            {
                PdfRect linkBounds = (PdfRect)link.Bounds;
                transform.Transform(ref linkBounds);
                if (PdfHelper.IsFullyInside(linkBounds, textBounds))
                {
                    return (PdfOpenWebLinkAction)link.Actions.FirstOrDefault(action => action is PdfOpenWebLinkAction);
                }
            }
            return null;
        }

        /// <summary>
        /// Text is accepted only when it lies fully inside the preceding clips, is fully opaque,
        /// has no stroke, has a translation-only transform, and the outer transform only scales or
        /// translates.
        /// </summary>
        public static bool IsTextContentSupported(PdfTextContent textContent, PdfMatrix transform, IEnumerable<PdfVisualContentElement> clippings)
        {
            if (!PdfHelper.IsFullyInsideClipping(textContent, clippings, transform, true))
            {
                return false;
            }
            if (textContent.Format.Fill.Opacity != 1)
            {
                return false;
            }
            if (textContent.Format.Stroke.IsApplied)
            {
                return false;
            }
            PdfMatrix matrix = textContent.TextTransform;
            transform.Prepend(ref matrix);
            return PdfHelper.IsTranslateMatrix(textContent.Transform) && PdfHelper.IsScaleOrTranslateMatrix(transform);
        }

        /// <summary>
        /// Returns the ascent above the baseline. The font size is first adjusted by the text
        /// matrix factors. The ascent then comes from embedded OpenType metrics, else the canonical
        /// typeface, else the bounding box top or descriptor ascent, each in thousandths of the em.
        /// </summary>
        private double CalculateAscent(PdfTextContent textElement)
        {
            PdfFontInfo fontInfo = null;
            PdfTextFormat textFormat = textElement.Format.Text;
            double fontSize;
            PdfBasicFont font = textFormat.GetFont(out fontSize);
            if (!(double.IsNaN(fontSize) || fontSize == 0))
            {
                textElement.textTransform.CalculateTextFactors(out double textScaling, out double verticalScaling);
                if (textScaling != 0 && verticalScaling != 0)
                {
                    // Dividing by the sign keeps the result's direction independent of a negative
                    // size: size 12 with text scaling 1 and vertical scaling 1.5 becomes 18, and
                    // size −12 with the same factors also becomes 18.
                    fontSize *= verticalScaling / (Math.Sign(fontSize) * textScaling);
                }
            }
            if (font.EmbeddedFontProgram is PdfOpenTypeFontProgram openTypeFontProgram)
            {
                TrueTypeOpenFont openTypeFont = openTypeFontProgram.Font;
                if (openTypeFont.ContainsTable(KnownTableTag.head) && openTypeFont.ContainsTable(KnownTableTag.OS2) && openTypeFont.ContainsTable(KnownTableTag.hhea)) // Use consistent data
                {
                    fontInfo = openTypeFont.PdfFontInfo;
                    // A non-positive ascent counts as unusable and falls through to the canonical
                    // typeface.
                    if (fontInfo.Ascent <= 0)
                    {
                        fontInfo = null;
                    }
                }
            }
            if (fontInfo == null)
            {
                CanonicalTypeface typeface = textFormat.Font.Face.GetCanonical();
                // Null families and composite typefaces are skipped, since only the cast glyph
                // typeface supplies PdfFontInfo here.
                if (typeface.FontFamily != CanonicalFonts.NullFontFamily && !typeface.IsComposite)
                {
                    fontInfo = ((CanonicalGlyphTypeface)typeface).PdfFontInfo;
                    if (fontInfo.Ascent <= 0)
                    {
                        fontInfo = null;
                    }
                }
            }
            if (fontInfo != null)
            {
                // PdfUnitFactor rescales the stored ascent before dividing by 1000; ascent 800
                // with factor 1, when ToPoint yields 12, gives 9.6.
                return fontInfo.Ascent * PdfHelper.ToPoint(fontSize, page) * fontInfo.PdfUnitFactor / 1000;
            }
            else
            {
                PdfFontDescriptor fontDescriptor = font.FontDescriptor;
                // Without a descriptor, a bounding box is used only if the font is Type 3. The box
                // top wins over the descriptor ascent, and with neither the ascent is 0, giving a
                // zero-height text rectangle.
                PdfRectangle bbox = fontDescriptor != null ? fontDescriptor.FontBBox : (font as PdfType3Font)?.FontBBox;
                double ascent = bbox != null ? bbox.Top : fontDescriptor?.Ascent ?? 0;
                return ascent * PdfHelper.ToPoint(fontSize, page) / 1000;
            }
        }

        /// <summary>
        /// Joining an existing line anywhere on the page takes priority over starting a new line in
        /// a block; only when neither fits does the text open a new block. Blocks are searched in
        /// creation order and the first match wins.
        /// </summary>
        private void AddToBlocks(Text text)
        {
            foreach (Block block in blocks)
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
            foreach (Block block in blocks)
            {
                if (block.BelongsToBlockAsNewLine(text))
                {
                    block.Add(text);
                    return;
                }
            }
            blocks.Add(new Block(text));
        }

        /// <summary>
        /// Each candidate decides whether the text belongs to it, so one text can be taken by
        /// several.
        /// </summary>
        private void AddToUnderlines(Text text)
        {
            foreach (PotentialUnderline potentialUnderline in drawingReader.PotentialUnderlines)
            {
                potentialUnderline.TryAdd(text);
            }
        }

        /// <summary>
        /// Inserting each paragraph at index + 1 in reverse order leaves them after the page
        /// paragraph in the same order as the blocks.
        /// </summary>
        private void AddTexts()
        {
            List<Paragraph> parsedParagraphs = new List<Paragraph>();
            foreach (Block block in blocks)
            {
                parsedParagraphs.Add(CreateParagraphForBlock(block));
            }
            int index = pageParagraph.ParentCollection.IndexOf(pageParagraph);
            for (int i = parsedParagraphs.Count - 1; i >= 0; i--)
            {
                pageParagraph.ParentCollection.Insert(index + 1, parsedParagraphs[i]);
            }
        }

        private Paragraph CreateParagraphForBlock(Block block)
        {
            Paragraph paragraph = new Paragraph(Document);
            TextBox textBox = CreateTextBoxForBlock(block);
            FillTextBox(textBox, block);
            paragraph.Inlines.Add(textBox);
            return paragraph;
        }

        /// <summary>
        /// Places a page-anchored floating box at the block's top-left with 20 extra points of
        /// width, and 20 percent more for blocks using PdfCompactFontProgram or
        /// PdfType1FontProgram: a 100-point block gets 120, or 144 with such a font. The twip frame
        /// data mirrors the same position and width.
        /// </summary>
        private TextBox CreateTextBoxForBlock(Block block)
        {
            PdfRectangle blockBounds = block.Bounds;
            double width = PdfHelper.ToPoint(blockBounds.Right - blockBounds.Left, page);
            width += 20;
            if (block.ContainsUnsupportedFont)
            {
                width *= 1.2;
            }
            double textBoxLeft = PdfHelper.ToPoint(blockBounds.Left, page);
            // The vertical position is expressed as a distance from the page top, matching the
            // page-anchored VerticalPosition.
            double textBoxTop = PdfHelper.ToPoint(PdfHelper.DistanceFromTop(blockBounds.Top, page), page);

            TextBox textBox = new TextBox(Document, new FloatingLayout(new HorizontalPosition(textBoxLeft, LengthUnit.Point, HorizontalPositionAnchor.Page),
                new VerticalPosition(textBoxTop, LengthUnit.Point, VerticalPositionAnchor.Page), new Size(width, 0))
            {
                WrappingStyle = TextWrappingStyle.Square,
                AnchorLock = false
            }, new TextFrameFormatData() { Width = (int)LengthUnitConverter.Convert(width, LengthUnit.Point, LengthUnit.Twip),
                Height = 0, X = (int)LengthUnitConverter.Convert(textBoxLeft, LengthUnit.Point, LengthUnit.Twip),
                Y = (int)LengthUnitConverter.Convert(textBoxTop, LengthUnit.Point, LengthUnit.Twip)});
            textBox.TextBoxFormat.InternalMargin = new Padding(2d, 0d);
            // The box is created with zero height; FitTextHeight lets it grow to its lines, and
            // the empty fill and null outline leave only the text visible.
            textBox.TextBoxFormat.FitTextHeight = true;
            textBox.Fill.SetEmpty();
            textBox.Outline = null;
            return textBox;
        }

        /// <summary>
        /// Each line becomes a paragraph and is given its predecessor so that vertical gaps between
        /// lines can be reproduced.
        /// </summary>
        private void FillTextBox(TextBox textBox, Block block)
        {
            PdfRectangle blockBounds = block.Bounds;
            for (int i = 0; i < block.Lines.Count; i++)
            {
                textBox.Blocks.Add(CreateParagraphForLine(block.Lines[i], i > 0 ? block.Lines[i - 1]: null, blockBounds));
            }
        }

        /// <summary>
        /// Reproduces a line's position inside the box. Left indentation is the offset from the
        /// block's left edge. Every line after the first turns its gap to the previous line into
        /// space before plus an exact line spacing.
        /// </summary>
        private Paragraph CreateParagraphForLine(Line line, Line previousLine, PdfRectangle blockBounds)
        {
            Paragraph paragraph = new Paragraph(Document);
            paragraph.ParagraphFormat.LineSpacingRule = LineSpacingRule.Exactly;
            paragraph.ParagraphFormat.LineSpacing = 0;
            paragraph.ParagraphFormat.SpaceAfter = 0;
            paragraph.ParagraphFormat.LeftIndentation = PdfHelper.ToPoint(line.TextBounds.Left - blockBounds.Left, page);
            if (previousLine != null)
            {
                // The gap between the previous bottom and this top is clamped at zero and then
                // reduced by up to 3 points: a converted gap of 5 leaves 2, and any gap of 3 or
                // less leaves 0.
                double spaceBefore = Math.Max(0, PdfHelper.ToPoint(previousLine.TextBounds.Bottom - line.TextBounds.Top, page));
                double unnecessarySpaceBefore = Math.Min(3, spaceBefore);
                spaceBefore -= unnecessarySpaceBefore;
                paragraph.ParagraphFormat.SpaceBefore = spaceBefore;
                paragraph.ParagraphFormat.LineSpacingRule = LineSpacingRule.Exactly;
                // Exact spacing is the baseline-to-baseline distance less the space already given
                // before, clamped at zero.
                paragraph.ParagraphFormat.LineSpacing = Math.Max(0, PdfHelper.ToPoint(previousLine.TextBounds.Bottom - line.TextBounds.Bottom - spaceBefore, page));
            }
            Text text = line.Texts[line.Texts.Count - 1];
            // The paragraph mark takes the format of the line's last text, except for
            // symbol-encoded text, whose mark keeps its default format.
            if (!text.IsNotUnicodeEncoded(out _))
            {
                SetCharacterFormat(text, paragraph.CharacterFormatForParagraphMark);
            }
            List<Inline> inlines = new List<Inline>();
            // Inlines accumulate while consecutive texts share the same link (compared with ==),
            // so adjacent linked texts form one Hyperlink. Unlinked inlines are flushed into the
            // paragraph after each text.
            for (int i = 0; i < line.Texts.Count; i++)
            {
                Text currentText = line.Texts[i];
                Text nextText = i < line.Texts.Count - 1 ? line.Texts[i + 1] : null;
                inlines.AddRange(CreateInlines(currentText, nextText));
                if (currentText.Link != null && currentText.Link == nextText?.Link)
                {
                    continue;
                }
                if (currentText.Link == null)
                {
                    paragraph.Inlines.AddRange(inlines);
                }
                else
                {
                    paragraph.Inlines.Add(new Hyperlink(Document, currentText.Link.Url, inlines));
                }
                inlines = new List<Inline>();
            }
            return paragraph;
        }

        /// <summary>
        /// Yields one run for the text and, when the next text starts more than half a point after
        /// this one ends, a single-space run whose character spacing fills the rest of the gap.
        /// Symbol-encoded texts never get the gap run or trimming.
        /// </summary>
        private IEnumerable<Inline> CreateInlines(Text text, Text nextText)
        {
            bool notUnicodeEncoded = text.IsNotUnicodeEncoded(out TrueTypeOpenFont font);
            string content;
            if (!notUnicodeEncoded)
            {
                content = text.PdfTextContent.ToString();
            }
            else
            {
                cmapTable cmap = font.GetTable<cmapTable>(KnownTableTag.cmap);
                // Symbol text is rebuilt from codes combined with the cmap's Windows symbol
                // prefix; with no cmap the prefix is 0 and codes are kept as they are.
                content = ToSymbolicString(text.PdfTextContent, cmap == null ? (ushort)0 : cmap.WindowsSymbolPuaPrefix);
            }
            bool addSpace = false;
            bool endsWithSpace = false;
            if (!notUnicodeEncoded)
            {
                addSpace = nextText != null && PdfHelper.ToPoint(nextText.TextBounds.Left - text.TextBounds.Right, page) > 0.5;
                endsWithSpace = content.EndsWith(" ");
                // A trailing space is dropped only when a gap run will follow, so the gap run
                // takes its place.
                if (addSpace && endsWithSpace)
                {
                    content = content.Substring(0, content.Length - 1);
                }
            }
            Run run = new Run(Document, content);
            SetCharacterFormat(text, run.CharacterFormat);
            yield return run;
            if (addSpace)
            {
                // A gap of 4 with a space width of 2.5 gives spacing 1.5; if the text ended in a
                // space that was trimmed, the whole 4 is used instead.
                double spacing = PdfHelper.ToPoint(nextText.TextBounds.Left - text.TextBounds.Right, page);
                run = new Run(Document, " ");
                SetCharacterFormat(text, run.CharacterFormat);
                if (endsWithSpace)
                {
                    run.CharacterFormat.Spacing = spacing;
                }
                else
                {
                    run.CharacterFormat.Spacing = spacing - GetSpaceWidth(text.PdfTextContent.Format.Text.Font);
                }
                yield return run;
            }
        }

        /// <summary>
        /// Derives name, style, size and color, defaulting to no name and 11 points when the format
        /// has no font. Embedded OpenType programs are registered via StoreFont. Standard Type 1
        /// fonts may take a replacement face whose bold and italic override the face's own.
        /// Simulated bold and oblique then force the style on.
        /// </summary>
        private void SetCharacterFormat(Text text, CharacterFormat characterFormat)
        {
            string fontName = null;
            bool bold = false;
            bool italic = false;
            double fontSize = 11;
            PdfTextContent textContent = text.PdfTextContent;
            var textFormat = textContent.Format.Text;
            PdfFont pdfFontFromContent = textFormat.Font;
            if (pdfFontFromContent != null)
            {
                fontName = pdfFontFromContent.Face.Family.Name;
                if (pdfFontFromContent.Face.Style == PdfFontStyle.Italic || pdfFontFromContent.Face.Style == PdfFontStyle.Oblique)
                {
                    italic = true;
                }
                // Weights of 700 and above count as bold.
                bold = (int)pdfFontFromContent.Face.Weight >= 700;
                fontSize = PdfHelper.ToPoint(pdfFontFromContent.Size, page);
            }

            PdfBasicFont pdfFont = textFormat.GetFont(out double _);
            if (pdfFont.EmbeddedFontProgram is PdfOpenTypeFontProgram openTypeFontProgram)
            {
                if (fontName != null && openTypeFontProgram.Font.Symbol)
                {
                    // The suffix keeps symbol programs under a separate embeddedFonts key from a
                    // non-symbol font of the same family.
                    fontName += "-Symbol";
                }
                StoreFont(openTypeFontProgram, fontName, bold, italic, pdfFont.FontDescriptor);
            }
            else if (pdfFont is PdfType1Font)
            {
                if (PdfStandardFonts.TryGetReplacementFontFace(pdfFont.BaseFont.Standard, out string replacementFontName, out bool replacementItalic, out bool replacementBold))
                {
                    fontName = replacementFontName;
                    bold = replacementBold;
                    italic = replacementItalic;
                }
            }

            if (text.PdfTextContent.formatData.IsBoldSimulated)
            {
                bold = true;
            }
            if (text.PdfTextContent.textTransform.IsObliqueSimulated)
            {
                italic = true;
            }

            characterFormat.FontName = fontName;
            characterFormat.Size = fontSize;
            characterFormat.Italic = italic;
            characterFormat.Bold = bold;
            // Components in the 0 to 1 range are scaled to bytes by truncation, so 0.5 becomes
            // 127.
            if (textContent.Format.Fill.Color.TryGetRgb(out double r, out double g, out double b))
            {
                characterFormat.FontColor = new Color((byte)(r * 255), (byte)(g * 255), (byte)(b * 255));
            }
            // Only the first candidate claiming this text is used. When its path fill differs from
            // the text fill, the path's color replaces the font color.
            PotentialUnderline foundPotentialUnderline = drawingReader.PotentialUnderlines.FirstOrDefault(potentialUnderline => potentialUnderline.BelongsToUnderline(text));
            if (foundPotentialUnderline != null)
            {
                characterFormat.UnderlineStyle = UnderlineType.Single;
                if (textContent.Format.Fill != foundPotentialUnderline.Path.Format.Fill)
                {
                    if (foundPotentialUnderline.Path.Format.Fill.Color.TryGetRgb(out r, out g, out b))
                    {
                        characterFormat.FontColor = new Color((byte)(r * 255), (byte)(g * 255), (byte)(b * 255));
                    }
                }
            }
        }

        /// <summary>
        /// On first sight of a name, creates the entry with metadata from this program, then fills
        /// at most one style slot. A filled slot is kept, so the first program for each name and
        /// style wins. A regular program refreshes the metadata of an existing entry, replacing
        /// values taken from a styled variant seen earlier.
        /// </summary>
        private void StoreFont(PdfOpenTypeFontProgram openTypeFontProgram, string fontName, bool bold,
            bool italic, IFontDescriptor fontDescriptor)
        {
            if (fontName == null)
            {
                return;
            }
            bool alreadyPresent = true;
            if (!embeddedFonts.TryGetValue(fontName, out FontInfo fontInfo))
            {
                fontInfo = new FontInfo() { Name = fontName };
                SetFontInfo(fontInfo, openTypeFontProgram.Font);
                embeddedFonts.Add(fontName, fontInfo);
                alreadyPresent = false;
            }
            if (bold && italic)
            {
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontInfo.BoldItalic);
            }
            else if (bold)
            {
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontInfo.Bold);
            }
            else if (italic)
            {
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontInfo.Italic);
            }
            else
            {
                if (alreadyPresent) // otherwise already done
                {
                    SetFontInfo(fontInfo, openTypeFontProgram.Font);
                }
                SetFontBytes(openTypeFontProgram, fontDescriptor, ref fontInfo.Regular);
            }
        }

        private static void SetFontInfo(FontInfo fontData, TrueTypeOpenFont font)
        {
            Panose1 panose = font.Panose;
            // Writes 2 for symbol fonts, otherwise the font's charset, as two uppercase hex
            // digits, so 2 becomes "02"; any format other than TrueType sets NotTrueType.
            fontData.AltName = GetAltName(fontData.Name, font.GetStrings(FontStringId.Win32FamilyName));
            fontData.Panose1 = panose.ToHex();
            fontData.Charset = (font.Symbol ? 2 : font.Charset).ToString("X2");
            fontData.Family = panose.Family;
            fontData.NotTrueType = font.Format != FontFormat.TrueType;
            fontData.Pitch = panose.Pitch;
        }

        /// <summary>
        /// Joins every Win32 family name that differs from the main name with ", ", keeping
        /// duplicates. If all names match, the result is empty; null is returned only when there is
        /// no list.
        /// </summary>
        private static string GetAltName(string name, IEnumerable<KeyValuePair<CultureInfo, string>> alternativeNames)
        {
            if (alternativeNames != null)
            {
                StringBuilder stringBuilder = StringBuilderCache.Acquire(16);
                foreach (var alternativeName in alternativeNames)
                {
                    if (alternativeName.Value != name)
                    {
                        stringBuilder.Append(alternativeName.Value).Append(", ");
                    }
                }
                if (stringBuilder.Length > 0)
                {
                    stringBuilder.Length -= 2; // remove last ", "
                }
                return StringBuilderCache.ReleaseAndToString(stringBuilder);
            }
            return null;
        }

        /// <summary>
        /// Builds bytes only when the slot is empty; the ref parameter writes straight into the
        /// FontInfo field.
        /// </summary>
        private static void SetFontBytes(PdfOpenTypeFontProgram openTypeFontProgram, IFontDescriptor fontDescriptor, ref byte[] bytesRef)
        {
            if (bytesRef == null)
            {
                bytesRef = openTypeFontProgram.Font.CreateValidTrueTypeOpenFont(fontDescriptor, true);
            }
        }

        /// <summary>
        /// Measures a space as the width difference between "padding padding" and "paddingpadding"
        /// in this font, so the probe word's own width cancels out. A null font gives 0, and
        /// results are cached per font.
        /// </summary>
        private double GetSpaceWidth(PdfFont font)
        {
            if (font == null)
            {
                return 0;
            }
            if (spaceWidthCache.TryGetValue(font, out double value))
            {
                return value;
            }
            using (var formattedText = new PdfFormattedText())
            {
                formattedText.Font = font;
                string text = "padding";
                formattedText.Append(text).Append(" ").Append(text);
                double widthWithSpace = formattedText.Width;
                formattedText.Clear();
                formattedText.Append(text).Append(text);
                value = widthWithSpace - formattedText.Width;
                spaceWidthCache[font] = value;
                return value;
            }
        }

        /// <summary>
        /// Rebuilds symbol text from raw codes. Simple fonts combine the first code byte with the
        /// prefix, so prefix 0xF000 and code 0x41 give U+F041. Composite fonts use the
        /// EncodingToUnicode map: one value, or a pair starting with 0, is combined with the
        /// prefix, anything else is read as UTF-16BE. Unmapped codes are dropped.
        /// </summary>
        private static string ToSymbolicString(PdfTextContent textContent, ushort windowsSymbolPuaPrefix)
        {
            StringBuilder stringBuilder = StringBuilderCache.Acquire(16);
            var textFormatData = textContent.formatData.Text;
            PdfBasicFont font = textFormatData.Font;
            bool isSimple = font.IsSimple;
            PdfToUnicodeCMap encodingToUnicode = null;
            if (!isSimple)
            {
                // Non-simple fonts must be Type 0 here; any other type makes this cast throw.
                encodingToUnicode = ((PdfType0Font)font).EncodingToUnicode;
            }
            using (PdfContentCharEnumerator enumerator = textContent.encodedText.GetEnumerator(textFormatData, false, false))
            {
                while (enumerator.MoveNext())
                {
                    var segment = enumerator.Current.Code;
                    if (isSimple)
                    {
                        stringBuilder.Append((char)(windowsSymbolPuaPrefix | segment[0]));
                    }
                    else if (encodingToUnicode.TryGet(ref segment, out var unicode))
                    {
                        if (unicode.Count == 1)
                        {
                            stringBuilder.Append((char)(windowsSymbolPuaPrefix | unicode[0]));
                        }
                        else if (unicode.Count == 2 && unicode[0] == 0)
                        {
                            stringBuilder.Append((char)(windowsSymbolPuaPrefix | unicode[1]));
                        }
                        else
                        {
                            UTF16BEEncoding.Append(stringBuilder, unicode);
                        }
                    }
                }
            }
            return StringBuilderCache.ReleaseAndToString(stringBuilder);
        }

        /// <summary>
        /// A vertical stack of lines in insertion order; the first line is treated as the top and
        /// the last as the bottom.
        /// </summary>
        private class Block
        {
            private const int MaxLineHorizontalDifference = 50;
            private const double MaxLineVerticalProportionalDifference = 0.5; // 50% of line height

            public IList<Line> Lines { get; set; } = new List<Line>();

            public Block(Text text)
            {
                Lines.Add(new Line(text));
            }

            /// <summary>
            /// Top comes from the first line and bottom from the last, while left and right span
            /// all lines.
            /// </summary>
            public PdfRectangle Bounds
            {
                get
                {
                    PdfRectangle firstTextBounds = Lines[0].TextBounds;
                    PdfRectangle lastTextBounds = Lines[Lines.Count - 1].TextBounds;
                    double left = Lines.Min(line => line.TextBounds.Left);
                    double right = Lines.Max(line => line.TextBounds.Right);
                    return PdfRectangle.Create(left, lastTextBounds.Bottom, right, firstTextBounds.Top);
                }
            }

            /// <summary>
            /// A text starts a new line when its top is below the block bottom by less than half
            /// the last line's height and it fits within the block widened by 50 on each side. With
            /// a last-line height of 10 and a bottom of 700, a top of 696 fits but 694 does not.
            /// </summary>
            public bool BelongsToBlockAsNewLine(Text text)
            {
                Line lastLine = Lines[Lines.Count - 1];
                PdfRectangle blockBounds = Bounds;
                return text.TextBounds.Top < blockBounds.Bottom && blockBounds.Bottom - text.TextBounds.Top < lastLine.TextBounds.Height * MaxLineVerticalProportionalDifference &&
                    text.TextBounds.Left > blockBounds.Left - MaxLineHorizontalDifference && text.TextBounds.Right < blockBounds.Right + MaxLineHorizontalDifference;
            }

            /// <summary>
            /// Existing lines are tried again before appending, so a text can still extend any line
            /// of this block.
            /// </summary>
            public void Add(Text text)
            {
                foreach (Line line in Lines)
                {
                    if (line.BelongsToLine(text))
                    {
                        line.Add(text);
                        return;
                    }
                }
                Lines.Add(new Line(text));
            }

            /// <summary>
            /// CreateTextBoxForBlock widens the box when this is true.
            /// </summary>
            public bool ContainsUnsupportedFont
            {
                get
                {
                    foreach (Text text in Lines.SelectMany(line => line.Texts))
                    {
                        if (text.PdfTextContent.Format.Text.GetFont(out double _).EmbeddedFontProgram is PdfCompactFontProgram || text.PdfTextContent.Format.Text.GetFont(out double _).EmbeddedFontProgram is PdfType1FontProgram)
                        {
                            return true;
                        }
                    }
                    return false;
                }
            }

            public override string ToString()
            {
                StringBuilder stringBuilder = new StringBuilder();
                foreach (Line line in Lines)
                {
                    stringBuilder.AppendLine(line.ToString());
                }
                return stringBuilder.ToString();
            }
        }

        /// <summary>
        /// A run of texts sharing a baseline within 1 unit, each starting within 20 units of the
        /// line's current right edge.
        /// </summary>
        private class Line
        {
            private const int MaxVerticalDifference = 1;
            private const int MaxHorizontalDifference = 20;

            public IList<Text> Texts { get; set; } = new List<Text>();

            public Line(Text text)
            {
                Texts.Add(text);
            }

            /// <summary>
            /// Whitespace-only texts at either end are skipped, so padding spaces do not widen the
            /// line; if every text is whitespace, the first and last are used. Bottom comes from
            /// the first chosen text and top from the last.
            /// </summary>
            public PdfRectangle TextBounds
            {
                get
                {
                    Text firstText = Texts.FirstOrDefault(text => !text.IsWhiteSpace) ?? Texts[0];
                    Text lastText = Texts.LastOrDefault(text => !text.IsWhiteSpace);
                    if (lastText == null)
                    {
                        lastText = Texts[Texts.Count - 1];
                    }
                    PdfRectangle firstBounds = firstText.TextBounds;
                    PdfRectangle lastBounds = lastText.TextBounds;
                    return PdfRectangle.Create(firstBounds.Left, firstBounds.Bottom, lastBounds.Right, lastBounds.Top);
                }
            }

            /// <summary>
            /// With a line bottom of 700 and right edge of 300, a text with bottom 700.5 and left
            /// 315 joins, but left 325 or bottom 701 does not. The absolute difference also admits
            /// texts starting up to 20 before the right edge.
            /// </summary>
            public bool BelongsToLine(Text text)
            {
                PdfRectangle lineBounds = TextBounds;
                return Math.Abs(text.TextBounds.Bottom - lineBounds.Bottom) < MaxVerticalDifference &&
                       Math.Abs(text.TextBounds.Left - lineBounds.Right) < MaxHorizontalDifference;
            }

            public void Add(Text text)
            {
                Texts.Add(text);
            }

            public override string ToString()
            {
                StringBuilder stringBuilder = new StringBuilder();
                foreach (Text text in Texts)
                {
                    stringBuilder.Append(text.PdfTextContent.ToString());
                }
                return stringBuilder.ToString();
            }
        }

        /// <summary>
        /// One text element with page-space bounds from baseline to ascent and the web link
        /// covering it, if any.
        /// </summary>
        internal class Text
        {
            public PdfTextContent PdfTextContent { get; }

            public PdfRectangle TextBounds { get; }

            public PdfOpenWebLinkAction Link { get; }

            public Text(PdfTextContent pdfTextContent, PdfRectangle textBounds, PdfOpenWebLinkAction link)
            {
                PdfTextContent = pdfTextContent;
                TextBounds = textBounds;
                Link = link;
            }

            /// <summary>
            /// An empty string also counts as whitespace, since All is true for no characters.
            /// </summary>
            public bool IsWhiteSpace => ToString().All(char.IsWhiteSpace);

            /// <summary>
            /// True only for an embedded OpenType program flagged Symbol. The font is returned for
            /// any OpenType program and is null otherwise.
            /// </summary>
            public bool IsNotUnicodeEncoded(out TrueTypeOpenFont font)
            {
                PdfOpenTypeFontProgram openTypeFontProgram = PdfTextContent.formatData.Text.Font.EmbeddedFontProgram as PdfOpenTypeFontProgram;
                if (openTypeFontProgram != null)
                {
                    font = openTypeFontProgram.Font;
                    return font.Symbol;
                }
                font = null;
                return false;
            }

            public override string ToString()
            {
                return PdfTextContent.ToString();
            }
        }
    }
}
