/*
 * Static mapping functions that translate the office model's values into the renderer's object
 * model: page setup and text columns, paragraph formats, borders, tab stops, fonts, floating
 * positions, colors, fields and PDF permissions. Most are enum switches where an unmapped value
 * throws the InvalidOperationException built by NewNotSupportedException; border styles and
 * underlines fall back to a default instead. Font conversions choose a face name from a character
 * category, let an optional fallback resolver adjust the font, and return whatever instance the
 * caller's flyweight keeps. Field conversion can also recompute a field's result and write it back
 * into the source field when updateFields is true.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using DotNet4.Utilities.UtilityExtensions;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Images;
using RalsaLin.Office.Document.Paragraphs;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;
using External.Drawing;
using External.Pdf.Security;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Extensions;
using External.Tables;
using TextDirection = External.Rendering.DocumentObjectModel.TextDirection;

namespace RalsaLin.Office.Document.Rendering
{
	internal static class DocumentConverterHelper
	{
        /// <summary>
        /// One frame font shared by every floating-table frame: size 0, Segoe UI, not bold or
        /// italic, empty colors, no underline. Because it is static, every frame points at the same
        /// instance.
        /// </summary>
        private static readonly External.Rendering.DocumentObjectModel.Font textFrameFont = new External.Rendering.DocumentObjectModel.Font(false, false, false, false, 0, TypefaceKey.Create("Segoe UI", false, false),
            External.Rendering.DocumentObjectModel.Color.Empty, External.Rendering.DocumentObjectModel.Color.Empty, External.Rendering.DocumentObjectModel.Color.Empty,
            External.Rendering.DocumentObjectModel.Underline.None);
        private static readonly Rect defaultShapeBounds = new Rect(0, 0, 1000, 1000);

        // Maps Open XML number formats to the renderer's field formats.
        private static readonly IDictionary<string, string> openXmlToExternalFormatMap = new Dictionary<string, string>
        {
            { "ALPHABETIC", "ALPHABETIC" },
            { "CARDTEXT", "CARDTEXT" },
            { "DECIMAL", string.Empty },
            { "ROMAN", "ROMAN" },
            { "ORDINALTEXT", "ORDINALTEXT" }
        };

		/// <summary>
		/// Builds the renderer page setup. Margins, size and line numbering are copied, the
		/// odd-page and next-page break types are fixed, and text columns are added afterwards.
		/// Header and footer distances are passed as margin minus source distance; for example, a
		/// top margin of 72 with a header distance of 36 gives 36. The first-page and even-page
		/// flags come from the caller, and the even flag also drives BackgrFilledByPageRectangle.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.PageSetup Convert(PageSetup pageSetup, bool hasFirstHeaderFooter, bool hasEvenHeaderFooter)
		{
			var exPageSetup = new External.Rendering.DocumentObjectModel.PageSetup
			{
				PageFormat = new PaperFormat(pageSetup.PageWidth, pageSetup.PageHeight),
				PageOrientation = pageSetup.Orientation == Orientation.Portrait ? PageOrientation.Portrait : PageOrientation.Landscape,
				LeftMargin = pageSetup.LeftMargin,
				RightMargin = pageSetup.RightMargin,
				TopMargin = pageSetup.TopMargin,
				BottomMargin = pageSetup.BottomMargin,
				HeaderDistance = pageSetup.TopMargin - pageSetup.HeaderDistance,
				FooterDistance = pageSetup.BottomMargin - pageSetup.FooterDistance,
				SectionOddPageBreak = BreakType.BreakOddPage,
				SectionPageBreak = BreakType.BreakNextPage,
				EvenAndOddHeaderFooter = hasEvenHeaderFooter,
				FirstPageHeaderFooter = hasFirstHeaderFooter,
				LineNumbering = new External.Rendering.DocumentObjectModel.LineNumbering
				{
					CountBy = pageSetup.LineNumbering.CountBy,
					Distance = pageSetup.LineNumbering.Distance,
					StartValue = pageSetup.LineNumbering.StartValue,
					RestartType = Convert(pageSetup.LineNumbering.RestartType)
				},
				InternalUseOnly = pageSetup.InternalUseOnly,
				OriginalPageSetup = pageSetup,
				BackgrFilledByPageRectangle = hasEvenHeaderFooter
			};

			// The renderer's existing column collection is filled in place, adding one entry per
			// source column in order.
			var textColumns = pageSetup.TextColumns;
		    exPageSetup.TextColumns.EqualWidth = textColumns.EqualWidth;
		    exPageSetup.TextColumns.SeparatorLine = textColumns.SeparatorLine;
			foreach (var column in Convert(textColumns, pageSetup.ContentWidth))
			    exPageSetup.TextColumns.Add(column);
			return exPageSetup;
		}

		/// <summary>
		/// Inline and the Tight and Through styles all map to None, while Square and TopAndBottom
		/// both map to Square. Any other value, such as in-front or behind, throws.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.Shapes.WrapStyle Convert(TextWrappingStyle textWrappingStyle)
		{
			switch (textWrappingStyle)
			{
				case TextWrappingStyle.Inline:
					return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.None; // Special behavior.
				case TextWrappingStyle.Square:
				case TextWrappingStyle.TopAndBottom:
					return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.Square;
				case TextWrappingStyle.Tight:
				case TextWrappingStyle.Through:
					return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.None;
				default:
					throw NewNotSupportedException(textWrappingStyle);
			}
		}

		/// <summary>
		/// Largest throws NotSupportedException with its own message. Any other unmapped value
		/// throws the InvalidOperationException from NewNotSupportedException, so callers catching
		/// one type will not catch both.
		/// </summary>
		internal static External.Rendering.DocumentObjectModel.Shapes.WrapTextType Convert(WrapTextType wrapTextType)
		{
			switch (wrapTextType)
			{
				case WrapTextType.BothSides:
					return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Both;
				case WrapTextType.Largest:
					throw new NotSupportedException("WrapTextType.Largest is not supported for PDF conversion as it is not supported by " +
						"Microsoft Word when word-wrapping text inside a container has been disabled.");
				case WrapTextType.Left:
					return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Left;
				case WrapTextType.Right:
					return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Right;
				default:
					throw NewNotSupportedException(wrapTextType);
			}
		}

		/// <summary>
		/// Column widths are expressed as fractions of the content width, not as absolute lengths.
		/// With no columns the array is empty, and the renderer collection gets nothing.
		/// </summary>
		private static External.Rendering.DocumentObjectModel.TextColumn[] Convert(TextColumnCollection textColumns, double contentWidth)
		{
			var count = textColumns.Count;
			var exColumns = new External.Rendering.DocumentObjectModel.TextColumn[count];

            if (textColumns.EqualWidth)
		    {
		        // The gaps between equal-width columns are taken out first. For example, content
		        // width 400, spacing 20 and three columns give (400 - 40) / 3 / 400 = 0.3 each,
		        // and each column also gets SpaceAfter 20.
		        var individualWidth = (contentWidth - textColumns.Spacing * (textColumns.Count - 1)) / count / contentWidth;
                for (var i = 0; i < count; i++)
                {
                    exColumns[i] = new External.Rendering.DocumentObjectModel.TextColumn
                    {
                        Width = individualWidth,
                        SpaceAfter = textColumns.Spacing
                    };
                }
            }
		    else
		    {
                for (var i = 0; i < count; i++)
                {
                    var textColumn = textColumns[i];
                    exColumns[i] = new External.Rendering.DocumentObjectModel.TextColumn
                    {
                        Width = textColumn.Width / contentWidth,
                        SpaceAfter = textColumn.SpaceAfter
                    };
                }
            }
			return exColumns;
		}

        /// <summary>
        /// Page, section and continuous restarts map directly. RestartLastUsedNumberingPoint has no
        /// counterpart and throws, just like any unknown value.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.LineNumberRestartSetting Convert(LineNumberRestartSetting lineNumberRestartSetting)
        {
            switch (lineNumberRestartSetting)
            {
                case LineNumberRestartSetting.Page:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.RestartOnNewPage;
                case LineNumberRestartSetting.Section:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.RestartOnNewSection;
                case LineNumberRestartSetting.Continuous:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.Continuous;
                case LineNumberRestartSetting.RestartLastUsedNumberingPoint:
                default:
                    throw NewNotSupportedException(lineNumberRestartSetting);
            }
        }

        private static External.Rendering.DocumentObjectModel.BreakType Convert(SectionStart sectionStart)
        {
            switch (sectionStart)
            {
                case SectionStart.Continue:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakContinuous;
                case SectionStart.EvenPage:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakEvenPage;
                case SectionStart.NewColumn:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakNextColumn;
                case SectionStart.NewPage:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakNextPage;
                default:
                    throw NewNotSupportedException(sectionStart);
            }
        }

        /// <summary>
        /// Builds a renderer paragraph format from the source format. The parent element supplies
        /// the numbering GUID, a table parent can drop bordered spacing, and a text range inside a
        /// TOC-styled paragraph gets extra tab stops. A font is set only when a character format is
        /// given, and pageBreakBefore comes from the caller rather than from paraFormat.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.ParagraphFormat Convert(ParagraphFormat paraFormat,
            CharacterFormat characterFormat, Element parent, bool pageBreakBefore, 
            SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage, FontFallbackResolver fontFallbackResolver)
        {
            var exParaFormat = new External.Rendering.DocumentObjectModel.ParagraphFormat();

            exParaFormat.Alignment = Convert(paraFormat.HorizontalAlignment);
            exParaFormat.SpaceBefore = paraFormat.BeforeSpacing;
            exParaFormat.SpaceAfter = paraFormat.AfterSpacing;
            exParaFormat.Borders = Convert(new External.Rendering.DocumentObjectModel.Borders(), paraFormat.Borders);
            exParaFormat.LineSpacing = paraFormat.LineSpacing;
            exParaFormat.LineSpacingRule = Convert(paraFormat.LineSpacingRule);
            exParaFormat.OutlineLevel = Convert(paraFormat.OutlineLevel);
            exParaFormat.TabStops = Convert(paraFormat.Tabs);
            exParaFormat.LeftIndent = paraFormat.LeftIndent;
            exParaFormat.RightIndent = paraFormat.RightIndent;
            exParaFormat.FirstLineIndent = paraFormat.FirstLineIndent;
            exParaFormat.PageBreakBefore = pageBreakBefore;

            // With a null parent, NumberingGuid stays at the renderer's default.
            if (parent != null)
                exParaFormat.NumberingGuid = parent.Guid;

            // For paragraphs inside a table, borders with a positive distance from text are
            // replaced by an empty Borders object.
            if (parent is RalsaLin.Office.Document.Tables.Table)
                AdjustParagraphFormatUnderTable(exParaFormat);

            // Runs after LineSpacing and LineSpacingRule are set above, because it compares the
            // converted values.
            RemoveLineSpacingIfDefault(paraFormat, paraFormat.Document.DefaultParaFormat, exParaFormat);

            var toc = parent as TextRange;
            // Only a TextRange parent whose paragraph style name starts with "TOC" qualifies. Its
            // paragraph's tabs are added on top of the tabs already converted from paraFormat.
            if (toc != null && toc.ParentParagraph.StyleName.StartsWith("TOC"))
            {
                var tabs = exParaFormat.TabStops;
                foreach (var tabStop in toc.ParentParagraph.Format.Tabs)
                {
                    var aTabStop = Convert(tabStop);
                    // A tab whose position already appears in the collection is moved to the
                    // document's available width instead of being placed twice at the same spot.
                    // For example, a repeated tab at 300 ends up at AvailableWidth, such as a
                    // right-edge stop for page numbers.
                    aTabStop.Position = tabs.Contains(tabStop.Position) ? paraFormat.Document.AvailableWidth : aTabStop.Position;
                    tabs.Add(aTabStop);
                }
            }

            // The paragraph's font is always resolved with the Latin category.
            if (characterFormat != null)
                exParaFormat.Font = Convert(characterFormat, CharCategory.Latin, fontsStorage, fontFallbackResolver);

            return exParaFormat;
        }

        /// <summary>
        /// A positive DistanceFromText discards every border side, not just the spacing. A distance
        /// of zero or less leaves the converted borders as they are.
        /// </summary>
        private static void AdjustParagraphFormatUnderTable(External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            if (exParaFormat.Borders.DistanceFromText > 0d)
            {
                exParaFormat.Borders = new External.Rendering.DocumentObjectModel.Borders();
            }
        }

        /// <summary>
        /// When the source line spacing equals the document default and the converted result is an
        /// ExactMinimum spacing of 1, the converted format is reset to Single with spacing 0. Any
        /// paragraph that differs from the default keeps its explicit values.
        /// </summary>
        public static void RemoveLineSpacingIfDefault(ParagraphFormat paraFormat, ParagraphFormat defaultParaFormat, External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            if (paraFormat.LineSpacingRule == defaultParaFormat.LineSpacingRule && paraFormat.LineSpacing == defaultParaFormat.LineSpacing && exParaFormat.LineSpacing == 1 && exParaFormat.LineSpacingRule == External.Rendering.DocumentObjectModel.LineSpacingRule.ExactMinimum)
            {
                exParaFormat.LineSpacing = 0;
                exParaFormat.LineSpacingRule = External.Rendering.DocumentObjectModel.LineSpacingRule.Single;
            }
        }

        /// <summary>
        /// Only the image contrast is carried over into the renderer image format.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.ImageFormat Convert(PictureFormat pictureFormat)
        {
            return new External.Rendering.DocumentObjectModel.Shapes.ImageFormat
            {
                Contrast = pictureFormat.ImageContrast
            };
        }

		/// <summary>
		/// Copies the four sides one to one.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.Padding ConvertPadding(Padding padding)
		{
			return new External.Rendering.DocumentObjectModel.Padding
			{
				Bottom = padding.Bottom,
				Left = padding.Left,
				Right = padding.Right,
				Top = padding.Top
			};
		}

		/// <summary>
		/// Top, center and bottom map directly; any other value throws.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.VerticalAlignment ConvertVerticalAlignment(RalsaLin.Office.Document.Tables.VerticalAlignment verticalAlignment)
		{
			switch (verticalAlignment)
			{
				case RalsaLin.Office.Document.Tables.VerticalAlignment.Top:
					return External.Rendering.DocumentObjectModel.VerticalAlignment.Top;
				case RalsaLin.Office.Document.Tables.VerticalAlignment.Center:
					return External.Rendering.DocumentObjectModel.VerticalAlignment.Center;
				case RalsaLin.Office.Document.Tables.VerticalAlignment.Bottom:
					return External.Rendering.DocumentObjectModel.VerticalAlignment.Bottom;
				default:
					throw NewNotSupportedException(verticalAlignment);
			}
		}

        /// <summary>
        /// Inside maps to Left and Outside to Right, so the mirrored alignment is lost. Justify and
        /// Distributed keep their own values.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.ParagraphAlignment Convert(HorizontalAlignment alignment)
        {
            switch (alignment)
            {
                case HorizontalAlignment.Left:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Left;
                case HorizontalAlignment.Right:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Right;
                case HorizontalAlignment.Center:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Center;
                case HorizontalAlignment.Inside:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Left;
                case HorizontalAlignment.Outside:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Right;
                case HorizontalAlignment.Justify:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Justify;
                case HorizontalAlignment.Distributed:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Distributed;
                default:
                    throw NewNotSupportedException(alignment);
            }
        }

        /// <summary>
        /// Fills and returns the instance passed in, so a derived Borders type keeps its type. Each
        /// side, plus the inner horizontal and vertical borders, goes through the nullable
        /// SingleBorder overload, so a missing side becomes null.
        /// </summary>
        public static TBorders Convert<TBorders>(TBorders exBorders, MultipleBorders borders)
            where TBorders : External.Rendering.DocumentObjectModel.Borders
        {
            exBorders.Bottom = Convert(borders.BorderBottom);
            exBorders.Left = Convert(borders.BorderLeft);
            exBorders.Right = Convert(borders.BorderRight);
            exBorders.Top = Convert(borders.BorderTop);
            exBorders.Shadow = borders.Shadow;
            exBorders.DistanceFromText = borders.DistanceFromText;
            exBorders.Horizontal = Convert(borders.BorderHorizontal);
            exBorders.Vertical = Convert(borders.BorderVertical);
            return exBorders;
        }

		/// <summary>
		/// DotSpace and DashDotSpace render as no border, DashSpace and Dash both become Dash, and
		/// Double maps to DoubleBottom, while DoubleTop keeps its own value.
		/// </summary>
		private static External.Rendering.DocumentObjectModel.BorderType Convert(SingleBorderType borderType)
		{
			switch (borderType)
			{
				case SingleBorderType.Single:
					return External.Rendering.DocumentObjectModel.BorderType.Single;
				case SingleBorderType.Thick:
					return External.Rendering.DocumentObjectModel.BorderType.Thick;
				case SingleBorderType.Thin:
					return External.Rendering.DocumentObjectModel.BorderType.Thin;
				case SingleBorderType.DotSpace:
				case SingleBorderType.DashDotSpace:
				case SingleBorderType.None:
				case SingleBorderType.Nil:
					return External.Rendering.DocumentObjectModel.BorderType.None;
				case SingleBorderType.DashSpace:
					return External.Rendering.DocumentObjectModel.BorderType.Dash;
				case SingleBorderType.DoubleTop:
					return External.Rendering.DocumentObjectModel.BorderType.DoubleTop;
				case SingleBorderType.Double:
					return External.Rendering.DocumentObjectModel.BorderType.DoubleBottom;
                case SingleBorderType.Dot:
                    return External.Rendering.DocumentObjectModel.BorderType.Dotted;
                case SingleBorderType.Dash:
                    return External.Rendering.DocumentObjectModel.BorderType.Dash;
                default:
					throw NewNotSupportedException(borderType);
			}
		}

		/// <summary>
		/// A null input gives a null border, which leaves that side unset. Otherwise the color,
		/// width and mapped type go into the constructor, and space and shadow are copied.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.Border Convert(SingleBorder? border)
		{
			if (border == null)
				return null;
			var singleBorder = (SingleBorder)border;
			return new External.Rendering.DocumentObjectModel.Border(singleBorder.Color, singleBorder.BorderWidth, Convert(singleBorder.BorderType))
			{
				Space = singleBorder.Space,
				Shadow = singleBorder.Shadow
			};
		}

        /// <summary>
        /// Only None, Ridge and Groove map to their own values. Every other style, including
        /// unknown ones, falls back to Solid instead of throwing.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.BorderStyle Convert(BorderStyle borderStyle)
        {
            switch (borderStyle)
            {
                case BorderStyle.None:
                    return External.Rendering.DocumentObjectModel.BorderStyle.None;
                case BorderStyle.Ridge:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Ridge;
                case BorderStyle.Groove:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Groove;
                case BorderStyle.UnderlineThick:
                case BorderStyle.Underline:
                case BorderStyle.Frame:
                case BorderStyle.Dot:
                default:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Solid;
            }
        }

        /// <summary>
        /// OnePt5 has no direct counterpart and maps to the renderer's Default rule.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.LineSpacingRule Convert(LineSpacingRule lineSpacingRule)
        {
            switch (lineSpacingRule)
            {
                case LineSpacingRule.Single:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.Single;
                case LineSpacingRule.Double:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.Double;
                case LineSpacingRule.ExactMinimum:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.ExactMinimum;
                case LineSpacingRule.Exact:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.Exact;
                case LineSpacingRule.Multiple:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.Multiple;
                case LineSpacingRule.OnePt5:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.Default;
                default:
                    throw NewNotSupportedException(lineSpacingRule);
            }
        }

        /// <summary>
        /// Nine levels plus DontUse and Inherited map one to one; anything else throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.OutlineLevel Convert(OutlineLevel outlineLevel)
        {
            switch (outlineLevel)
            {
                case OutlineLevel.Level1:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level1;
                case OutlineLevel.Level2:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level2;
                case OutlineLevel.Level3:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level3;
                case OutlineLevel.Level4:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level4;
                case OutlineLevel.Level5:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level5;
                case OutlineLevel.Level6:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level6;
                case OutlineLevel.Level7:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level7;
                case OutlineLevel.Level8:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level8;
                case OutlineLevel.Level9:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Level9;
                case OutlineLevel.DontUse:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.DontUse;
                case OutlineLevel.Inherited:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.Inherited;
                default:
                    throw NewNotSupportedException(outlineLevel);
            }
        }

        /// <summary>
        /// Keeps the source order of the tab stops. An empty list gives an empty collection.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabStops Convert(IList<TabStop> tabStops)
        {
            var collection = new External.Rendering.DocumentObjectModel.TabStops();
            foreach (var tabStop in tabStops)
                collection.Add(Convert(tabStop));
            return collection;
        }

        /// <summary>
        /// Leader and alignment go through their enum maps, which throw on unsupported values, and
        /// the position is copied as is.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabStop Convert(TabStop tabStop)
        {
            return new External.Rendering.DocumentObjectModel.TabStop(Convert(tabStop.Leader), Convert(tabStop.Alignment), tabStop.Position);
        }

        /// <summary>
        /// Only None, MiddleDot and UnderscoreBottomAligned are supported; any other leader throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabLeader Convert(TabStopLeader tabStopLeader)
        {
            switch (tabStopLeader)
            {
                case TabStopLeader.None:
                    return External.Rendering.DocumentObjectModel.TabLeader.None;
                case TabStopLeader.MiddleDot:
                    return External.Rendering.DocumentObjectModel.TabLeader.MiddleDot;
                case TabStopLeader.UnderscoreBottomAligned:
                    return External.Rendering.DocumentObjectModel.TabLeader.UnderscoreBottomAligned;
                default:
                    throw NewNotSupportedException(tabStopLeader);
            }
        }

        /// <summary>
        /// Left, right and center map directly; other alignments, such as decimal or bar, throw.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabAlignment Convert(TabStopAlignment tabStopAlignment)
        {
            switch (tabStopAlignment)
            {
                case TabStopAlignment.Left:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Left;
                case TabStopAlignment.Right:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Right;
                case TabStopAlignment.Center:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Center;
                default:
                    throw NewNotSupportedException(tabStopAlignment);
            }
		}

        /// <summary>
        /// Bookmark and Email map directly, and every other hyperlink type is treated as a web
        /// page.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.HyperlinkType Convert(Hyperlink hyperlink)
        {
            return hyperlink.Type == HyperlinkType.Bookmark ? External.Rendering.DocumentObjectModel.HyperlinkType.Bookmark : hyperlink.Type == HyperlinkType.Email ? External.Rendering.DocumentObjectModel.HyperlinkType.Email : External.Rendering.DocumentObjectModel.HyperlinkType.WebPage;
        }

		/// <summary>
		/// The face name comes from the Latin font set, chosen by charCategory. The optional
		/// resolver may change the font for that category before it is stored.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.Font Convert(CharacterFormat format, CharCategory charCategory, 
			SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage, FontFallbackResolver fontFallbackResolver)
		{
			var exFont = new External.Rendering.DocumentObjectModel.Font(format.Bold, format.HiddenText, format.Italic, format.Outline,
				format.FontSize, TypefaceKey.Create(GetFontName(format.LatinFontName, charCategory), format.Italic, format.Bold),
				Convert(format.LessThan50kCapsHeight), Convert(format.TextColor), Convert(format.TextShadingColor),
				Convert(format.UnderlineType))
			{
				Kerning = format.Kerning,
				TextScale = format.TextScale,
				Superscript = format.SuperScript,
				CharacterSpacing = format.CharacterSpacing,
				OriginalFormat = format
			};

            // With a null resolver this step is skipped and the face name is used unchanged.
            fontFallbackResolver?.ResolveFont(exFont, charCategory);

			// The value returned by the flyweight replaces the newly built font, so equal fonts
			// end up as one shared instance across the conversion.
			exFont = fontsStorage.Add(exFont);

			return exFont;
		}

        /// <summary>
        /// Same as the overload above, except the category is worked out from testChar. The
        /// resolver is also given the character itself, so fallback can depend on the exact glyph.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Font Convert(CharacterFormat format, CharCategory charCategory, 
			SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage, FontFallbackResolver fontFallbackResolver, char testChar)
		{
			var exFont = new External.Rendering.DocumentObjectModel.Font(format.Bold, format.HiddenText, format.Italic, format.Outline,
				format.FontSize, TypefaceKey.Create(GetFontName(format.LatinFontName, GetCharCategory(testChar)), format.Italic, format.Bold),
                Convert(format.LessThan50kCapsHeight), Convert(format.TextColor), Convert(format.TextShadingColor),
                Convert(format.UnderlineType))
			{
				Kerning = format.Kerning,
				TextScale = format.TextScale,
				Superscript = format.SuperScript,
				CharacterSpacing = format.CharacterSpacing,
				OriginalFormat = format
			};

            fontFallbackResolver?.ResolveFont(exFont, testChar);
			exFont = fontsStorage.Add(exFont);
			return exFont;
		}

		/// <summary>
		/// East Asian categories use the EastAsia face; Html and Cs use ComplexScript; Other uses
		/// the Other face. SimplifiedChinese depends on the current culture, taking EastAsia only
		/// when its LCID is the Chinese PRC language and Latin otherwise, so the same document can
		/// render differently on different machines.
		/// </summary>
		private static string GetFontName(Fonts fonts, CharCategory charCategory)
		{
			switch (charCategory)
			{
				case CharCategory.Latin:
					return fonts.Latin;
				case CharCategory.Hangul:
				case CharCategory.Hani:
				case CharCategory.Hanja:
				case CharCategory.Kana:
					return fonts.EastAsia;
				case CharCategory.Html:
				case CharCategory.Cs:
					return fonts.ComplexScript;
				case CharCategory.Other:
					return fonts.Other;
                case CharCategory.SimplifiedChinese:
                    return CultureInfo.CurrentCulture.LCID == (int) External.Rendering.Extensions.Language.ChinesePrc
                        ? fonts.EastAsia
                        : fonts.Latin;
                default:
					throw NewNotSupportedException(charCategory);
			}
		}

        /// <summary>
        /// The six known underline types map directly; None and any unknown value give no underline
        /// instead of throwing.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Underline Convert(UnderlineType underline)
        {
            switch (underline)
            {
                case UnderlineType.Single:
                    return External.Rendering.DocumentObjectModel.Underline.Single;
                case UnderlineType.Double:
                    return External.Rendering.DocumentObjectModel.Underline.Double;
                case UnderlineType.Words:
                    return External.Rendering.DocumentObjectModel.Underline.Words;
                case UnderlineType.Dot:
                    return External.Rendering.DocumentObjectModel.Underline.Dot;
                case UnderlineType.Thick:
                    return External.Rendering.DocumentObjectModel.Underline.Thick;
                case UnderlineType.Dash:
                    return External.Rendering.DocumentObjectModel.Underline.Dash;
                case UnderlineType.None:
                default:
                    return External.Rendering.DocumentObjectModel.Underline.None;
            }
        }
        
		/// <summary>
		/// A floating table is wrapped as the only element of a text frame, which is the only shape
		/// of a new paragraph. The frame has square wrapping, no stroke or fill and the shared
		/// frame font, so only the table itself is drawn.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.Paragraph Convert(External.Rendering.DocumentObjectModel.Tables.Table table, TablePositioning tablePositioning, int relativeImplicitHeight)
        {
			var paragraph = new External.Rendering.DocumentObjectModel.Paragraph();

            var inline = new External.Rendering.DocumentObjectModel.Shapes.TextFrame();
			inline.Location = ConvertTablePositioning(tablePositioning, relativeImplicitHeight);
            inline.Format.WrapStyle = External.Rendering.DocumentObjectModel.Shapes.WrapStyle.Square;
            inline.Stroke = XPen.Empty;
            inline.Fill = XBrush.Empty;
			inline.Font = textFrameFont;

			paragraph.Shapes.Add(inline);
			inline.Elements.Add(table);
			return paragraph;
		}

    	/// <summary>
    	/// Left uses AbsoluteHorizontal when the horizontal spec is Absolute, otherwise Horizontal;
    	/// Top follows the same rule vertically. LockAnchor is set only when overlap is both
    	/// specified and Never. Padding is a new default Padding.
    	/// </summary>
    	private static External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation ConvertTablePositioning(TablePositioning tablePositioning, int relativeImplicitHeight)
        {
            return new External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation
            {
                RelativeHorizontal = Convert(tablePositioning.HoriAnchor),
                RelativeVertical = Convert(tablePositioning.VertAnchor),
                RelativeImplicitHeight = relativeImplicitHeight,
                Left = tablePositioning.HorizontalSpec == HorizontalPositionSpec.Absolute ? (double)tablePositioning.AbsoluteHorizontal : (double)tablePositioning.Horizontal,
                Top = tablePositioning.VerticalSpec == VerticalPositionSpec.Absolute ? (double)tablePositioning.AbsoluteVertical : (double) tablePositioning.Vertical,
                DistanceBottom = tablePositioning.BottomFromText,
                DistanceLeft = tablePositioning.LeftFromText,
                DistanceRight = tablePositioning.RightFromText,
                DistanceTop = tablePositioning.TopFromText,
                Padding = new External.Rendering.DocumentObjectModel.Padding(),
                LockAnchor = tablePositioning.OverlapSpecified && tablePositioning.Overlap == OverlapOption.Never
            };
        }

        /// <summary>
        /// Unpacks the layout into the overload below, passing the caller's measured height
        /// through.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation ConvertFloatingLayout(FloatingLayout layout,
            int relativeImplicitHeight)
        {
            return ConvertFloatingLayout(layout.HorizontalPosition, layout.VerticalPosition,
                layout.TextWrappingStyle, layout.WrapText, layout.DistanceFromText, layout.RelativeHeight, relativeImplicitHeight);
		}

        private static External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation ConvertFloatingLayout(HorizontalPosition horizontalPosition, VerticalPosition verticalPosition, 
            TextWrappingStyle wrappingStyle, WrapTextType wrapText, Padding distanceFromText, int? relativeHeight, int relativeImplicitHeight)
        {
            // A Text anchor becomes Page when the shape sits behind or in front of text, and
            // Paragraph otherwise. Other anchors go through the plain anchor maps. Overlap is
            // allowed only when both positions allow it.
            return new External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation
            {
                LeftPosition = Convert(horizontalPosition),
                TopPosition = Convert(verticalPosition),
                // In front of or behind text, anchors to text are relative to the page
                RelativeHorizontal = wrappingStyle.IsBelowOrInFrontOfText() ? 
                                horizontalPosition.Anchor == HorizontalPositionAnchor.Text ? External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Page : Convert(horizontalPosition.Anchor) :
                                horizontalPosition.Anchor == HorizontalPositionAnchor.Text ? External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Paragraph : Convert(horizontalPosition.Anchor),
                RelativeVertical = wrappingStyle.IsBelowOrInFrontOfText() ? 
                                verticalPosition.Anchor == VerticalPositionAnchor.Text ? External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Page : Convert(verticalPosition.Anchor) :
                                verticalPosition.Anchor == VerticalPositionAnchor.Text ? External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Paragraph : Convert(verticalPosition.Anchor),
                RelativeImplicitHeight = relativeImplicitHeight,
                DistanceLeft = distanceFromText.Left,
                DistanceTop = distanceFromText.Top,
                DistanceRight = distanceFromText.Right,
                DistanceBottom = distanceFromText.Bottom,
                Padding = new External.Rendering.DocumentObjectModel.Padding(0),
                AllowOverlap = horizontalPosition.AllowOverlap && verticalPosition.AllowOverlap,
                RelativeZOrder = relativeHeight
            };
        }

       
        /// <summary>
        /// Only single-color pens convert; any other pen type gives XPen.Empty. Color and weight
        /// are copied.
        /// </summary>
        public static External.Drawing.XPen ConvertOutline(RalsaLin.Office.Document.Drawing.Pen outline)
        {
            if (outline.Type != PenType.SingleColor)
                return XPen.Empty;

            var pen = new XPen();

            pen.Color = ConvertColor(outline.ColorValue);
            pen.Width = outline.Weight;
            // Every line style currently becomes LineSingle, so dashed outlines are drawn solid.
            switch (outline.LineStyle)
            {
                default:
                    pen.LineStyle = PenLineStyle.LineSingle;
                    break;
            }

            return pen;
        }

        /// <summary>
        /// Only solid-color brushes convert; every other brush type gives XBrush.Empty, which means
        /// no fill.
        /// </summary>
        public static External.Drawing.XBrush ConvertFill(RalsaLin.Office.Document.Drawing.Brush fill)
        {
            if (fill.Type != BrushType.SolidColor)
                return XBrush.Empty;

            var brush = new XBrush();

            brush.Color = ConvertColor(fill.ColorValue);

            return brush;
        }

        /// <summary>
        /// Alpha and RGB components are copied in that order.
        /// </summary>
        private static External.Drawing.XColor ConvertColor(Color color)
        {
            return XColor.FromArgb(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        /// Alignment-style values become position objects, Absolute keeps the raw value, and
        /// Relative divides by 100. For example, 50 becomes 0.5.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.LeftPosition Convert(HorizontalPosition horizontalPosition)
        {
            switch (horizontalPosition.Position)
            {
                case HorizontalPositionValue.Inside:
                    return new InsidePosition();
                case HorizontalPositionValue.Outside:
                    return new OutsidePosition();
                case HorizontalPositionValue.Center:
                    return new CenterPosition();
                case HorizontalPositionValue.Left:
                    return new LeftAlignedPosition();
                case HorizontalPositionValue.Right:
                    return new RightAlignedPosition();
                case HorizontalPositionValue.Absolute:
                    return new LeftPosition(horizontalPosition.FloatingPointValue);
                case HorizontalPositionValue.Relative:
                    return new LeftPosition(horizontalPosition.FloatingPointValue / 100);
                default:
                    throw NewNotSupportedException(horizontalPosition.Position);
            }
        }

        /// <summary>
        /// Mirrors the horizontal version: named alignments become position objects, Absolute is
        /// copied, and Relative is divided by 100, so 25 gives 0.25.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.TopPosition Convert(VerticalPosition verticalPosition)
        {
            switch (verticalPosition.Position)
            {
                case VerticalPositionOption.Top:
                    return new TopAlignedPosition();
                case VerticalPositionOption.Center:
                    return new CenterPosition();
                case VerticalPositionOption.Bottom:
                    return new BottomAlignedPosition();
                case VerticalPositionOption.Inside:
                    return new InsidePosition();
                case VerticalPositionOption.Outside:
                    return new OutsidePosition();
                case VerticalPositionOption.Absolute:
					return new External.Rendering.DocumentObjectModel.Shapes.TopPosition(verticalPosition.FloatingPointValue);
				case VerticalPositionOption.Relative:
                    return new External.Rendering.DocumentObjectModel.Shapes.TopPosition(verticalPosition.FloatingPointValue / 100);
                default:
                    throw NewNotSupportedException(verticalPosition.Position);
            }
        }

        /// <summary>
        /// Character anchors map to InnerMargin, and Text and Page both map to Page. The floating
        /// layout code overrides Text itself before reaching this method.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal Convert(HorizontalPositionAnchor horizontalPositionAnchor)
        {
            switch (horizontalPositionAnchor)
            {
                case HorizontalPositionAnchor.Character:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.InnerMargin;
                case HorizontalPositionAnchor.Column:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Column;
                case HorizontalPositionAnchor.Margin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Margin;
                case HorizontalPositionAnchor.Text:
                case HorizontalPositionAnchor.Page:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Page;
                default:
                    throw NewNotSupportedException(horizontalPositionAnchor);
            }
        }

        /// <summary>
        /// Text and Page both map to Page, while Margin, Paragraph and Line keep their own values.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.RelativeVertical Convert(VerticalPositionAnchor verticalPositionAnchor)
        {
            switch (verticalPositionAnchor)
            {
                case VerticalPositionAnchor.Margin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Margin;
                case VerticalPositionAnchor.Paragraph:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Paragraph;
                case VerticalPositionAnchor.Line:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Line;
                case VerticalPositionAnchor.Text:
                case VerticalPositionAnchor.Page:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Page;
                default:
                    throw NewNotSupportedException(verticalPositionAnchor);
            }
        }

        /// <summary>
        /// Builds a renderer color from the alpha, red, green and blue components.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Color Convert(Color color)
        {
            return new External.Rendering.DocumentObjectModel.Color(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        /// Returns the exception instead of throwing it, so callers write "throw
        /// NewNotSupportedException(x)". The type is InvalidOperationException, not
        /// NotSupportedException.
        /// </summary>
        public static InvalidOperationException NewNotSupportedException(object notSupportedValue)
        {
            return new InvalidOperationException("Not supported or not known value: " + notSupportedValue);
        }

		/// <summary>
		/// Chooses a renderer field class from the field code, passing the field's stored data as
		/// text. When updateFields is true, the SEQ, TOC, TOA and INDEX fields compute their result
		/// right away and write it back: the data stream is replaced and the result range is
		/// rewritten. An unknown field code throws FormatException.
		/// </summary>
		public static External.Rendering.DocumentObjectModel.Fields.NumericFieldBase Convert(Field field, bool updateFields)
		{
			NumericFieldBase exField;
			// The field data is read once here, and every branch builds from this text.
			var value = field.Data.ReadEntireStream();
			switch (field.FieldCode)
			{
				case "PAGE":
					exField = new PageField(value);
					break;
				case "NUMPAGES":
					exField = new NumPagesField(value);
					break;
				case "STYLEREF":
					exField = new StyleRefField(value);
					break;
				case "SEQ":
					// The sequence name is the first space-separated token of the field text;
					// empty text gives null.
					var name = value.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault();
					var externalSwitch = GetExternalFormat(field.FieldSwitches);
					// If no switch maps to a named format, the value is built from the source
					// field. Otherwise it is rebuilt as name plus format; for example, a ROMAN
					// switch on "Figure" gives "Figure ROMAN".
					var seqFieldValue = externalSwitch == string.Empty ? new SeqFieldValue(field) : new SeqFieldValue($"{name} {externalSwitch}");
					exField = new SeqField(seqFieldValue);
					// Calculates immediately with DocField set, then overwrites the field data
					// with the bytes of the result and replaces the result range text with it.
					if (updateFields)
					{
						var exSeqField = (SeqField)exField;
						exSeqField.DocField = field;
						var calculatedResult = exSeqField.ProtectedCalculateResult(false);
						field.Data = new MemoryStream(calculatedResult.AsciiToBytes());
						field.ResultRange.Clear();
						field.ResultRange.AddText(calculatedResult);
					}
					break;
				case "TOC":
					// The table of contents is always laid out with the first section's page
					// setup, whichever section holds the field.
					var documentPageSetup = field.Document.Sections[0].PageSetup;
					var switches = field.FieldSwitches.Select(fieldSwitch => fieldSwitch.Argument);
					// A "*" switch argument forces the NoNumberedEntriesOnTOC format, overriding
					// any number format switch.
					var nonNumberedEntries = field.FieldSwitches.Exists(fieldSwitch => fieldSwitch.Argument == "*");
					var externalFormat = nonNumberedEntries ? "NoNumberedEntriesOnTOC" : GetExternalFormat(field.FieldSwitches);
					var styleSwitch = field.FieldSwitches.Find(fieldSwitch => fieldSwitch.Argument == @"\");
					var customStyle = styleSwitch?.Value;
					// When the backslash switch has no value, its arguments are removed from the
					// switch list. Whether the switch was present is still passed separately, as
					// styleSwitch != null.
					if (string.IsNullOrEmpty(customStyle)) switches = switches.Where(s => s != @"\");
                    exField = new Field.TableOfContentsField(value, switches, documentPageSetup, customStyle, field.Document, externalFormat, styleSwitch != null);
					if (updateFields)
					{
						var exTableOfContentsField = (Field.TableOfContentsField) exField;
						exTableOfContentsField.DocField = field;
						var calculatedResult = exTableOfContentsField.ProtectedCalculateResult(false);
						field.Data = new MemoryStream(calculatedResult.AsciiToBytes());
						field.ResultRange.Clear();
						field.ResultRange.AddText(calculatedResult);
					}
					break;
				case "REF":
					exField = new RefField(value);
					break;
				case "PAGEREF":
					exField = new PageRefField(value, field.FieldSwitches.Select(fieldSwitch => fieldSwitch.Argument));
					break;
                case "TOA":
                    // Builds the authority entry list from the document and starts the categories
                    // from an empty instruction list with the known category languages.
                    var categoryLanguages = TableOfAuthorityCategories.Languages;
                    var authorityEntries = new Field.AuthorityEntriesList(field.Document);
                    var authorityCategories = new Field.AuthorityCategories(new List<External.Rendering.DocumentObjectModel.Fields.FieldInstruction>(), categoryLanguages);
                    exField = new Field.TableOfAuthoritiesField(value, field.FieldSwitches.Select(fieldSwitch => fieldSwitch.Argument), field.Document, authorityEntries, authorityCategories);
					if (updateFields)
					{
						var exTableOfAuthoritiesField = (Field.TableOfAuthoritiesField)exField;
						exTableOfAuthoritiesField.DocField = field;
						var calculatedResult = exTableOfAuthoritiesField.ProtectedCalculateResult(false);
						field.Data = new MemoryStream(calculatedResult.AsciiToBytes());
						field.ResultRange.Clear();
						field.ResultRange.AddText(calculatedResult);
					}
					break;
                case "INDEX":
                    // Index entries are collected into an XEList built from this field, and the
                    // switch arguments are materialized into a list.
                    exField = new Field.IndexField(
                        value, 
                        field.FieldSwitches.Select(fieldSwitch => fieldSwitch.Argument).ToList(), 
                        field.Document, 
                        new Field.XEList(field));
					if (updateFields)
					{
						var exIndexField = (Field.IndexField)exField;
						exIndexField.DocField = field;
						var calculatedResult = exIndexField.ProtectedCalculateResult(false);
						field.Data = new MemoryStream(calculatedResult.AsciiToBytes());
						field.ResultRange.Clear();
						field.ResultRange.AddText(calculatedResult);
					}
					break;
				default:
					// Any unlisted code, including valid Word fields not handled here, throws
					// FormatException.
					throw new FormatException("Unsupported field type found: " + field.FieldCode);
			}
			return exField;
        }

        /// <summary>
        /// Returns the mapped format of the first switch whose argument is a map key, in switch
        /// order; null or empty arguments are skipped. If nothing matches, the DECIMAL entry is
        /// returned, which is empty and is treated by the SEQ branch as "use the field itself".
        /// </summary>
        private static string GetExternalFormat(IEnumerable<FieldSwitch> fieldSwitches)
        {
            foreach (var fieldSwitch in fieldSwitches)
            {
                var fieldArgument = fieldSwitch.Argument;
                if (string.IsNullOrEmpty(fieldArgument))
                    continue;

                string externalFormat;
                if (openXmlToExternalFormatMap.TryGetValue(fieldArgument, out externalFormat))
                    return externalFormat;
            }
            // Default.
            return openXmlToExternalFormatMap["DECIMAL"];
        }
       
        private static string GetExternalFormatFromPageSetup(Field field)
        {
            var documentPageSetup = field.Document.Sections[0].PageSetup;
            return openXmlToExternalFormatMap[documentPageSetup.PageNumberStyle.OpenXmlUsage];
        }

        /// <summary>
        /// Starts from a permission value with all nine constructor flags false. Each of the four
        /// options then removes the matching right when its disable flag is set and grants it
        /// otherwise. For example, DisableCopy alone clears ExtractText and grants ModifyContents,
        /// FillForm and ModifyFormsAndAnnotations.
        /// </summary>
        public static PdfUserAccessPermission Convert(PdfPermissions permissions)
        {
            var p = new PdfUserAccessPermission(false, false, false, false, false, false, false, false, false);
            SetPermissionSetting(permissions, PdfPermissions.DisableCopy, PdfUserAccessPermission.ExtractText, ref p);
            SetPermissionSetting(permissions, PdfPermissions.DisableEdit, PdfUserAccessPermission.ModifyContents, ref p);
            SetPermissionSetting(permissions, PdfPermissions.DisableForm, PdfUserAccessPermission.FillForm, ref p);
            SetPermissionSetting(permissions, PdfPermissions.DisableFormComment, PdfUserAccessPermission.ModifyFormsAndAnnotations, ref p);
            return p;
        }

        private static void SetPermissionSetting(PdfPermissions permissions, PdfPermissions sourcePermission, 
            PdfUserAccessPermission destinationPermission, ref PdfUserAccessPermission p)
        {
            // HasFlag tests whether every bit of the given option is present in the permissions.
            var isSet = permissions.HasFlag(sourcePermission);
            if (isSet)
                p &= ~destinationPermission;
            else
                p |= destinationPermission;
        }

        /// <summary>
        /// The rotation is rounded to the nearest quarter turn, where Math.Round sends halves to
        /// the even number. For example, 45 gives 0.5, which rounds to 0, and 135 gives 1.5, which
        /// rounds to 2. Only results 0 to 3 are mapped, so 360 or -90 throws NotSupportedException.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.TextDirection ConvertRotationToTextDirection(double rotation)
        {
            var quarter = rotation / 90;
            switch ((int)Math.Round(quarter))
            {
                case 0:
                    return External.Rendering.DocumentObjectModel.TextDirection.LeftRightTopBottom;
                case 1:
                    return External.Rendering.DocumentObjectModel.TextDirection.TopBottomRightLeft;
                case 2:
                    return External.Rendering.DocumentObjectModel.TextDirection.RightLeftBottomTop;
                case 3:
                    return External.Rendering.DocumentObjectModel.TextDirection.BottomTopLeftRight;
                default:
                    throw new NotSupportedException(rotation.ToStringEmptyIfNull());
            }
        }

        /// <summary>
        /// Classifies a character by fixed ranges: below U+0250 is Latin, U+3040–U+30FF is Kana,
        /// Hangul Jamo and syllables are Hangul, and U+4E00–U+9FFF is Hani. Everything else is
        /// Other, so Hanja, Cs, Html and SimplifiedChinese are never returned here.
        /// </summary>
        public static CharCategory GetCharCategory(char c)
        {
			if (c < '\u0250')
				return CharCategory.Latin;
			if (c >= '\u3040' && c <= '\u30FF')
				return CharCategory.Kana;
			if ((c >= '\u1100' && c <= '\u11FF') || (c >= '\uAC00' && c <= '\uD7AF'))
				return CharCategory.Hangul;
			if (c >= '\u4E00' && c <= '\u9FFF')
				return CharCategory.Hani;
			return CharCategory.Other;
        }
    }
}
