/*
 * Turns paragraph formatting, borders, padding and tab stops into OpenDocument paragraph style
 * markup. Paragraph properties are written on an open element through OdtXmlTextWriter, mostly as
 * "fo:" and "style:" attributes. Border side values are first collected into a four-slot array,
 * then emitted either as one shorthand or as one attribute per side. The public
 * WriteParagraphStyle overloads wrap the properties in a style through DocumentStyleWriter. The
 * Paragraph overload also records each ParagraphFormat's style name in the context so each format
 * gets only one style.
 */
namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using Models;
	using StyleImplementation;

	internal static class BlockStyleWriter
	{
		/// <summary>
		/// Padding attribute name for each border side, enumerated by the border-based
		/// WritePaddingAttributes.
		/// </summary>
		private static readonly Dictionary<SingleBorderType, string> BorderTypePaddingTags = new Dictionary<SingleBorderType, string>
		{
			{ SingleBorderType.Bottom, "fo:padding-bottom" },
			{ SingleBorderType.Left, "fo:padding-left" },
			{ SingleBorderType.Right, "fo:padding-right" },
			{ SingleBorderType.Top, "fo:padding-top" }
		};

		/// <summary>
		/// Border attribute name for each side. Its key order fixes the slot order of every border
		/// array built here, so filling and reading the array with this one dictionary keeps slots
		/// and tags paired.
		/// </summary>
		private static readonly Dictionary<SingleBorderType, string> BorderTypeTags = new Dictionary<SingleBorderType, string>
		{
			{ SingleBorderType.Bottom, "fo:border-bottom" },
			{ SingleBorderType.Left, "fo:border-left" },
			{ SingleBorderType.Right, "fo:border-right" },
			{ SingleBorderType.Top, "fo:border-top" }
		};

		/// <summary>
		/// Maps each side to the table-cell position flag used to decide whether that side may
		/// inherit the table's border.
		/// </summary>
		private static readonly Dictionary<SingleBorderType, OdtTableCellPositions> BorderTypePositions = new Dictionary<SingleBorderType, OdtTableCellPositions>
		{
			{ SingleBorderType.Bottom, OdtTableCellPositions.Bottom },
			{ SingleBorderType.Left, OdtTableCellPositions.Left },
			{ SingleBorderType.Right, OdtTableCellPositions.Right },
			{ SingleBorderType.Top, OdtTableCellPositions.Top }
		};

		/// <summary>
		/// Writes borders from an array filled in BorderTypeTags order and reports whether anything
		/// was written.
		/// </summary>
		private static bool WriteBorderAttributes(OdtXmlTextWriter writer, SingleBorder?[] singleBorders)
		{
			// With no border on any side, no attribute is written and callers skip padding and
			// join-border.
			if (!singleBorders.Any(x => x.HasValue))
			{
				return false;
			}

			var firstBorder = singleBorders[0];
			// The check above guarantees one side has a value, so when every slot equals the first
			// one, the first is non-null and one "fo:border" shorthand covers all four sides.
			if (singleBorders.All(x => x == firstBorder))
			{
				// A set borderLineWidth is multiplied by three and used in place of Width; for
				// example, borderLineWidth 0.5 gives 1.5 points.
				var width = (firstBorder.Value.borderLineWidth * 3).HasValue ? (firstBorder.Value.borderLineWidth * 3).GetValueOrDefault() : firstBorder.Value.Width;

				var size = width.ToInchText(LengthUnit.Point);
				var style = firstBorder.Value.Style.FromBorderStyle();
				var color = firstBorder.Value.Color.FromColor();

				// The value is "size style color", with size in points converted by ToInchText.
				writer.WithAttribute(
					"fo:border",
					$"{size} {style} {color}");
			}
			else
			{
				var i = 0;

				// Mixed sides: i walks the array in the same order the dictionary was enumerated
				// when it was filled, and null slots write nothing.
				foreach (var borderTypeTag in BorderTypeTags)
				{
					var border = singleBorders[i++];
					if (border.HasValue)
					{
						var width = (border.Value.borderLineWidth * 3).HasValue ? (border.Value.borderLineWidth * 3).GetValueOrDefault() : border.Value.Width;

						var size = width.ToInchText(LengthUnit.Point);
						var style = border.Value.Style.FromBorderStyle();
						var color = border.Value.Color.FromColor();

						writer.WithAttribute(
							borderTypeTag.Value,
							$"{size} {style} {color}");
					}
				}
			}

			return true;
		}

		private static void WriteTabStop(OdtXmlTextWriter writer, TabStop tabStop, double leftIndentation)
		{
			writer.StartElement("style:tab-stop")
				.WithAttribute("style:type", tabStop.Alignment.FromTabStopAlignment())
				.WithAttribute("style:position", (tabStop.Position - leftIndentation).ToInchText(LengthUnit.Point))
				.WithAttribute("style:leader-style", tabStop.Leader.FromTabStopLeader())
				.EndElement();
		}

		private static void WriteTabStops(OdtXmlTextWriter writer, TabStopCollection tabStops, double leftIndentation)
		{
			writer.StartElement("style:tab-stops");
			foreach (var tabStop in tabStops)
			{
				WriteTabStop(writer, tabStop, leftIndentation);
			}
			writer.EndElement();
		}

		/// <summary>
		/// Writes the border attributes for table cells. Fallback to table border attributes if cell border attributes are not specified for this cell.
		/// </summary>
		/// <param name="writer">The writer.</param>
		/// <param name="context">The context.</param>
		/// <param name="borders">The borders.</param>
		/// <param name="parentBorders">The parent borders.</param>
		/// <returns><c>true</c> if wrote a style attributes, <c>false</c> otherwise.</returns>
		public static bool WriteBorderAttributes(OdtXmlTextWriter writer, OdtWriterContext context, MultipleBorders borders, MultipleBorders parentBorders, OdtTableCellPositions pos)
		{
			// Table-cell variant: a side the cell leaves unset takes the parent border only when
			// pos contains that side's flag. For example, with pos Left|Top and no cell borders,
			// left and top come from the parent and bottom and right stay empty.
			var singleBorders = new SingleBorder?[BorderTypeTags.Count];
			var i = 0;

			foreach (var borderType in BorderTypeTags.Keys)
			{
				var border = borders.GetBorder(borderType);
				if (border == null && (parentBorders != null) && BorderTypePositions.TryGetValue(borderType, out var borderTypePosition) && ((pos & borderTypePosition) == borderTypePosition))
				{
					border = parentBorders?.GetBorder(borderType);
				}

				singleBorders[i++] = border;
			}

			return WriteBorderAttributes(writer, singleBorders);
		}

		/// <summary>
		/// Writes the border attributes.
		/// </summary>
		/// <param name="writer">The writer.</param>
		/// <param name="context">The context.</param>
		/// <param name="borders">The borders.</param>
		/// <returns><c>true</c> if wrote a style attributes, <c>false</c> otherwise.</returns>
		public static bool WriteBorderAttributes(OdtXmlTextWriter writer, OdtWriterContext context, MultipleBorders borders)
		{
			// Collects the four sides in BorderTypeTags order with no fallback.
			var singleBorders = new SingleBorder?[BorderTypeTags.Count];
			var i = 0;

			foreach (var borderType in BorderTypeTags.Keys)
			{
				singleBorders[i++] = borders.GetBorder(borderType);
			}

			return WriteBorderAttributes(writer, singleBorders);
		}

		/// <summary>
		/// Writes all four padding sides, or none when neither value carries any padding.
		/// </summary>
		public static void WritePaddingAttributes(OdtXmlTextWriter writer, OdtWriterContext context, Padding? padding, Padding? defaultPadding)
		{
			void WritePadding(string tag, double? paddingValue, double? defaultPaddingValue)
			{
				// A zero or missing side falls back to the default, then to 0. For example,
				// padding Left 0 with default Left 5 writes 5 points.
				var p = (paddingValue.HasValue && paddingValue.Value != 0) ? paddingValue.Value : defaultPaddingValue.GetValueOrDefault();
				writer.WithAttribute(tag, p.ToInchText(LengthUnit.Point));
			}

			// No attributes are written when both values are null, or when each is null, IsEmpty
			// or Padding.None.
			if (!padding.HasValue && !defaultPadding.HasValue)
			{
				return;
			}
			if ((!padding.HasValue || (padding.Value.IsEmpty || padding.Value == Padding.None)) && (!defaultPadding.HasValue || (defaultPadding.Value.IsEmpty || defaultPadding.Value == Padding.None)))
			{
				return;
			}

			WritePadding("fo:padding-bottom", padding?.Bottom, defaultPadding?.Bottom);
			WritePadding("fo:padding-left", padding?.Left, defaultPadding?.Left);
			WritePadding("fo:padding-right", padding?.Right, defaultPadding?.Right);
			WritePadding("fo:padding-top", padding?.Top, defaultPadding?.Top);
		}

		/// <summary>
		/// Writes the padding attributes.
		/// </summary>
		/// <param name="writer">The writer.</param>
		/// <param name="context">The context.</param>
		/// <param name="borders">The borders.</param>
		public static void WritePaddingAttributes(OdtXmlTextWriter writer, OdtWriterContext context, MultipleBorders borders)
		{
			// Uses each border's Space as that side's padding, writing 0 where a side has no
			// border, so all four padding attributes are always written.
			foreach (var borderType in BorderTypePaddingTags)
			{
				var border = borders.GetBorder(borderType.Key);
				writer.WithAttribute(borderType.Value, (border?.Space ?? 0d).ToInchText(LengthUnit.Point));
			}
		}

		/// <summary>
		/// Opens style:paragraph-properties, writes its attributes, then the child action's content
		/// and tab stops, then closes it. A null formatProvider writes nothing.
		/// </summary>
		public static void WriteParagraphProperties(
			OdtXmlTextWriter writer, OdtWriterContext context, IFormatProvider<ParagraphFormatData> formatProvider, IFormatProvider<ParagraphFormatData> parentFormatProvider, bool isList,
			string foBreakBefore = null, int? pageNumber = null, Action childWriterAction = null)
		{
			if (formatProvider == null)
			{
				return;
			}

			writer.StartElement("style:paragraph-properties");

			// Without an explicit parent, the document acts as the parent, unless the provider is
			// the document itself.
			if (parentFormatProvider == null && !ReferenceEquals(formatProvider, context.Document))
			{
				parentFormatProvider = context.Document;
			}

			var wrappedWriter = new OdtCheckedWriter<ParagraphFormatData>(writer, formatProvider, parentFormatProvider);

			wrappedWriter.WriteStruct(x => x.Shading?.Color, x => x.FromColor(), "fo:background-color");
			wrappedWriter.WriteIfTrue(x => x.KeepLinesTogether, "always", "fo:keep-together");
			wrappedWriter.WriteStruct(x => x.KeepWithNext, x => x ? "always" : "auto", "fo:keep-with-next");
			wrappedWriter.WriteStruct(x => x.SpaceAfter, x => x.ToInchText(LengthUnit.Point), "fo:margin-bottom");

			if (wrappedWriter.CheckForStruct(x => x.LineSpacing, out var lineSpacing))
			{
				// An unresolved rule counts as Multiple, so the spacing becomes a percentage.
				// AtLeast and Exactly write a point length.
				switch (formatProvider.ResolveValue(x => x.LineSpacingRule) ?? LineSpacingRule.Multiple)
				{
					case LineSpacingRule.AtLeast:
						writer.WithAttribute("style:line-height-at-least", lineSpacing.ToInchText(LengthUnit.Point));
						break;
					case LineSpacingRule.Exactly:
						writer.WithAttribute("fo:line-height", lineSpacing.ToInchText(LengthUnit.Point));
						break;
					case LineSpacingRule.Multiple:
						writer.WithAttribute("fo:line-height", lineSpacing.ToPercentageText(LengthUnit.Point));
						break;
				}
			}

			// List paragraphs skip the left margin and text indent.
			if (!isList)
			{
				wrappedWriter.WriteStruct(x => x.LeftIndentation, x => x.ToInchText(LengthUnit.Point), "fo:margin-left");
				// The indent is negated, so a SpecialIndentation of 18 becomes a text-indent of
				// -18 points.
				wrappedWriter.WriteStruct(x => x.SpecialIndentation, x => (x * -1).ToInchText(LengthUnit.Point), "fo:text-indent");
			}

			wrappedWriter.WriteStruct(x => x.RightIndentation, x => x.ToInchText(LengthUnit.Point), "fo:margin-right");
			wrappedWriter.WriteStruct(x => x.SpaceBefore, x => x.ToInchText(LengthUnit.Point), "fo:margin-top");
			wrappedWriter.WriteStruct(x => x.Alignment, x => x.FromHorizontalAlignment(), "fo:text-align");

			var suppressLineNumbers = formatProvider.ResolveValue(x => x.SuppressLineNumbers);
			var refSuppressLineNumbers = parentFormatProvider?.ResolveValue(x => x.SuppressLineNumbers);

			// Written when there is no parent or the resolved values differ. A null value counts
			// as not suppressed, so numbering is on.
			if (parentFormatProvider == null || refSuppressLineNumbers != suppressLineNumbers)
			{
				writer.WithAttribute("text:number-lines", suppressLineNumbers != true);
			}

			// A break passed by the caller overrides the format's own page break. A column break
			// is tried only when WriteStruct reports that no page-break attribute was written.
			if (foBreakBefore != null)
			{
				writer.WithAttribute("fo:break-before", foBreakBefore);
			}
			else if (!wrappedWriter.WriteStruct(x => x.PageBreakBefore, x => x ? "page" : "auto", "fo:break-before"))
			{
				wrappedWriter.WriteIfTrue(x => x.ColumnBreakBefore, x => x ? "column" : "auto", "fo:break-before");
			}

			wrappedWriter.WriteIfTrue(x => x.WidowControl, "1", "fo:orphans");
			wrappedWriter.WriteIfTrue(x => x.NoSpaceBetweenParagraphsOfSameStyle, "true", "style:contextual-spacing");
			wrappedWriter.WriteStruct(x => x.RightToLeft, x => x ? "rl-tb" : "lr-tb", "style:writing-mode");

			// Passes pageNumber straight through, which is null unless the caller set it.
			writer.WithAttribute("style:page-number", pageNumber);

			var paragraphFormat = new ParagraphFormat(formatProvider);

			// Padding and join-border are written only when at least one border was written.
			if (WriteBorderAttributes(writer, context, paragraphFormat.Borders))
			{
				WritePaddingAttributes(writer, context, paragraphFormat.Borders);
				writer.WithAttribute("style:join-border", formatProvider.Item.JoinBorder);
			}

			// Runs after all attributes have been written, because it and the tab stops below may
			// write child elements.
			childWriterAction?.Invoke();

			if (paragraphFormat.Tabs?.Count > 0)
			{
				// Tab positions are written relative to LeftIndentationInternal.
				WriteTabStops(writer, paragraphFormat.Tabs, paragraphFormat.LeftIndentationInternal);
			}

			writer.EndElement();
		}

		/// <summary>
		/// Wraps paragraph and text properties in a "paragraph" family style. The first callback
		/// writes the properties, and the second writes extra attributes, including the outline
		/// level.
		/// </summary>
		public static void WriteParagraphStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, string parentStyleName,
			IFormatProvider<ParagraphFormatData> paragraphFormatProvider, IFormatProvider<ParagraphFormatData> parentParagraphFormatProvider,
			IFormatProvider<CharacterFormatData> characterFormatProvider, IFormatProvider<CharacterFormatData> parentCharacterFormatProvider,
			bool isList, string foBreakBefore = null, Action attributeWriterAction = null, Action paragraphPropertiesChildWriterAction = null, int? pageNumber = null)
		{
			DocumentStyleWriter.WriteStyle(
				writer,
				context,
				styleName,
				parentStyleName,
				"paragraph",
				() =>
				{
					WriteParagraphProperties(
						writer,
						context,
						paragraphFormatProvider,
						parentParagraphFormatProvider,
						isList,
						foBreakBefore,
						pageNumber,
						paragraphPropertiesChildWriterAction);

					// Text properties also receive the paragraph provider.
					InlineStyleWriter.WriteTextProperties(
						writer,
						context,
						characterFormatProvider,
						parentCharacterFormatProvider,
						paragraphFormatProvider);
				},
				() =>
				{
					attributeWriterAction?.Invoke();
					// The outline level attribute gets null when no level is set.
					writer.WithAttribute(
						"style:default-outline-level",
						paragraphFormatProvider.Item.OutlineLevel.HasValue ? paragraphFormatProvider.Item.OutlineLevel.GetValueOrDefault().FromOutlineLevel() : null);
				});
		}

		/// <summary>
		/// Writes a named style with its base style as parent, using the base style's providers
		/// when there is one and null otherwise. isList is always false here.
		/// </summary>
		public static void WriteParagraphStyle(OdtXmlTextWriter writer, OdtWriterContext context, ParagraphStyle style)
		{
			var baseStyle = style.BaseStyle;

			WriteParagraphStyle(writer, context, style.Name, style?.BaseStyle?.Name,
				style.ParagraphFormat.provider, baseStyle?.ParagraphFormat.provider,
				style.CharacterFormat.provider, baseStyle?.CharacterFormat.provider, false);
		}

		/// <summary>
		/// Writes the paragraph style if not written yet, and binds this paragraph format to the written style.
		/// </summary>
		/// <param name="writer">The writer.</param>
		/// <param name="styleName">Name of the style.</param>
		/// <param name="paragraph">The paragraph.</param>
		/// <returns><c>true</c> if wrote a style element, <c>false</c> otherwise.</returns>
		public static bool WriteParagraphStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Paragraph paragraph, Paragraph referenceParagraph = null)
		{
			string foBreakBefore = null;
			Action attributeWriterAction = null;
			Action paragraphPropertiesChildWriterAction = null;
			int? pageNumber = null;

			if (paragraph.Inlines.Any() && paragraph.Inlines[0].ElementType == ElementType.SpecialCharacter)
			{
				var specialCharacter = paragraph.Inlines[0] as SpecialCharacter;

				if (specialCharacter.CharacterType == SpecialCharacterType.ColumnBreak)
				{
					foBreakBefore = "column";
				}
				else if (specialCharacter.CharacterType == SpecialCharacterType.PageBreak)
				{
					foBreakBefore = "page";
				}
			}

			if (referenceParagraph == null)
			{
				referenceParagraph = paragraph;
			}

			// The paragraph that is first in its section, or any paragraph of an empty section,
			// also carries the section's master page name and starting page number.
			if (referenceParagraph.Section.Blocks.Count == 0 || referenceParagraph.Section.Blocks.FirstOrDefault() == referenceParagraph)
			{
				var pageSetup = referenceParagraph.Section.PageSetup;
				var masterPageName = context.PageSetupStyleNames.GetValueOrDefault(pageSetup);

				attributeWriterAction = () =>
				{
					writer.WithAttribute("style:master-page-name", masterPageName);
				};

				pageNumber = pageSetup.PageStartingNumber;
			}

			// Each ParagraphFormat is written once. Later paragraphs sharing it return false and
			// write nothing.
			if (context.ParagraphFormatStyleNames.ContainsKey(paragraph.ParagraphFormat))
			{
				return false;
			}

			// The name is recorded before writing, so the format counts as written from here on.
			context.ParagraphFormatStyleNames[paragraph.ParagraphFormat] = context.GetMappedStyleName(styleName);

			paragraphPropertiesChildWriterAction = null;

			if (paragraph.Inlines.Count > 0)
			{
				var inline = paragraph.Inlines[0];

				// A first inline TextBox whose DropCap is "drop" adds a style:drop-cap child
				// element.
				if (inline is TextBox textBox)
				{
					if (textBox.TextFrameFormat?.DropCap == "drop")
					{
						// The drop cap length is the total text length of all runs in the text
						// box's paragraphs; runs "A" and "bc" give 3.
						var length = textBox.Blocks.OfType<Paragraph>().SelectMany(x => x.Inlines.OfType<Run>()).Sum(x => x.Text.Length);

						paragraphPropertiesChildWriterAction = () =>
						{
							writer.StartElement("style:drop-cap")
								.WithAttribute("style:length", length)
								.WithAttribute("style:lines", textBox.TextFrameFormat.DropCapLines)
								.EndElement();
						};
					}
				}
			}

			// The paragraph's style is the parent for both paragraph and character formatting, and
			// the document is used when there is no style.
			IFormatProvider<ParagraphFormatData> parentParagraphFormatProvider = paragraph.ParagraphFormat.Style;
			IFormatProvider<CharacterFormatData> parentCharacterFormatProvider = paragraph.ParagraphFormat.Style;

			// The paragraph itself is passed as both the paragraph and the character provider.
			WriteParagraphStyle(
				writer,
				context,
				styleName,
				paragraph.ParagraphFormat.Style?.Name,
				paragraph,
				parentParagraphFormatProvider ?? paragraph.Document,
				paragraph,
				parentCharacterFormatProvider ?? paragraph.Document,
				paragraph.ListFormat.IsList,
				foBreakBefore,
				attributeWriterAction,
				paragraphPropertiesChildWriterAction,
				pageNumber);

			return true;
		}
	}
}
