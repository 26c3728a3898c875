/*
 * Writes the OpenDocument XML for paragraph styles: the paragraph-properties element with its
 * spacing, indentation, break, border, padding and tab-stop attributes, wrapped in a style
 * element. The public WriteParagraphStyle overloads gather providers, parents, break hints,
 * master-page data and drop caps, then hand them to WriteParagraphProperties and InlineStyleWriter
 * through DocumentStyleWriter.WriteStyle. Border output is built per side into an array ordered by
 * BorderTypeTags.Keys, then collapsed into one shorthand attribute or split into per-side
 * attributes. The context's ParagraphFormatStyleNames map records which paragraph formats already
 * have a written style, so each format is written once.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.StyleImplementation;
using External.Fixed.Structure;

namespace RalsaLin.Document.OpenDocument.Processing
{
    static class BlockStyleWriter
    {
        /// <summary>
        /// Padding attribute name for each side, written from that side's border spacing.
        /// </summary>
        private static readonly Dictionary<SingleBorderType, string> BorderTypePaddingTags =
            new Dictionary<SingleBorderType, string>()
        {
            { SingleBorderType.Bottom,  "fo:padding-bottom" },
            { SingleBorderType.Left,    "fo:padding-left" },
            { SingleBorderType.Right,   "fo:padding-right" },
            { SingleBorderType.Top,     "fo:padding-top" }
        };

        /// <summary>
        /// Per-side border attribute names; the enumeration order of this dictionary also fixes the
        /// slot order of every border array built here.
        /// </summary>
        private static readonly Dictionary<SingleBorderType, string> BorderTypeTags =
            new Dictionary<SingleBorderType, string>()
        {
            { SingleBorderType.Bottom,  "fo:border-bottom" },
            { SingleBorderType.Left,    "fo:border-left" },
            { SingleBorderType.Right,   "fo:border-right" },
            { SingleBorderType.Top,     "fo:border-top" }
        };

        /// <summary>
        /// Maps each side to the table-cell position flag that lets a cell take that side from the
        /// parent borders.
        /// </summary>
        private static readonly Dictionary<SingleBorderType, OdtTableCellPositions> BorderTypePositions =
            new Dictionary<SingleBorderType, OdtTableCellPositions>()
        {
            { SingleBorderType.Bottom,  OdtTableCellPositions.Bottom },
            { SingleBorderType.Left,    OdtTableCellPositions.Left },
            { SingleBorderType.Right,   OdtTableCellPositions.Right },
            { SingleBorderType.Top,     OdtTableCellPositions.Top }
        };

        /// <summary>
        /// Expects the array in BorderTypeTags order; returns whether any border attribute was
        /// written, which callers use to decide on padding.
        /// </summary>
        private static bool WriteBorderAttributes(OdtXmlTextWriter writer, SingleBorder?[] singleBorders)
        {
            // If no border specified return
            if (!singleBorders.Any(x => x.HasValue))
                return false;

            // True if all the specified borders are of the same style
            var bottomType = BorderTypeTags.First();
            // When all entries are equal and at least one has a value, this first entry has a
            // value too, so the Value reads below cannot fail.
            var firstBorder = singleBorders[0];

            // Four identical borders collapse into the single fo:border shorthand, e.g. "width
            // style color".
            if (singleBorders.All(x => x == firstBorder))
            {
                // Nullable arithmetic: a null line width stays null and the border's Width is used
                // instead; otherwise the tripled line width is written.
                var borderLineWidth = firstBorder.Value.borderLineWidth * 3;

                string borderWidth = (borderLineWidth != null ? borderLineWidth.Value : firstBorder.Value.Width).ToInchText(LengthUnit.Point);
                string borderStyle = firstBorder.Value.Style.FromBorderStyle();
                string borderColor = firstBorder.Value.Color.FromColor();

                writer.WithAttribute("fo:border", borderWidth + " " + borderStyle + " " + borderColor);
            }
            else
            {
                // Walks BorderTypeTags in the same order the array was filled, so index i lines up
                // with each side's tag.
                int i = 0;
                foreach (var type in BorderTypeTags)
                {
                    var border = singleBorders[i++];
                    // Sides without a border get no attribute at all.
                    if (border != null)
                    {
                        var borderLineWidth = border.Value.borderLineWidth * 3;

                        string borderWidth = (borderLineWidth != null ?  borderLineWidth.Value : border.Value.Width).ToInchText(LengthUnit.Point);
                        string borderStyle = border.Value.Style.FromBorderStyle();
                        string borderColor = border.Value.Color.FromColor();

                        writer.WithAttribute(type.Value, borderWidth + " " + borderStyle + " " + borderColor);
                    }
                }
            }
            return true;
        }

        private static void WriteTabStop(OdtXmlTextWriter writer, TabStop tabStop, double leftIndentation)
        {
            // The position is written relative to the paragraph's left indentation: a tab at 72 pt
            // with a 36 pt indent is written as 36 pt.
            writer
                .StartElement("style:tab-stop")
                .WithAttribute("style:type", tabStop.Alignment.FromTabStopAlignment())
                .WithAttribute("style:position", (tabStop.Position - leftIndentation).ToInchText(LengthUnit.Point))
                .WithAttribute("style:leader-style", tabStop.Leader.FromTabStopLeader())
            .EndElement();
        }

        /// <summary>
        /// Wraps every tab stop in one style:tab-stops element; callers only call this when the
        /// collection is non-empty.
        /// </summary>
        private static void WriteTabStops(OdtXmlTextWriter writer, TabStopCollection tabStops, double leftIndentation)
        {
            writer.StartElement("style:tab-stops");

            foreach (TabStop tabStop in tabStops)
                WriteTabStop(writer, tabStop, leftIndentation);

            writer.EndElement();
        }

        /// <summary>
        /// Table-cell variant: a side missing from the cell's own borders falls back to the parent
        /// borders, but only when pos contains that side's flag.
        /// </summary>
        public static bool WriteBorderAttributes(
            OdtXmlTextWriter writer,
            OdtWriterContext context,
            MultipleBorders borders,
            MultipleBorders parentBorders,
            OdtTableCellPositions pos)
        {
            // One slot per side, filled in BorderTypeTags.Keys order to match the private writer.
            SingleBorder?[] singleBorders = new SingleBorder?[BorderTypeTags.Count];
            int i = 0;

            foreach (SingleBorderType borderType in BorderTypeTags.Keys)
            {
                var border = borders.GetBorder(borderType);
                OdtTableCellPositions position;

                if (border == null && parentBorders != null && BorderTypePositions.TryGetValue(borderType, out position))
                {
                    // Flags test: with pos = Left | Top, a missing left border is taken from the
                    // parent while a missing right border stays empty.
                    if ((pos & position) == position)
                    {
                        border = parentBorders?.GetBorder(borderType);
                    }
                }
                singleBorders[i++] = border;
            }
            return WriteBorderAttributes(writer, singleBorders);
        }

        /// <summary>
        /// Plain variant with no inheritance: each side comes straight from the given borders.
        /// </summary>
        public static bool WriteBorderAttributes(OdtXmlTextWriter writer, OdtWriterContext context, MultipleBorders borders)
        {
            SingleBorder?[] singleBorders = new SingleBorder?[BorderTypeTags.Count];
            int i = 0;

            foreach (SingleBorderType borderType in BorderTypeTags.Keys)
                singleBorders[i++] = borders.GetBorder(borderType);

            return WriteBorderAttributes(writer, singleBorders);
        }

        public static void WritePaddingAttributes(OdtXmlTextWriter writer, OdtWriterContext context, Padding? padding, Padding? defaultPadding)
        {
            // A null or zero own value falls back to the default, and to 0 if that is null too;
            // e.g. own Left 0 with default Left 5 writes 5 pt.
            void WritePadding(string tag, double? paddingValue, double? defaultPaddingValue)
            {
                double p = (paddingValue != null && paddingValue.Value != 0) ? paddingValue.Value : defaultPaddingValue ?? 0.0;
                writer.WithAttribute(tag, p.ToInchText(LengthUnit.Point));
            }

            // Nothing is written when neither padding carries a value, that is both are null,
            // empty or Padding.None in any mix.
            if(padding == null && defaultPadding == null || 
               (padding == null || (padding.Value.IsEmpty || padding.Value == Padding.None)) &&
               (defaultPadding == null || (defaultPadding.Value.IsEmpty || defaultPadding.Value == Padding.None)))
                return;


            WritePadding("fo:padding-bottom", padding?.Bottom, defaultPadding?.Bottom);
            WritePadding("fo:padding-left", padding?.Left, defaultPadding?.Left);
            WritePadding("fo:padding-right", padding?.Right, defaultPadding?.Right);
            WritePadding("fo:padding-top", padding?.Top, defaultPadding?.Top);
        }

        /// <summary>
        /// Writes all four sides unconditionally, using each border's Space and 0 where a side has
        /// no border.
        /// </summary>
        public static void WritePaddingAttributes(OdtXmlTextWriter writer, OdtWriterContext context, MultipleBorders borders)
        {
            foreach (var type in BorderTypePaddingTags)
            {
                SingleBorder? border = borders.GetBorder(type.Key);
                writer.WithAttribute(type.Value, (border?.Space ?? 0d).ToInchText(LengthUnit.Point));
            }
        }

		/// <summary>
		/// Returns without writing anything when formatProvider is null; otherwise always opens and
		/// closes one paragraph-properties element.
		/// </summary>
		public static void WriteParagraphProperties(OdtXmlTextWriter writer, OdtWriterContext context, IFormatProvider<ParagraphFormatData> formatProvider, IFormatProvider<ParagraphFormatData> parentFormatProvider, bool isList, string foBreakBefore = null, int? pageNumber = null, Action childWriterAction = null)
		{
			if (formatProvider == null)
				return;

			writer.StartElement("style:paragraph-properties");

			// A missing parent defaults to the document's own format, except when the document
			// itself is being written, so it never becomes its own parent.
			if (parentFormatProvider == null && formatProvider != context.Document)
				parentFormatProvider = context.Document;

			// The checked writer receives both providers; the Write calls below go through it,
			// while a few attributes are written directly.
			var checkedWriter = new OdtCheckedWriter<ParagraphFormatData>(writer, formatProvider, parentFormatProvider);

			checkedWriter.WriteStruct(
				x => x.Shading?.Color,
				x => x.FromColor(),
				"fo:background-color");

			checkedWriter.WriteIfTrue(
				x => x.KeepLinesTogether,
				"always",
				"fo:keep-together");

			checkedWriter.WriteStruct(
				x => x.KeepWithNext,
				x => x ? "always" : "auto",
				"fo:keep-with-next");

			checkedWriter.WriteStruct(
				x => x.SpaceAfter,
				x => x.ToInchText(LengthUnit.Point),
				"fo:margin-bottom");

			double lineSpacing;
			// Line spacing is interpreted by its rule, which is resolved from formatProvider and
			// defaults to Multiple when unset.
			if (checkedWriter.CheckForStruct(x => x.LineSpacing, out lineSpacing))
			{
				LineSpacingRule lineSpacingRule = Format.ResolveValue(formatProvider, x => x.LineSpacingRule) ?? LineSpacingRule.Multiple;
				switch (lineSpacingRule)
				{
					case LineSpacingRule.AtLeast:
						writer.WithAttribute("style:line-height-at-least", lineSpacing.ToInchText(LengthUnit.Point));
						break;
					case LineSpacingRule.Exactly:
						writer.WithAttribute("fo:line-height", lineSpacing.ToInchText(LengthUnit.Point));
						break;
					case LineSpacingRule.Multiple:
						// Multiple is written as a percentage, Exactly and AtLeast as lengths
						// under different attribute names.
						writer.WithAttribute("fo:line-height", lineSpacing.ToPercentageText(LengthUnit.Point));
						break;
				}
			}

			// List paragraphs skip left and first-line indentation here.
			if (!isList)
			{
				checkedWriter.WriteStruct(
					x => x.LeftIndentation,
					x => x.ToInchText(LengthUnit.Point),
					"fo:margin-left");

				// The special indentation is negated, so a value of 18 becomes a text indent of
				// -18 pt.
				checkedWriter.WriteStruct(
					x => x.SpecialIndentation,
					x => (-x).ToInchText(LengthUnit.Point),
					"fo:text-indent");
			}

			checkedWriter.WriteStruct(
				x => x.RightIndentation,
				x => x.ToInchText(LengthUnit.Point),
				"fo:margin-right");

			checkedWriter.WriteStruct(
				x => x.SpaceBefore,
				x => x.ToInchText(LengthUnit.Point),
				"fo:margin-top");

			checkedWriter.WriteStruct(
				x => x.Alignment,
				x => x.FromHorizontalAlignment(),
				"fo:text-align");

			var suppressLineNumbers = Format.ResolveValue(formatProvider, x => x.SuppressLineNumbers);
			var parentSuppressLineNumbers = (parentFormatProvider != null) ? Format.ResolveValue(parentFormatProvider, x => x.SuppressLineNumbers) : null;

			// Written when there is no parent or the resolved value differs from the parent's; the
			// attribute is the inverse of the suppress flag, so unset means true.
			if (parentFormatProvider == null || parentSuppressLineNumbers != suppressLineNumbers)
				writer.WithAttribute("text:number-lines", suppressLineNumbers != true);

			// An explicit break passed by the caller wins; otherwise a page break is tried first,
			// and a column break only if nothing was written for the page break.
			if (foBreakBefore != null)
				writer.WithAttribute("fo:break-before", foBreakBefore);
			else if (!checkedWriter.WriteStruct(x => x.PageBreakBefore, x => x ? "page" : "auto", "fo:break-before"))
				checkedWriter.WriteIfTrue(x => x.ColumnBreakBefore, x => x ? "column" : "auto", "fo:break-before");

			// WidowControl being true is written as fo:orphans "1".
			checkedWriter.WriteIfTrue(
				x => x.WidowControl,
				"1",
				"fo:orphans");

			checkedWriter.WriteIfTrue(
				x => x.NoSpaceBetweenParagraphsOfSameStyle,
				"true",
				"style:contextual-spacing");

			checkedWriter.WriteStruct(
				x => x.RightToLeft,
				x => x ? "rl-tb" : "lr-tb",
				"style:writing-mode");

			writer.WithAttribute("style:page-number", pageNumber);

			var format = new ParagraphFormat(formatProvider);

			// Padding and join-border are only added when at least one border attribute was
			// written.
			if(BlockStyleWriter.WriteBorderAttributes(writer, context, format.Borders))
			{
				WritePaddingAttributes(writer, context, format.Borders);
				writer.WithAttribute("style:join-border", formatProvider.Item.JoinBorder);
			}

			// The child action runs after all attributes and before the tab stops, so it adds
			// child elements; the drop-cap element arrives this way.
			if (childWriterAction != null)
				childWriterAction();

			// Tab positions are made relative to the internal left indentation, matching
			// WriteTabStop.
			if (format.Tabs?.Count > 0)
				WriteTabStops(writer, format.Tabs, format.LeftIndentationInternal);

			writer.EndElement();
		}

		/// <summary>
		/// The first action fills the style element with paragraph then text properties; the second
		/// adds extra attributes and the outline level.
		/// </summary>
		public static void WriteParagraphStyle(
			OdtXmlTextWriter writer, OdtWriterContext context,
			string styleName, string parentStyleName,
			IFormatProvider<ParagraphFormatData> paragraphFormatProvider, IFormatProvider<ParagraphFormatData> parentParagraphFormatProvider,
			IFormatProvider<CharacterFormatData> characterFormatProvider, IFormatProvider<CharacterFormatData> parentCharacterFormatProvider,
			bool isList, string foBreakBefore = null, Action attributeWriterAction = null, Action paragraphPropertiesChildWriterAction = null, int? pageNumber = null)
		{
			DocumentStyleWriter.WriteStyle(
				writer, context, styleName, parentStyleName, "paragraph",
				() =>
				{
					WriteParagraphProperties(writer, context, paragraphFormatProvider, parentParagraphFormatProvider, isList, foBreakBefore, pageNumber, paragraphPropertiesChildWriterAction);
					InlineStyleWriter.WriteTextProperties(writer, context, characterFormatProvider, parentCharacterFormatProvider, paragraphFormatProvider);

				},
				() =>
				{
					if (attributeWriterAction != null)
						attributeWriterAction();

					writer.WithAttribute("style:default-outline-level", paragraphFormatProvider.Item.OutlineLevel?.FromOutlineLevel());
				}
			);
		}

		/// <summary>
		/// Named-style variant: the base style's providers act as parents, and the style is always
		/// treated as a non-list paragraph.
		/// </summary>
		public static void WriteParagraphStyle(OdtXmlTextWriter writer, OdtWriterContext context, ParagraphStyle style)
		{
			ParagraphStyle parentStyle = style.BaseStyle;

			WriteParagraphStyle(
				writer,
				context,
				style.Name,
				style?.BaseStyle?.Name,
				style.ParagraphFormat.provider,
				parentStyle?.ParagraphFormat.provider,
				style.CharacterFormat.provider,
				parentStyle?.CharacterFormat.provider,
				false
			);
		}

		/// <summary>
		/// Returns false without writing when this paragraph's format already has a recorded style
		/// name, true after writing a new style.
		/// </summary>
		public static bool WriteParagraphStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Paragraph paragraph, Paragraph referenceParagraph = null)
		{
			string breakBefore = null;

			// A leading column or page break character becomes the style's fo:break-before value.
			if (paragraph.Inlines.Any() && paragraph.Inlines[0].ElementType == ElementType.SpecialCharacter)
			{
				var specialCharacter = paragraph.Inlines[0] as SpecialCharacter;

				if (specialCharacter.CharacterType == SpecialCharacterType.ColumnBreak)
					breakBefore = "column";
				else if (specialCharacter.CharacterType == SpecialCharacterType.PageBreak)
					breakBefore = "page";
			}

			Action attributeWriterAction = null;
			int? pageNumber = null;

			if (referenceParagraph == null)
				referenceParagraph = paragraph;

			// Only the first block of a section, or a paragraph in an empty section, carries the
			// master page name and starting page number of that section's page setup.
			if (referenceParagraph.Section.Blocks.Count == 0 || referenceParagraph.Section.Blocks.FirstOrDefault() == referenceParagraph)
			{
				PageSetup pageSetup = referenceParagraph.Section.PageSetup;
				string masterPageName = context.PageSetupStyleNames.GetValueOrDefault(pageSetup);

				attributeWriterAction = () =>
				{
					writer.WithAttribute("style:master-page-name", masterPageName);
				};

				pageNumber = pageSetup.PageStartingNumber;
			}

			// The name is recorded before writing, so a later paragraph with the same format
			// returns false here.
			if (context.ParagraphFormatStyleNames.ContainsKey(paragraph.ParagraphFormat))
				return false;

			context.ParagraphFormatStyleNames[paragraph.ParagraphFormat] = context.GetMappedStyleName(styleName);
			Action dropCapWriteAction = null;

			var inline = paragraph.Inlines.Count > 0 ? paragraph.Inlines[0] : null;

			var textBox = inline as TextBox;
			if (textBox != null)
			{
				// For a leading text box marked "drop", the drop-cap length is the total character
				// count of all runs in its paragraphs.
				if (textBox.TextFrameFormat?.DropCap == "drop")
				{
					int length = textBox.Blocks.OfType<Paragraph>().SelectMany(x => x.Inlines.OfType<Run>()).Sum(x => x.Text.Length);
					dropCapWriteAction =  () =>
					{
						writer
						.StartElement("style:drop-cap")
						.WithAttribute("style:length", length)
						.WithAttribute("style:lines", textBox.TextFrameFormat.DropCapLines)
						.EndElement();
					};
				  }
				}

			// The paragraph's style is the parent for both paragraph and character formats,
			// falling back to the document when there is no style.
			IFormatProvider<ParagraphFormatData> parentParagraphFormat = paragraph.ParagraphFormat.Style;
			IFormatProvider<CharacterFormatData> parentCharacterFormat = paragraph.ParagraphFormat.Style;

			WriteParagraphStyle(
				writer,
				context,
				styleName,
				paragraph.ParagraphFormat.Style?.Name,
				paragraph,
				parentParagraphFormat ?? paragraph.Document,
				paragraph,
				parentCharacterFormat ?? paragraph.Document,
				paragraph.ListFormat.IsList,
				breakBefore,
				attributeWriterAction,
				dropCapWriteAction,
				pageNumber
			);
			return true;
		}
	}
}
