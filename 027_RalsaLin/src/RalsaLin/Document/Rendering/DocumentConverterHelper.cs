using External.Fixed.Structure;
namespace RalsaLin.Document.Rendering
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Document.Utilities.Flyweight;
    using RalsaLin.Drawing;
    using RalsaLin.Drawing.Legacy;

    /// <summary>
    /// Holds no per-call state; every method works only on its arguments and the static readonly
    /// tables declared at the bottom, so the same conversion can run for many sections or
    /// paragraphs in turn.
    /// </summary>
    internal static class DocumentConverterHelper
    {
        /// <summary>
        /// Builds the rendering page setup from a section's PageSetup. The header/footer flags come
        /// from the caller, not from pageSetup. Top and left margins use the values that already
        /// include the gutter, while bottom and right come straight from PageMargins. The width
        /// handed to the column conversion is the page width minus left margin with gutter minus
        /// right margin; for example 612 - 90 - 72 gives 450 to share between columns.
        /// Chapter-number settings are copied only when IncludeChapterNumber is set.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.PageSetup Convert(this PageSetup pageSetup, bool hasFirstHeaderFooter, bool hasEvenHeaderFooter)
        {
            // Cached so the bottom, right, header and footer distances and the column width
            // calculation all read the same margins object.
            PageMargins margin = pageSetup.PageMargins;
            // MirrorMargins checks HasSettings first, so a document without settings yields false
            // instead of reading Settings.
            var exPageSetup = new External.Rendering.DocumentObjectModel.PageSetup
                              {
                                  DifferentFirstPageHeaderFooter = hasFirstHeaderFooter,
                                  OddAndEvenPagesHeaderFooter = hasEvenHeaderFooter,
                                  PageWidth = pageSetup.PageWidth,
                                  PageHeight = pageSetup.PageHeight,
                                  TopMargin = pageSetup.TopMarginAndGutter,
                                  BottomMargin = margin.Bottom,
                                  LeftMargin = pageSetup.LeftMarginAndGutter,
                                  RightMargin = margin.Right,
                                  HeaderDistance = margin.Header,
                                  FooterDistance = margin.Footer,
                                  SectionStart = Convert(pageSetup.SectionStart),
                                  RightToLeft = pageSetup.RightToLeft,
                                  MirrorMargins = pageSetup.Parent.Document.HasSettings && pageSetup.Parent.Document.Settings.MirrorPageMargins,
                                  PageBorders = ConvertPageBorders(pageSetup.PageBorders),
                                  LineNumberDistanceFromText = pageSetup.LineNumberDistanceFromText,
                                  LineNumberRestartSetting = Convert(pageSetup.LineNumberRestartSetting),
                                  LineStartingNumber = pageSetup.LineStartingNumber,
                                  LineNumberCountBy = pageSetup.LineNumberCountBy,
                                  TextColumns = Convert(
                                                    pageSetup.TextColumns, pageSetup.PageWidth - pageSetup.LeftMarginAndGutter - margin.Right),
                                  LineBetweenColumns = pageSetup.TextColumns.LineBetween,
                                  LandscapeOrientation = pageSetup.Orientation == Orientation.Landscape,
                                  PaperType = (int)pageSetup.PaperType,
                                  PageColor = Convert(pageSetup.PageColor),
                                  PageNumberFormat = GetExternalFormatFromNumberStyle(pageSetup.PageNumberStyle)
                              };
            // The nullable starting number is cast only when it has a value, because casting an
            // empty nullable throws; otherwise the target keeps its own default StartingNumber.
            if (pageSetup.PageStartingNumber.HasValue)
            {
                exPageSetup.StartingNumber = (int)pageSetup.PageStartingNumber;
            }

            // Chapter heading style and separator are left at the target's defaults unless chapter
            // numbers are included in page numbers.
            if (pageSetup.IncludeChapterNumber)
            {
                exPageSetup.ChapterHeadingStyleIndex = pageSetup.ChapterHeadingStyleIndex;
                exPageSetup.ChapterNumberSeparator = GetChapterNumberSeparator(pageSetup.ChapterSeparatorType);
            }

            return exPageSetup;
        }

        /// <summary>
        /// Copies the five page-border flags into a new rendering object, then hands it to the
        /// generic Convert&lt;TBorders&gt; overload, which fills each side the source supports and
        /// returns that same instance.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.PageBorders ConvertPageBorders(PageBorders pageBorders)
        {
            return Convert(
                new External.Rendering.DocumentObjectModel.PageBorders
                {
                    ApplyToFirstPage = pageBorders.firstPage,
                    MeasureFromEdgeOfPage = pageBorders.MeasureFromEdgeOfPage,
                    AlwaysDisplayInFront = pageBorders.AlwaysDisplayInFront,
                    SurroundHeader = pageBorders.SurroundHeader,
                    SurroundFooter = pageBorders.SurroundFooter
                },
                pageBorders);
        }

        /// <summary>
        /// Maps the wrapping style of a floating object. BehindText becomes None, and Square, Tight
        /// and Through all collapse to the single Square style, so contour-based wrapping is laid
        /// out like a rectangle. Any value not listed throws through NewNotSupportedException.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.WrapStyle Convert(TextWrappingStyle textWrappingStyle)
        {
            switch (textWrappingStyle)
            {
                case TextWrappingStyle.BehindText:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.None;
                case TextWrappingStyle.InFrontOfText:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.InFrontOfText;
                case TextWrappingStyle.Square:
                case TextWrappingStyle.Tight:
                case TextWrappingStyle.Through:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.Square;
                case TextWrappingStyle.TopAndBottom:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapStyle.TopBottom;
                default:
                    throw NewNotSupportedException(textWrappingStyle);
            }
        }

        /// <summary>
        /// One-to-one mapping of which side text may flow around a floating object; any other value
        /// throws.
        /// </summary>
        internal static External.Rendering.DocumentObjectModel.Shapes.WrapTextType Convert(WrapTextType wrapTextType)
        {
            switch (wrapTextType)
            {
                case WrapTextType.Left:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Left;
                case WrapTextType.Right:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Right;
                case WrapTextType.Both:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Both;
                case WrapTextType.Largest:
                    return External.Rendering.DocumentObjectModel.Shapes.WrapTextType.Largest;
                default:
                    throw NewNotSupportedException(wrapTextType);
            }
        }

        /// <summary>
        /// Produces the per-column widths and gaps for a section. An empty collection returns null,
        /// leaving the target without column data. For evenly spaced columns each width is
        /// (contentWidth - (n - 1) * gap) / n; for 3 columns, 450 of content and a gap of 36 that
        /// is (450 - 72) / 3 = 126. Otherwise each column's own width and gap are copied. In both
        /// branches the last column always gets a gap of 0, since nothing follows it.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TextColumn[] Convert(
            TextColumnCollection textColumns, double contentWidth)
        {
            if (textColumns.Count == 0)
            {
                return null;
            }

            // The result array always has exactly one entry per source column.
            var exTextColumns = new External.Rendering.DocumentObjectModel.TextColumn[textColumns.Count];
            if (textColumns.EvenlySpaced)
            {
                // Only n - 1 gaps are subtracted, matching the zero gap given to the last column
                // below.
                double width = (contentWidth - (textColumns.Count - 1) * textColumns.SpaceAfter) / textColumns.Count;
                for (int i = 0; i < exTextColumns.Length; i++)
                {
                    // Every column gets the same computed width; only the trailing gap differs for
                    // the last index.
                    exTextColumns[i] = new External.Rendering.DocumentObjectModel.TextColumn(
                        width, i == exTextColumns.Length - 1 ? 0 : textColumns.SpaceAfter);
                }
            }
            else
            {
                for (int i = 0; i < exTextColumns.Length; i++)
                {
                    // Widths and gaps come from the indexed source column; the collection's own
                    // SpaceAfter is not used in this branch.
                    exTextColumns[i] =
                        new External.Rendering.DocumentObjectModel.TextColumn(
                            textColumns[i].Width, i == exTextColumns.Length - 1 ? 0 : textColumns[i].SpaceAfter);
                }
            }

            return exTextColumns;
        }

        /// <summary>
        /// One-to-one mapping of when line numbering restarts; any other value throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.LineNumberRestartSetting Convert(
            LineNumberRestartSetting lineNumberRestartSetting)
        {
            switch (lineNumberRestartSetting)
            {
                case LineNumberRestartSetting.Continuous:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.Continuous;
                case LineNumberRestartSetting.NewPage:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.NewPage;
                case LineNumberRestartSetting.NewSection:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.NewSection;
                case LineNumberRestartSetting.None:
                    return External.Rendering.DocumentObjectModel.LineNumberRestartSetting.None;
                default:
                    throw NewNotSupportedException(lineNumberRestartSetting);
            }
        }

        /// <summary>
        /// Maps how a section begins onto the break type placed before it; NewPage becomes
        /// BreakNextPage and any unlisted value throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.BreakType Convert(SectionStart sectionStart)
        {
            switch (sectionStart)
            {
                case SectionStart.Continuous:
                    return External.Rendering.DocumentObjectModel.BreakType.Continuous;
                case SectionStart.NewPage:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakNextPage;
                case SectionStart.EvenPage:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakEvenPage;
                case SectionStart.OddPage:
                    return External.Rendering.DocumentObjectModel.BreakType.BreakOddPage;
                default:
                    throw NewNotSupportedException(sectionStart);
            }
        }

        /// <summary>
        /// Builds the rendering paragraph format. When the caller passes pageBreakBefore true, the
        /// converted PageBreakBefore is forced false and SpaceBefore is forced to 0, so the
        /// paragraph's own break flag and leading space are dropped. FirstLineIndent is the negated
        /// SpecialIndentation, so 18 becomes -18. HeadingStyleIndex is -1 when the paragraph has no
        /// style, and BreakText and JustifyBreakedLine are the inverses of WordWrap and
        /// DoNotExpandShiftReturn. Fonts are set only for non-null character formats, and
        /// table-cell paragraphs get further adjustment.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.ParagraphFormat Convert(
            this ParagraphFormat paraFormat, CharacterFormat characterFormat, CharacterFormat characterFormatForParagraphMark, Element parent, bool pageBreakBefore, SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage, FontFallbackResolver fontFallbackResolver)
        {
            // Read once because it is used both as the spacing value and to decide the spacing
            // rule.
            var lineSpacing = paraFormat.LineSpacing;

            double firstTabClearPosition;
            // CalculateTabs returns the effective tab list and, through the out parameter, the
            // position copied into FirstTabClearPosition; both are needed before the initializer
            // runs.
            var tabStops = paraFormat.CalculateTabs(out firstTabClearPosition);
            var exParaFormat =
                new External.Rendering.DocumentObjectModel.ParagraphFormat
                {
                    Alignment = Convert(paraFormat.Alignment, paraFormat.RightToLeft),
                    Shading = Convert(paraFormat.BackgroundColor),
                    Borders = Convert(new External.Rendering.DocumentObjectModel.ParagraphBorders(), paraFormat.Borders),
                    KeepTogether = paraFormat.KeepLinesTogether,
                    KeepWithNext = paraFormat.KeepWithNext,
                    LeftIndent = paraFormat.LeftIndentation,
                    LineSpacing = lineSpacing,
                    LineSpacingRule = Convert(paraFormat.LineSpacingRule, lineSpacing),
                    MirrorIndents = paraFormat.MirrorIndents,
                    OutlineLevel = Convert(paraFormat.OutlineLevel),
                    PageBreakBefore = !pageBreakBefore && paraFormat.PageBreakBefore,
                    RightIndent = paraFormat.RightIndentation,
                    SpaceAfter = paraFormat.SpaceAfter,
                    SpaceAfterAuto = paraFormat.SpaceAfterAuto,
                    SpaceBefore = pageBreakBefore ? 0 : paraFormat.SpaceBefore,
                    SpaceBeforeAuto = paraFormat.SpaceBeforeAuto,
                    FirstLineIndent = -paraFormat.SpecialIndentation,
                    TabStops = Convert(tabStops),
                    FirstTabClearPosition = firstTabClearPosition,
                    WidowControl = paraFormat.WidowControl,
                    JustifyBreakedLine = !paraFormat.Document.Settings.DoNotExpandShiftReturn,
                    HeadingStyleIndex = paraFormat.Style?.HeadingStyleIndex ?? -1,
                    RightToLeft = paraFormat.RightToLeft,
                    SuppressAutoHyphens = paraFormat.SuppressAutoHyphens,
                    SuppressLineNumbers = paraFormat.SuppressLineNumbers,
                    JoinBorder = paraFormat.JoinBorder,
                    BreakText = !paraFormat.WordWrap
                };
            // Body-text font; converted with the Ascii category and the default test character of
            // the extension overload.
            if (characterFormat != null)
            {
                exParaFormat.Font = Convert(characterFormat, CharCategory.Ascii, fontsStorage, fontFallbackResolver);
            }
            // The paragraph-mark font is converted separately, so the mark can render with a
            // different font from the text.
            if (characterFormatForParagraphMark != null)
            {
                exParaFormat.ParagraphMarkFont = Convert(characterFormatForParagraphMark, CharCategory.Ascii, fontsStorage, fontFallbackResolver);
            }

            // Only a direct TableCell parent triggers the adjustment; a null parent is skipped.
            if (parent != null && parent.ElementType == ElementType.TableCell)
            {
                AdjustParagraphFormatUnderTable(exParaFormat);
            }

            return exParaFormat;
        }

        /// <summary>
        /// Inside a table cell, widow control and keep-lines-together are both switched off on the
        /// already converted format, overriding whatever the paragraph specified.
        /// </summary>
        private static void AdjustParagraphFormatUnderTable(External.Rendering.DocumentObjectModel.ParagraphFormat exParaFormat)
        {
            // Chained assignment: KeepTogether is set to false and that result is then assigned to
            // WidowControl.
            exParaFormat.WidowControl = exParaFormat.KeepTogether = false;
        }

        /// <summary>
        /// Copies the four sides into the rendering Padding, whose constructor takes them in Left,
        /// Top, Right, Bottom order.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Padding ConvertPadding(Padding padding)
        {
            return new External.Rendering.DocumentObjectModel.Padding(padding.Left, padding.Top, padding.Right, padding.Bottom);
        }

        /// <summary>
        /// One-to-one mapping of vertical alignment; any value other than Bottom, Center or Top
        /// throws.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.VerticalAlignment ConvertVerticalAlignment(VerticalAlignment verticalAlignment)
        {
            switch (verticalAlignment)
            {
                case VerticalAlignment.Bottom:
                    return External.Rendering.DocumentObjectModel.VerticalAlignment.Bottom;
                case VerticalAlignment.Center:
                    return External.Rendering.DocumentObjectModel.VerticalAlignment.Center;
                case VerticalAlignment.Top:
                    return External.Rendering.DocumentObjectModel.VerticalAlignment.Top;
                default:
                    throw NewNotSupportedException(verticalAlignment);
            }
        }

        /// <summary>
        /// Maps paragraph alignment, swapping Left and Right for right-to-left paragraphs; for
        /// example Left with isRtl true becomes Right. Center and Justify are unaffected by
        /// direction, and any other value throws.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.ParagraphAlignment Convert(HorizontalAlignment alignment, bool isRtl)
        {
            switch (alignment)
            {
                case HorizontalAlignment.Center:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Center;
                case HorizontalAlignment.Justify:
                    return External.Rendering.DocumentObjectModel.ParagraphAlignment.Justify;
                case HorizontalAlignment.Left:
                    return isRtl
                        ? External.Rendering.DocumentObjectModel.ParagraphAlignment.Right
                        : External.Rendering.DocumentObjectModel.ParagraphAlignment.Left;
                case HorizontalAlignment.Right:
                    return isRtl
                        ? External.Rendering.DocumentObjectModel.ParagraphAlignment.Left
                        : External.Rendering.DocumentObjectModel.ParagraphAlignment.Right;
                default:
                    throw NewNotSupportedException(alignment);
            }
        }

        /// <summary>
        /// Fills a rendering border set from a source border set and returns the same instance,
        /// which lets it be used inside object initializers. Only border types listed in
        /// SupportedBorderTypes are written; other sides of exBorders keep whatever they already
        /// held.
        /// </summary>
        public static TBorders Convert<TBorders>(TBorders exBorders, MultipleBorders borders)
            where TBorders : External.Rendering.DocumentObjectModel.Borders
        {
            foreach (var type in borders.SupportedBorderTypes)
            {
                // The indexer key and the value are both converted, so an unsupported border type
                // throws before anything is written for it.
                exBorders[Convert(type)] = Convert(borders.GetBorder(type));
            }

            return exBorders;
        }

        /// <summary>
        /// Maps a single border side; the inside horizontal and vertical borders map to Horizontal
        /// and Vertical, and any other value throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.BorderType Convert(SingleBorderType borderType)
        {
            switch (borderType)
            {
                case SingleBorderType.Left:
                    return External.Rendering.DocumentObjectModel.BorderType.Left;
                case SingleBorderType.Top:
                    return External.Rendering.DocumentObjectModel.BorderType.Top;
                case SingleBorderType.Right:
                    return External.Rendering.DocumentObjectModel.BorderType.Right;
                case SingleBorderType.Bottom:
                    return External.Rendering.DocumentObjectModel.BorderType.Bottom;
                case SingleBorderType.DiagonalUp:
                    return External.Rendering.DocumentObjectModel.BorderType.DiagonalUp;
                case SingleBorderType.DiagonalDown:
                    return External.Rendering.DocumentObjectModel.BorderType.DiagonalDown;
                case SingleBorderType.InsideHorizontal:
                    return External.Rendering.DocumentObjectModel.BorderType.Horizontal;
                case SingleBorderType.InsideVertical:
                    return External.Rendering.DocumentObjectModel.BorderType.Vertical;
                default:
                    throw NewNotSupportedException(borderType);
            }
        }

        /// <summary>
        /// A missing border or one whose StyleOrNone is None becomes Border.Empty. Otherwise the
        /// rendering border is built from the style, width, color and spacing of the value.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Border Convert(SingleBorder? border)
        {
            if (border == null || border.Value.StyleOrNone == BorderStyle.None)
            {
                return External.Rendering.DocumentObjectModel.Border.Empty;
            }

            return new External.Rendering.DocumentObjectModel.Border(
                Convert(border.Value.Style), border.Value.Width, Convert(border.Value.Color), border.Value.Space);
        }

        /// <summary>
        /// Reduces the many document border styles to the few the renderer draws. Single,
        /// DashDotStroked and the two 3D styles become Single; Double and all six
        /// thick-thin/thin-thick variants become Double. Unlike most switches here, any unlisted
        /// style falls back to Single instead of throwing.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.BorderStyle Convert(BorderStyle borderStyle)
        {
            switch (borderStyle)
            {
                case BorderStyle.None:
                    return External.Rendering.DocumentObjectModel.BorderStyle.None;
                case BorderStyle.Single:
                case BorderStyle.DashDotStroked:
                case BorderStyle.Emboss3D:
                case BorderStyle.Engrave3D:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Single;
                case BorderStyle.Double:
                case BorderStyle.ThickThinLargeGap:
                case BorderStyle.ThickThinMediumGap:
                case BorderStyle.ThickThinSmallGap:
                case BorderStyle.ThinThickLargeGap:
                case BorderStyle.ThinThickMediumGap:
                case BorderStyle.ThinThickSmallGap:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Double;
                case BorderStyle.Dotted:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Dot;
                case BorderStyle.DotDash:
                    return External.Rendering.DocumentObjectModel.BorderStyle.DashDot;
                case BorderStyle.DotDotDash:
                    return External.Rendering.DocumentObjectModel.BorderStyle.DashDotDot;
                case BorderStyle.Dashed:
                    return External.Rendering.DocumentObjectModel.BorderStyle.DashLargeGap;
                case BorderStyle.DashSmallGap:
                    return External.Rendering.DocumentObjectModel.BorderStyle.DashSmallGap;
                default:
                    return External.Rendering.DocumentObjectModel.BorderStyle.Single;
            }
        }

        /// <summary>
        /// Maps the line spacing rule. Exactly with a spacing of 0 or less is turned into AtLeast,
        /// so an exact rule with spacing 0 becomes AtLeast with 0. Any other value throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.LineSpacingRule Convert(
            LineSpacingRule lineSpacingRule, double lineSpacing)
        {
            switch (lineSpacingRule)
            {
                case LineSpacingRule.AtLeast:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.AtLeast;
                case LineSpacingRule.Exactly:
                    return lineSpacing > 0
                        ? External.Rendering.DocumentObjectModel.LineSpacingRule.Exactly
                        : External.Rendering.DocumentObjectModel.LineSpacingRule.AtLeast;
                case LineSpacingRule.Multiple:
                    return External.Rendering.DocumentObjectModel.LineSpacingRule.Multiple;
                default:
                    throw NewNotSupportedException(lineSpacingRule);
            }
        }

        /// <summary>
        /// One-to-one mapping of body text and the nine outline levels; any other value throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.OutlineLevel Convert(OutlineLevel outlineLevel)
        {
            switch (outlineLevel)
            {
                case OutlineLevel.BodyText:
                    return External.Rendering.DocumentObjectModel.OutlineLevel.BodyText;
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
                default:
                    throw NewNotSupportedException(outlineLevel);
            }
        }

        /// <summary>
        /// Returns null for a null or empty list, so the paragraph gets no tab stops at all. Stops
        /// with Clear alignment are skipped, which means a list made only of Clear stops yields an
        /// empty collection rather than null.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabStops Convert(IList<TabStop> tabStops)
        {
            if (tabStops == null || tabStops.Count == 0)
            {
                return null;
            }

            var exTabStops = new External.Rendering.DocumentObjectModel.TabStops();
            foreach (var tabStop in tabStops)
            {
                if (tabStop.Alignment != TabStopAlignment.Clear)
                {
                    exTabStops.Add(Convert(tabStop));
                }
            }
            return exTabStops;
        }

        /// <summary>
        /// Combines position with converted alignment and leader through the overloads below.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabStop Convert(TabStop tabStop)
        {
            return new External.Rendering.DocumentObjectModel.TabStop(
                tabStop.Position, Convert(tabStop.Alignment), Convert(tabStop.Leader));
        }

        /// <summary>
        /// Maps tab leaders: None becomes Spaces and Underscore becomes Heavy. Any other value
        /// throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabLeader Convert(TabStopLeader tabStopLeader)
        {
            switch (tabStopLeader)
            {
                case TabStopLeader.None:
                    return External.Rendering.DocumentObjectModel.TabLeader.Spaces;
                case TabStopLeader.Dot:
                    return External.Rendering.DocumentObjectModel.TabLeader.Dots;
                case TabStopLeader.Underscore:
                    return External.Rendering.DocumentObjectModel.TabLeader.Heavy;
                case TabStopLeader.Hyphen:
                    return External.Rendering.DocumentObjectModel.TabLeader.Dashes;
                default:
                    throw NewNotSupportedException(tabStopLeader);
            }
        }

        /// <summary>
        /// Maps tab alignment; unlisted values such as Clear fall back to Left instead of throwing,
        /// unlike the leader mapping.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabAlignment Convert(
            TabStopAlignment tabStopAlignment)
        {
            switch (tabStopAlignment)
            {
                case TabStopAlignment.Center:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Center;
                case TabStopAlignment.Decimal:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Decimal;
                case TabStopAlignment.Left:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Left;
                case TabStopAlignment.Right:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Right;
                default:
                    return External.Rendering.DocumentObjectModel.TabAlignment.Left;
            }
        }

        /// <summary>
        /// Maps whether an alignment tab is measured from the margin or the indent; any other value
        /// throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.TabPositioningBase Convert(TabPositioningBase tabPositioningBase)
        {
            switch (tabPositioningBase)
            {
                case TabPositioningBase.Margin:
                    return External.Rendering.DocumentObjectModel.TabPositioningBase.Margin;
                case TabPositioningBase.Indent:
                    return External.Rendering.DocumentObjectModel.TabPositioningBase.Indent;
                default:
                    throw NewNotSupportedException(tabPositioningBase);
            }
        }

        /// <summary>
        /// Builds an alignment tab from its alignment, leader and reference point, each resolved by
        /// the Convert overload matching that property's type.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.AlignmentTab Convert(AlignmentTab alignmentTab)
        {
            return new External.Rendering.DocumentObjectModel.AlignmentTab(
                Convert(alignmentTab.Alignment), Convert(alignmentTab.Leader), Convert(alignmentTab.RelativeTo));
        }

        /// <summary>
        /// Classifies a hyperlink by testing IsBookmarkLink first, then IsFileLink. A link
        /// reporting both is treated as Local, and anything that is neither is treated as Web.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.HyperlinkType Convert(
            Hyperlink hyperlink)
        {
            if (hyperlink.IsBookmarkLink)
            {
                return External.Rendering.DocumentObjectModel.HyperlinkType.Local;
            }
            else if (hyperlink.IsFileLink)
            {
                return External.Rendering.DocumentObjectModel.HyperlinkType.File;
            }
            else
            {
                return External.Rendering.DocumentObjectModel.HyperlinkType.Web;
            }
        }

        /// <summary>
        /// Extension form for the common case; it forwards with test character code 32, a space, to
        /// the full overload.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Font Convert(
            this CharacterFormat format, CharCategory charCategory, SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage, FontFallbackResolver fontFallbackResolver)
        {
            return Convert(format, charCategory, fontsStorage, fontFallbackResolver, 32);
        }

        /// <summary>
        /// Builds a rendering font and returns what fontsStorage.Add gives back, not necessarily
        /// the instance constructed here. Superscript takes priority over subscript and single
        /// strikethrough over double, so at most one of each pair is set. The face name comes from
        /// GetFontName for the category, defaults to "Calibri" when none is set, and is resolved
        /// with the italic and bold flags and testChar by the fallback resolver.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Font Convert(
            CharacterFormat format, CharCategory charCategory, SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fontsStorage, FontFallbackResolver fontFallbackResolver, int testChar)
        {
	        // The underlying format may report both superscript and subscript; only the first is
	        // honored.
	        bool superscript = format.Superscript;
            bool subscript = !superscript && format.Subscript;
            bool strikethrough = format.Strikethrough;
            bool doubleStrikethrough = !strikethrough && format.DoubleStrikethrough;
            var underlineType = format.UnderlineStyle;
            // With no underline the color is left empty, so an underline color set on the format
            // has no effect.
            var underlineColor = underlineType == UnderlineType.None
                                     ? Color.Empty
                                     : Convert(format.UnderlineColor);
            return fontsStorage.Add(new External.Rendering.DocumentObjectModel.Font(
                superscript,
                subscript,
                strikethrough,
                doubleStrikethrough,
                format.Fonts.Hint == StyleImplementation.FontHint.EastAsia,
                format.Size,
                fontFallbackResolver.ResolveFont(GetFontName(format.Fonts, charCategory) ?? "Calibri", format.Italic, format.Bold, testChar),
                Convert(format.FontColor),
                Convert(format.ResolvedBackgroundColor),
                underlineColor,
                Convert(underlineType),
                format.Spacing,
                format.Position,
                format.Language));
        }

        /// <remarks> Since font name allowed to be null (because when null the default font will be used),
        ///           it's necessary to check for category family font name in priority order while to be
        ///           sure it will be get. </remarks>
        private static string GetFontName(Fonts fonts, CharCategory charCategory)
        {
            // Each specific category prefers its own face and falls back to FontName; the default
            // branch covers Ascii and any other category, using the ASCII face. The result can
            // still be null when FontName is also null.
            switch (charCategory)
            {
                case CharCategory.EastAsian:
                    return fonts.EastAsian ?? fonts.FontName;
                case CharCategory.ComplexScript:
                    return fonts.ComplexScript ?? fonts.FontName;
                case CharCategory.HAnsi:
                    return fonts.HighANSI ?? fonts.FontName;
                default:
                    return fonts.ASCII ?? fonts.FontName;
            }
        }

        /// <summary>
        /// Maps underline styles: Dashed becomes Dash and UnderlineNonSpaceCharactersOnly becomes
        /// Words. Any unlisted style falls back to Single rather than throwing.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Underline Convert(UnderlineType underline)
        {
            switch (underline)
            {
                case UnderlineType.None:
                    return External.Rendering.DocumentObjectModel.Underline.None;
                case UnderlineType.Single:
                    return External.Rendering.DocumentObjectModel.Underline.Single;
                case UnderlineType.Dotted:
                    return External.Rendering.DocumentObjectModel.Underline.Dotted;
                case UnderlineType.Dashed:
                    return External.Rendering.DocumentObjectModel.Underline.Dash;
                case UnderlineType.DotDash:
                    return External.Rendering.DocumentObjectModel.Underline.DotDash;
                case UnderlineType.DotDotDash:
                    return External.Rendering.DocumentObjectModel.Underline.DotDotDash;
                case UnderlineType.UnderlineNonSpaceCharactersOnly:
                    return External.Rendering.DocumentObjectModel.Underline.Words;
                case UnderlineType.Double:
                    return External.Rendering.DocumentObjectModel.Underline.Double;
                default:
                    return External.Rendering.DocumentObjectModel.Underline.Single;
            }
        }

        /// <summary>
        /// Wraps a floating table in a text frame placed according to the table's positioning, then
        /// wraps the frame in a paragraph so it can sit in normal text flow. The frame starts at
        /// the 1000 by 1000 default size with text wrapping inside it off and resize-to-fit on. The
        /// paragraph is flagged as a text frame container and uses the shared textFrameFont.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Paragraph Convert(this External.Rendering.DocumentObjectModel.Tables.Table table, RalsaLin.Document.Tables.TablePositioning tablePositioning, int relativeImplicitHeight)
        {
            var textFrame = new External.Rendering.DocumentObjectModel.Shapes.TextFrame
            {
                Location = ConvertTablePositioning(tablePositioning, relativeImplicitHeight),
                Size = defaultShapeBounds.Size,
                Format = {WrapTextInShape = false, ResizeShapeToFitText = true},
                Elements = {table}
            };

            var paragraph = new External.Rendering.DocumentObjectModel.Paragraph
            {
                Format = new External.Rendering.DocumentObjectModel.ParagraphFormat {Font = textFrameFont, TextFrameContainer = true},
                Elements = {textFrame}
            };
            return paragraph;
        }

        /// <summary>
        /// Tables always float with Square wrapping on both sides and no relative height; the
        /// in-table flags take their defaults of false.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation ConvertTablePositioning(RalsaLin.Document.Tables.TablePositioning tablePositioning, int relativeImplicitHeight)
        {
            return ConvertFloatingLayout(tablePositioning.HorizontalPosition, tablePositioning.VerticalPosition,
                                         TextWrappingStyle.Square, WrapTextType.Both, tablePositioning.DistanceFromSurroundingText, null,
                                         relativeImplicitHeight);
        }

        /// <summary>
        /// Converts a shape's floating layout, passing its stacking height and in-cell flag along
        /// with the caller's implicit height and isUnderTable.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation ConvertFloatingLayout(FloatingLayout layout, int relativeImplicitHeight, bool isUnderTable)
        {
            return ConvertFloatingLayout(layout.HorizontalPosition, layout.VerticalPosition,
                                         layout.WrappingStyle, layout.WrapText, layout.DistanceFromText, layout.RelativeHeight,
                                         relativeImplicitHeight, isUnderTable, layout.LayoutInCell);
        }

        /// <summary>
        /// Builds the rendering location for any floating object. The in-cell position and anchor
        /// rules apply only when the object is under a table and laid out in the cell;
        /// LayoutOutsideCell is true only when it is under a table but not laid out in the cell.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation ConvertFloatingLayout(
            HorizontalPosition horizontalPosition, VerticalPosition verticalPosition,
            TextWrappingStyle wrappingStyle, WrapTextType wrapText,
            Padding distanceFromText, int? relativeHeight, int relativeImplicitHeight,
            bool isUnderTable = false,
            bool layoutInCell = false)
        {
            return new External.Rendering.DocumentObjectModel.Shapes.DrawingObjectLocation
                   {
                       Left = Convert(horizontalPosition),
                       Top = Convert(verticalPosition, isUnderTable && layoutInCell),
                       RelativeHorizontal = Convert(horizontalPosition.RelativeTo),
                       RelativeVertical = Convert(verticalPosition.RelativeTo, isUnderTable && layoutInCell),
                       WrapStyle = Convert(wrappingStyle),
                       WrapText = Convert(wrapText),
                       DistanceFromText = ConvertPadding(distanceFromText),
                       RelativeHeight = relativeHeight,
                       RelativeImplicitHeight = relativeImplicitHeight,
                       LayoutOutsideCell = isUnderTable && !layoutInCell
                   };
        }

        /// <summary>
        /// Turns an outline into a pen; a zero width or an empty fill gives Pen.Empty. Otherwise
        /// the pen uses the fill's primary color through ConvertColor, flat caps and a round or
        /// miter join depending on RoundLineJoin.
        /// </summary>
        public static Pen ConvertOutline(Drawing.Pen outline)
        {
            return outline.Width == 0 || outline.Fill.IsEmpty
                       ? Pen.Empty
                       : new Pen(
                             ConvertColor(!outline.Fill.IsEmpty ? outline.Fill.PrimaryColor : RalsaLin.Document.Color.Empty),
                             outline.Width,
                             PenLineCap.Flat,
                             outline.RoundLineJoin ? PenLineJoin.Round : PenLineJoin.Miter,
                             10);
        }

        /// <summary>
        /// Returns the fill color of a shape. An empty brush, or a solid brush whose alpha is 0,
        /// gives default(Color). Any other brush type is reduced to its PrimaryColor, or
        /// Color.Empty when that is empty.
        /// </summary>
        public static Color ConvertFill(Drawing.Brush fill)
        {
            if (fill.IsEmpty)
            {
                return default(Color);
            }

            var solidFill = fill as Drawing.SolidColorBrush;
            if (solidFill != null)
            {
                return solidFill.Color.A > 0 ? ConvertColor(solidFill.Color) : default(Color);
            }

            return !fill.PrimaryColor.IsEmpty
                       ? ConvertColor(fill.PrimaryColor)
                       : Color.Empty;
        }

        /// <summary>
        /// Unlike the public Convert for colors, a color with alpha 0 also becomes Color.Empty
        /// here; for example A=0, R=255 gives Empty here but a zero-alpha Color from Convert.
        /// </summary>
        private static Color ConvertColor(RalsaLin.Document.Color color)
        {
            return !color.IsEmpty && color.A > 0 ? new Color(color.A, color.R, color.G, color.B) : Color.Empty;
        }

        /// <summary>
        /// An Absolute position returns its numeric Value, which converts into LeftPosition; the
        /// other position types map to named ShapePosition values, and any unlisted type throws.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.LeftPosition Convert(HorizontalPosition horizontalPosition)
        {
            switch (horizontalPosition.PositionType)
            {
                case HorizontalPositionType.Absolute:
                    return horizontalPosition.Value;
                case HorizontalPositionType.Center:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Center;
                case HorizontalPositionType.Inside:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Inside;
                case HorizontalPositionType.Left:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Left;
                case HorizontalPositionType.Outside:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Outside;
                case HorizontalPositionType.Right:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Right;
                default:
                    throw NewNotSupportedException(horizontalPosition.PositionType);
            }
        }

        /// <summary>
        /// For an object laid out inside a table cell, every named vertical position (Bottom,
        /// Center, Inside, Outside, Top) collapses to Top and only Absolute keeps its value.
        /// Otherwise each named position maps to its counterpart. Unlisted types throw in both
        /// branches.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.TopPosition Convert(VerticalPosition verticalPosition, bool isUnderTableAndLayoutInCell)
        {
            if (isUnderTableAndLayoutInCell)
            {
                switch (verticalPosition.PositionType)
                {
                    case VerticalPositionType.Absolute:
                        return verticalPosition.Value;
                    case VerticalPositionType.Bottom:
                    case VerticalPositionType.Center:
                    case VerticalPositionType.Inside:
                    case VerticalPositionType.Outside:
                    case VerticalPositionType.Top:
                        return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Top;
                    default:
                        throw NewNotSupportedException(verticalPosition.PositionType);
                }
            }

            switch (verticalPosition.PositionType)
            {
                case VerticalPositionType.Absolute:
                    return verticalPosition.Value;
                case VerticalPositionType.Bottom:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Bottom;
                case VerticalPositionType.Center:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Center;
                case VerticalPositionType.Inside:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Inside;
                case VerticalPositionType.Outside:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Outside;
                case VerticalPositionType.Top:
                    return External.Rendering.DocumentObjectModel.Shapes.ShapePosition.Top;
                default:
                    throw NewNotSupportedException(verticalPosition.PositionType);
            }
        }

        /// <summary>
        /// Maps what a horizontal position is measured from; TopLeftCorner is treated as
        /// LeftMargin, and any unlisted anchor throws.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal Convert(HorizontalPositionAnchor horizontalPositionAnchor)
        {
            switch (horizontalPositionAnchor)
            {
                case HorizontalPositionAnchor.Margin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Margin;
                case HorizontalPositionAnchor.Page:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Page;
                case HorizontalPositionAnchor.Column:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Column;
                case HorizontalPositionAnchor.Character:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.Character;
                case HorizontalPositionAnchor.LeftMargin:
                case HorizontalPositionAnchor.TopLeftCorner:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.LeftMargin;
                case HorizontalPositionAnchor.RightMargin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.RightMargin;
                case HorizontalPositionAnchor.InsideMargin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.InsideMargin;
                case HorizontalPositionAnchor.OutsideMargin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeHorizontal.OutsideMargin;
                default:
                    throw NewNotSupportedException(horizontalPositionAnchor);
            }
        }

        /// <summary>
        /// Maps what a vertical position is measured from. Inside a table cell the four
        /// margin-specific anchors and TopLeftCorner all collapse to Margin. Outside a cell,
        /// TopLeftCorner is treated as TopMargin and the others map one-to-one. Unlisted anchors
        /// throw in both branches.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.RelativeVertical Convert(VerticalPositionAnchor verticalPositionAnchor, bool isUnderTableAndLayoutInCell)
        {
            if (isUnderTableAndLayoutInCell)
            {
                switch (verticalPositionAnchor)
                {
                    case VerticalPositionAnchor.Margin:
                        return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Margin;
                    case VerticalPositionAnchor.Page:
                        return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Page;
                    case VerticalPositionAnchor.Paragraph:
                        return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Paragraph;
                    case VerticalPositionAnchor.Line:
                        return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Line;
                    case VerticalPositionAnchor.TopMargin:
                    case VerticalPositionAnchor.BottomMargin:
                    case VerticalPositionAnchor.InsideMargin:
                    case VerticalPositionAnchor.OutsideMargin:
                    case VerticalPositionAnchor.TopLeftCorner:
                        return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Margin;
                    default:
                        throw NewNotSupportedException(verticalPositionAnchor);
                }
            }

            switch (verticalPositionAnchor)
            {
                case VerticalPositionAnchor.Margin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Margin;
                case VerticalPositionAnchor.Page:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Page;
                case VerticalPositionAnchor.Paragraph:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Paragraph;
                case VerticalPositionAnchor.Line:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.Line;
                case VerticalPositionAnchor.TopMargin:
                case VerticalPositionAnchor.TopLeftCorner:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.TopMargin;
                case VerticalPositionAnchor.BottomMargin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.BottomMargin;
                case VerticalPositionAnchor.InsideMargin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.InsideMargin;
                case VerticalPositionAnchor.OutsideMargin:
                    return External.Rendering.DocumentObjectModel.Shapes.RelativeVertical.OutsideMargin;
                default:
                    throw NewNotSupportedException(verticalPositionAnchor);
            }
        }

        /// <summary>
        /// Copies all four channels, alpha included, so a fully transparent color stays a color;
        /// only an empty source gives Color.Empty.
        /// </summary>
        public static Color Convert(RalsaLin.Document.Color color)
        {
            return !color.IsEmpty ? new Color(color.A, color.R, color.G, color.B) : Color.Empty;
        }

        /// <summary>
        /// Returns the exception rather than throwing it, so callers write throw
        /// NewNotSupportedException(value) in a switch default. The message is built from the
        /// value's text and its type name; callers here pass enum values.
        /// </summary>
        public static InvalidOperationException NewNotSupportedException(object notSupportedValue)
        {
            return new InvalidOperationException(RalsaLin.Document.Messages.NotSupportedInRenderingError(
                notSupportedValue.ToString(), notSupportedValue.GetType().Name));
        }

        /// <summary>
        /// Converts a numeric field (page count, page, page reference, section, section page count
        /// or sequence) into its rendering field; any other type throws. Switches are parsed from
        /// the instruction text once, early for PageRef, which needs the argument of its plain
        /// (None) switch as the reference target, or later for the rest. The format string comes
        /// from a General switch first; when none maps, PageRef gets an empty string and the others
        /// take the number style of their section's page setup. The numeric picture comes from the
        /// Numeric switch, and Source is attached only when updateFields is set.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Fields.NumericFieldBase Convert(Field field, bool updateFields, RalsaLin.Document.Fields.SequentialFieldResolver sequentialFieldResolver)
        {
            List<RalsaLin.Document.Fields.FieldSwitch> switches = null;
            External.Rendering.DocumentObjectModel.Fields.NumericFieldBase exField;
            switch (field.FieldType)
            {
                case FieldType.NumPages:
                    exField = new External.Rendering.DocumentObjectModel.Fields.NumPagesField();
                    break;
                case FieldType.Page:
                    exField = new External.Rendering.DocumentObjectModel.Fields.PageField();
                    break;
                case FieldType.PageRef:
                    switches = new List<RalsaLin.Document.Fields.FieldSwitch>(RalsaLin.Document.Fields.FieldSwitch.Parse(field.GetInstructionText()));
                    exField = new External.Rendering.DocumentObjectModel.Fields.PageRefField(
                        switches.Find(fieldSwitch => fieldSwitch.FieldSwitchType == RalsaLin.Document.Fields.FieldSwitchType.None)
                            .FieldArgument);
                    break;
                case FieldType.Section:
                    exField = new External.Rendering.DocumentObjectModel.Fields.SectionField();
                    break;
                case FieldType.SectionPages:
                    exField = new External.Rendering.DocumentObjectModel.Fields.SectionPagesField();
                    break;
                case FieldType.Seq:
                    bool isChapterChanged;
                    // The resolver advances the sequence for this field and reports through the
                    // out flag whether a chapter change applies; both go to the rendering field.
                    exField = new External.Rendering.DocumentObjectModel.Fields.SequentialField(sequentialFieldResolver.Update(field, out isChapterChanged), isChapterChanged);
                    break;
                default:
                    throw NewNotSupportedException(field.FieldType);
            }

            // Reuses the PageRef switch list when it already exists, so the instruction text is
            // parsed only once per call.
            switches = switches ?? new List<RalsaLin.Document.Fields.FieldSwitch>(RalsaLin.Document.Fields.FieldSwitch.Parse(field.GetInstructionText()));
            exField.FormatString = GetExternalFormat(switches)
                                     ?? (field.FieldType == FieldType.PageRef
                                             ? string.Empty
                                             : GetExternalFormatFromPageSetup(field));
            exField.NumberFormat = switches.Find(fieldSwitch => fieldSwitch.FieldSwitchType == RalsaLin.Document.Fields.FieldSwitchType.Numeric).FieldArgument;

            if (updateFields)
            {
                exField.Source = field;
            }

            return exField;
        }

        /// <summary>
        /// Returns the mapped format of the first General switch whose argument is a key of
        /// openXmlToExternalFormatMap. It returns null when none matches, which differs from a
        /// match on "Arabic" that yields an empty string: the caller's ?? falls back to the page
        /// setup only on null, so an explicit Arabic switch keeps plain digits.
        /// </summary>
        private static string GetExternalFormat(IEnumerable<RalsaLin.Document.Fields.FieldSwitch> fieldSwitches)
        {
            var formatString = string.Empty;
            foreach (var fieldSwitch in fieldSwitches)
            {
                if (fieldSwitch.FieldSwitchType == RalsaLin.Document.Fields.FieldSwitchType.General
                    && openXmlToExternalFormatMap.TryGetValue(fieldSwitch.FieldArgument, out formatString))
                {
                    return formatString;
                }
            }
            return null;
        }

        /// <summary>
        /// Walks up the parent chain until it reaches a Section; with no section ancestor the
        /// format is an empty string.
        /// </summary>
        private static string GetExternalFormatFromPageSetup(Field field)
        {
            Element section = field.Parent;
            while (section != null && section.ElementType != ElementType.Section)
            {
                section = section.Parent;
            }

            return section != null ? GetExternalFormatFromNumberStyle(((Section)section).PageSetup.PageNumberStyle) : string.Empty;
        }

        /// <summary>
        /// Turns a page-number style into the format name the renderer expects; Decimal and every
        /// unlisted style give an empty string, meaning plain digits.
        /// </summary>
        internal static string GetExternalFormatFromNumberStyle(NumberStyle numberStyle)
        {
            switch (numberStyle)
            {
                case NumberStyle.Decimal:
                    return string.Empty;
                case NumberStyle.LowerLetter:
                    return "alphabetic";
                case NumberStyle.UpperLetter:
                    return "ALPHABETIC";
                case NumberStyle.LowerRoman:
                    return "roman";
                case NumberStyle.UpperRoman:
                    return "ROMAN";
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Gets the chapter number separator.
        /// </summary>
        private static string GetChapterNumberSeparator(ChapterSeparatorType chapterSeparatorType)
        {
            // Maps the separator kind to the literal string used between chapter and page numbers;
            // any unlisted kind gives an empty string.
            switch (chapterSeparatorType)
            {
                case ChapterSeparatorType.Hyphen:
                    return "-";
                case ChapterSeparatorType.Period:
                    return ".";
                case ChapterSeparatorType.Colon:
                    return ":";
                case ChapterSeparatorType.EmDash:
                    return "__";
                case ChapterSeparatorType.EnDash:
                    return "_";
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Maps text direction; Rotate90 and Rotate270 map to vertical directions and every other
        /// value falls back to LeftToRight without throwing.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.TextDirection ConvertTextDirection(TextDirection textDirection)
        {
            switch (textDirection)
            {
                case TextDirection.Rotate90:
                    return External.Rendering.DocumentObjectModel.TextDirection.TopToBottom;
                case TextDirection.Rotate270:
                    return External.Rendering.DocumentObjectModel.TextDirection.BottomToTop;
                default:
                    return External.Rendering.DocumentObjectModel.TextDirection.LeftToRight;
            }
        }

        /// <summary>
        /// Builds arrowhead sizing for a line end. A null end or type None returns null. Length and
        /// width are the outline width, raised to at least 2, times the ratio from the tables
        /// below; an outline of width 1 with Medium length gives 2 * 3 = 6, and width 4 with Large
        /// gives 4 * 5 = 20. A size not present in a table makes the dictionary indexer throw
        /// KeyNotFoundException.
        /// </summary>
        public static External.Rendering.DocumentObjectModel.Shapes.LineEndProperties ConvertLineEnd(Drawing.Shape shape, Drawing.LineEndProperties lineEnd)
        {
            if (lineEnd == null || lineEnd.Type == Drawing.LineEndType.None)
            {
                return null;
            }

            return new External.Rendering.DocumentObjectModel.Shapes.LineEndProperties
                   {
                       Length = Math.Max(shape.Outline.Width, 2) * lineEndLengthToLineWidthRatio[lineEnd.Length],
                       Width = Math.Max(shape.Outline.Width, 2) * lineEndWidthToLineWidthRatio[lineEnd.Width],
                       Type = ConvertLineEndType(lineEnd.Type)
                   };
        }

        /// <summary>
        /// Maps the line-end shape; None is handled by the caller, and any unlisted type throws.
        /// </summary>
        private static External.Rendering.DocumentObjectModel.Shapes.LineEndType ConvertLineEndType(Drawing.LineEndType lineEndType)
        {
            switch (lineEndType)
            {
                case Drawing.LineEndType.Arrow:
                    return External.Rendering.DocumentObjectModel.Shapes.LineEndType.Arrow;
                case Drawing.LineEndType.Diamond:
                    return External.Rendering.DocumentObjectModel.Shapes.LineEndType.Diamond;
                case Drawing.LineEndType.Oval:
                    return External.Rendering.DocumentObjectModel.Shapes.LineEndType.Oval;
                case Drawing.LineEndType.Stealth:
                    return External.Rendering.DocumentObjectModel.Shapes.LineEndType.Stealth;
                case Drawing.LineEndType.Triangle:
                    return External.Rendering.DocumentObjectModel.Shapes.LineEndType.Triangle;
                default:
                    throw NewNotSupportedException(lineEndType);
            }
        }

        /// <summary>
        /// Shared font for text-frame container paragraphs: Arial, not bold or italic, size 0,
        /// empty colors and no underline; the same instance is assigned to every such paragraph.
        /// </summary>
        private static readonly External.Rendering.DocumentObjectModel.Font textFrameFont =
            new External.Rendering.DocumentObjectModel.Font(false, false, false, false, false, 0, TypefaceKey.Create("Arial", false, false), Color.Empty, Color.Empty, Color.Empty,
                External.Rendering.DocumentObjectModel.Underline.None);

        /// <summary>
        /// Starting size of every table text frame; the frame is marked to resize to fit its
        /// content.
        /// </summary>
        private static readonly Rect defaultShapeBounds = new Rect(0, 0, 1000, 1000);

        /// <summary>
        /// Keys are General-switch arguments and values are the renderer's format names. Lookup
        /// uses the default case-sensitive string comparer, so only these exact spellings match;
        /// "Arabic" maps to an empty string, meaning plain digits.
        /// </summary>
        private static readonly IDictionary<string, string> openXmlToExternalFormatMap = new Dictionary<string, string>
        {
            { "ALPHABETIC", "ALPHABETIC" },
            { "alphabetic", "alphabetic" },
            { "Arabic", string.Empty },
            { "ROMAN", "ROMAN" },
            { "roman", "roman" }
        };

        /// <summary>
        /// Multiplier applied to the line width (at least 2) to get the arrowhead length for each
        /// size.
        /// </summary>
        private static readonly IDictionary<Drawing.LineEndLength, double> lineEndLengthToLineWidthRatio = new Dictionary<Drawing.LineEndLength, double>
        {
            {Drawing.LineEndLength.Small, 2}, {Drawing.LineEndLength.Medium, 3}, {Drawing.LineEndLength.Large, 5}
        };

        /// <summary>
        /// Multiplier applied to the line width (at least 2) to get the arrowhead width for each
        /// size.
        /// </summary>
        private static readonly IDictionary<Drawing.LineEndWidth, double> lineEndWidthToLineWidthRatio = new Dictionary<Drawing.LineEndWidth, double>
        {
            { Drawing.LineEndWidth.Small, 2 }, { Drawing.LineEndWidth.Medium, 3 }, { Drawing.LineEndWidth.Large, 5 }
        };
    }
}
