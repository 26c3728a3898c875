/*
 * Translates the document model's layout and formatting objects (page setup, paragraph and
 * character formats, borders, tabs, floating positions, colors, pens, fields and line ends) into
 * the equivalent objects of the external rendering object model. Every member is a static,
 * stateless mapping except for a few read-only lookup tables and defaults that several methods
 * share. Larger conversions are built from smaller ones: the page setup conversion calls the
 * section-start, border, column and color mappers, and the paragraph conversion calls the
 * alignment, spacing, tab and font mappers. Most enum switches throw the exception built by
 * NewNotSupportedException for a value they do not list. A few switches instead fall back to a
 * default: border styles, underlines, tab alignment, number styles, chapter separators and text
 * direction.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.Utilities.Flyweight;
using ExternalPen = RalsaLin.Office.Drawing.Pen;
using FontFallbackResolver = RalsaLin.Office.Drawing.Legacy.FontFallbackResolver;
using TypefaceKey = RalsaLin.Office.Drawing.Legacy.TypefaceKey;

namespace RalsaLin.Office.Document.Rendering {
    using Dom = External.Rendering.DocumentObjectModel;
    using ExternalParagraph = External.Rendering.DocumentObjectModel.Paragraph;
    using ExternalShapePosition = External.Rendering.DocumentObjectModel.Shapes.ShapePosition;

    static class DocumentConverterHelper {
        /// <summary>
        /// Builds the external page setup from a section's page setup. The caller passes the two
        /// header/footer flags in separately. The top and left margins take the values that already
        /// include the gutter, while the bottom and right use the plain margins. The width
        /// available for text columns is the page width minus the left margin with gutter and the
        /// right margin. Mirror margins are read from the document settings only when the document
        /// has settings; otherwise they are false.
        /// </summary>
        public static Dom.PageSetup Convert(PageSetup pageSetup, bool hasFirstHeaderFooter, bool hasEvenHeaderFooter) {
            PageMargins margins = pageSetup.PageMargins;
            Dom.PageSetup exPageSetup = new Dom.PageSetup {
                DifferentFirstPageHeaderFooter = hasFirstHeaderFooter,
                OddAndEvenPagesHeaderFooter = hasEvenHeaderFooter,
                PageWidth = pageSetup.PageWidth,
                PageHeight = pageSetup.PageHeight,
                TopMargin = pageSetup.TopMarginAndGutter,
                BottomMargin = margins.Bottom,
                LeftMargin = pageSetup.LeftMarginAndGutter,
                RightMargin = margins.Right,
                HeaderDistance = margins.Header,
                FooterDistance = margins.Footer,
                SectionStart = Convert(pageSetup.SectionStart),
                RightToLeft = pageSetup.RightToLeft,
                MirrorMargins = pageSetup.Parent.Document.HasSettings ? pageSetup.Parent.Document.Settings.MirrorPageMargins : false,
                PageBorders = ConvertPageBorders(pageSetup.PageBorders),
                LineNumberDistanceFromText = pageSetup.LineNumberDistanceFromText,
                LineNumberRestartSetting = Convert(pageSetup.LineNumberRestartSetting),
                LineStartingNumber = pageSetup.LineStartingNumber,
                LineNumberCountBy = pageSetup.LineNumberCountBy,
                TextColumns = Convert(pageSetup.TextColumns, pageSetup.PageWidth - pageSetup.LeftMarginAndGutter - margins.Right),
                LineBetweenColumns = pageSetup.TextColumns.LineBetween,
                LandscapeOrientation = pageSetup.Orientation == Orientation.Landscape,
                PaperType = (int) pageSetup.PaperType,
                PageColor = Convert(pageSetup.PageColor),
                PageNumberFormat = GetExternalFormatFromNumberStyle(pageSetup.PageNumberStyle)
            };
            // The external starting number is set only when the page setup gives one, so an unset
            // value keeps whatever default the external object has.
            if (pageSetup.PageStartingNumber.HasValue) {
                exPageSetup.StartingNumber = pageSetup.PageStartingNumber.Value;
            }
            // The chapter heading index and separator are copied only when chapter numbers are
            // included in page numbers; otherwise both stay at their external defaults.
            if (pageSetup.IncludeChapterNumber) {
                exPageSetup.ChapterHeadingStyleIndex = pageSetup.ChapterHeadingStyleIndex;
                exPageSetup.ChapterNumberSeparator = GetChapterNumberSeparator(pageSetup.ChapterSeparatorType);
            }
            return exPageSetup;
        }

        /// <summary>
        /// Fills the page-level flags first, then hands the new object to the generic border
        /// converter, which fills each supported side from the same source and returns that same
        /// instance.
        /// </summary>
        static Dom.PageBorders ConvertPageBorders(PageBorders pageBorders) {
            return Convert(new Dom.PageBorders {
                ApplyToFirstPage = pageBorders.firstPage,
                MeasureFromEdgeOfPage = pageBorders.MeasureFromEdgeOfPage,
                AlwaysDisplayInFront = pageBorders.AlwaysDisplayInFront,
                SurroundHeader = pageBorders.SurroundHeader,
                SurroundFooter = pageBorders.SurroundFooter
            }, pageBorders);
        }

        /// <summary>
        /// BehindText maps to None, and Square, Tight and Through all collapse to Square, so the
        /// three source styles become indistinguishable after conversion.
        /// </summary>
        public static Dom.Shapes.WrapStyle Convert(TextWrappingStyle textWrappingStyle) {
			switch (textWrappingStyle) {
				case TextWrappingStyle.BehindText:
					return Dom.Shapes.WrapStyle.None;
				case TextWrappingStyle.InFrontOfText:
					return Dom.Shapes.WrapStyle.InFrontOfText;
				case TextWrappingStyle.Square:
				case TextWrappingStyle.Tight:
				case TextWrappingStyle.Through:
					return Dom.Shapes.WrapStyle.Square;
				case TextWrappingStyle.TopAndBottom:
					return Dom.Shapes.WrapStyle.TopBottom;
				default:
					throw NewNotSupportedException(textWrappingStyle);
			}
		}

        /// <summary>
        /// Maps each wrap side one to one. Any other value causes a throw.
        /// </summary>
        internal static Dom.Shapes.WrapTextType Convert(WrapTextType wrapTextType) {
            switch(wrapTextType) {
                case WrapTextType.Left:
                    return Dom.Shapes.WrapTextType.Left;
                case WrapTextType.Right:
                    return Dom.Shapes.WrapTextType.Right;
                case WrapTextType.Both:
                    return Dom.Shapes.WrapTextType.Both;
                case WrapTextType.Largest:
                    return Dom.Shapes.WrapTextType.Largest;
                default:
                    throw NewNotSupportedException(wrapTextType);
            }
        }

        /// <summary>
        /// Returns null when there are no columns, so callers get no column array at all rather
        /// than an empty one. The last column always gets zero space after, whatever the source
        /// says.
        /// </summary>
        static Dom.TextColumn[] Convert(TextColumnCollection textColumns, double contentWidth) {
            if(textColumns.Count == 0) {
                return null;
            }
            Dom.TextColumn[] externalTextColumns = new Dom.TextColumn[textColumns.Count];
            // With even spacing every column gets the same width, which is the content width minus
            // the gaps, divided by the count. For example, 3 columns, a content width of 500 and
            // spacing of 25 give (500 - 2*25) / 3 = 150 each.
            if (textColumns.EvenlySpaced) {
                double width = (contentWidth - (textColumns.Count - 1) * textColumns.SpaceAfter) / textColumns.Count;
                for (int i = 0; i < externalTextColumns.Length; i++) {
                    externalTextColumns[i] = new Dom.TextColumn(width, i == externalTextColumns.Length - 1 ? 0 : textColumns.SpaceAfter);
                }
            } else {
                // With uneven spacing, each column's own width and its own space after are copied,
                // except for the zeroed space after the last column.
                for (int i = 0; i < externalTextColumns.Length; i++) {
                    externalTextColumns[i] = new Dom.TextColumn(textColumns[i].Width, i == externalTextColumns.Length - 1 ? 0 : textColumns[i].SpaceAfter);
                }
            }
            return externalTextColumns;
        }

        /// <summary>
        /// Maps each line number restart mode one to one and throws on anything else.
        /// </summary>
        static Dom.LineNumberRestartSetting Convert(LineNumberRestartSetting lineNumberRestartSetting) {
			switch (lineNumberRestartSetting) {
				case LineNumberRestartSetting.Continuous:
					return Dom.LineNumberRestartSetting.Continuous;
				case LineNumberRestartSetting.NewPage:
					return Dom.LineNumberRestartSetting.NewPage;
				case LineNumberRestartSetting.NewSection:
					return Dom.LineNumberRestartSetting.NewSection;
				case LineNumberRestartSetting.None:
					return Dom.LineNumberRestartSetting.None;
				default:
					throw NewNotSupportedException(lineNumberRestartSetting);
			}
		}

		/// <summary>
		/// Turns how a section starts into the external break type. NewPage becomes BreakNextPage,
		/// and the even and odd page starts become their matching break kinds.
		/// </summary>
		static Dom.BreakType Convert(SectionStart sectionStart) {
			switch (sectionStart) {
				case SectionStart.Continuous:
					return Dom.BreakType.Continuous;
				case SectionStart.NewPage:
					return Dom.BreakType.BreakNextPage;
				case SectionStart.EvenPage:
					return Dom.BreakType.BreakEvenPage;
				case SectionStart.OddPage:
					return Dom.BreakType.BreakOddPage;
				default:
					throw NewNotSupportedException(sectionStart);
			}
		}

		/// <summary>
		/// Builds the external paragraph format. The tabs and the first tab-clear position come
		/// together from CalculateTabs. The fonts for the text and for the paragraph mark are added
		/// only when their formats are non-null, and both use the ASCII font slot. When
		/// pageBreakBefore is true, the paragraph's own PageBreakBefore is forced to false and its
		/// space before is dropped to 0. The first-line indent is the negated special indentation,
		/// and BreakText is the inverse of WordWrap. A null style gives a heading style index of
		/// -1.
		/// </summary>
		public static Dom.ParagraphFormat Convert(ParagraphFormat paraFormat, CharacterFormat characterFormat, CharacterFormat characterFormatForParagraphMark, Element parent, bool pageBreakBefore, SimpleFlyweight<Dom.Font> fontsStorage, FontFallbackResolver fontFallbackResolver) {
            double lineSpacing = paraFormat.LineSpacing;

            IList<TabStop> tabStops;
            double firstIndent;
            // CalculateTabs returns the tab list and writes the first indent through its out
            // parameter. That out value becomes FirstTabClearPosition below.
            tabStops = paraFormat.CalculateTabs(out firstIndent);
            Dom.ParagraphFormat exParaFormat = new Dom.ParagraphFormat {
                Alignment = Convert(paraFormat.Alignment, paraFormat.RightToLeft),
                Shading = Convert(paraFormat.BackgroundColor),
                Borders = Convert(new Dom.ParagraphBorders(), paraFormat.Borders),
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
                FirstTabClearPosition = firstIndent,
                WidowControl = paraFormat.WidowControl,
                JustifyBreakedLine = !paraFormat.Document.Settings.DoNotExpandShiftReturn,
                HeadingStyleIndex = paraFormat.Style == null ? -1 : paraFormat.Style.HeadingStyleIndex,
                RightToLeft = paraFormat.RightToLeft,
                SuppressAutoHyphens = paraFormat.SuppressAutoHyphens,
                SuppressLineNumbers = paraFormat.SuppressLineNumbers,
                JoinBorder = paraFormat.JoinBorder,
                BreakText = !paraFormat.WordWrap
            };
            if (characterFormat != null) {
                exParaFormat.Font = Convert(characterFormat, CharCategory.Ascii, fontsStorage, fontFallbackResolver);
            }
            if (characterFormatForParagraphMark != null) {
                exParaFormat.ParagraphMarkFont = Convert(characterFormatForParagraphMark, CharCategory.Ascii, fontsStorage, fontFallbackResolver);
            }
            // For paragraphs directly inside a table cell, widow control and keep-lines-together
            // are switched off after the main conversion. They must be cleared here, because the
            // object initializer above has already set them from the source format.
            if (parent != null && parent.ElementType == ElementType.TableCell) {
                AdjustParagraphFormatUnderTable(exParaFormat);
            }
            return exParaFormat;
        }

        /// <summary>
        /// Clears both flags in one chained assignment, so KeepTogether is set to false and that
        /// false value is then assigned to WidowControl.
        /// </summary>
        static void AdjustParagraphFormatUnderTable(Dom.ParagraphFormat exParaFormat) {
            exParaFormat.WidowControl = exParaFormat.KeepTogether = false;
        }

        /// <summary>
        /// Reorders the padding into the external constructor's order, which is left, top, right,
        /// bottom.
        /// </summary>
        public static Dom.Padding ConvertPadding(Padding padding) {
            return new Dom.Padding(padding.Left, padding.Top, padding.Right, padding.Bottom);
        }

        /// <summary>
        /// Maps the three vertical alignments directly and throws on any other value.
        /// </summary>
        public static Dom.VerticalAlignment ConvertVerticalAlignment(VerticalAlignment verticalAlignment) {
			switch (verticalAlignment) {
				case VerticalAlignment.Bottom:
					return Dom.VerticalAlignment.Bottom;
				case VerticalAlignment.Center:
					return Dom.VerticalAlignment.Center;
				case VerticalAlignment.Top:
					return Dom.VerticalAlignment.Top;
				default:
					throw NewNotSupportedException(verticalAlignment);
			}
		}

		/// <summary>
		/// In right-to-left paragraphs, Left and Right swap, so Left with isRtl true becomes Right.
		/// Center and Justify are unaffected by direction.
		/// </summary>
		public static Dom.ParagraphAlignment Convert(HorizontalAlignment alignment, bool isRtl) {
			switch (alignment) {
				case HorizontalAlignment.Center:
					return Dom.ParagraphAlignment.Center;
				case HorizontalAlignment.Justify:
                return  Dom.ParagraphAlignment.Justify;
				case HorizontalAlignment.Left:
                if (!isRtl)
                    return  Dom.ParagraphAlignment.Left;
                else
                    return  Dom.ParagraphAlignment.Right;
            	case HorizontalAlignment.Right:
                if (!isRtl)
                    return  Dom.ParagraphAlignment.Right;
                else
                    return  Dom.ParagraphAlignment.Left;
				default:
                throw NewNotSupportedException(alignment);
			}
        }

        /// <summary>
        /// Sets every border type the source reports as supported on the given external object, and
        /// returns that same object so callers can build and fill it in one expression. Border
        /// types the source does not list keep their existing values.
        /// </summary>
        public static TBorders Convert<TBorders>(TBorders exBorders, MultipleBorders borders) where TBorders : Dom.Borders {
            foreach (SingleBorderType borderType in borders.SupportedBorderTypes) {
                // Each source side is converted twice: its type gives the indexer key, and its
                // border value gives the stored external border.
                exBorders[Convert(borderType)] = Convert(borders.GetBorder(borderType));
            }
            return exBorders;
        }

        static Dom.BorderType Convert(SingleBorderType borderType) {
			switch (borderType) {
				case SingleBorderType.Left:
					return Dom.BorderType.Left;
				case SingleBorderType.Top:
					return Dom.BorderType.Top;
				case SingleBorderType.Right:
					return Dom.BorderType.Right;
				case SingleBorderType.Bottom:
					return Dom.BorderType.Bottom;
				case SingleBorderType.DiagonalUp:
					return Dom.BorderType.DiagonalUp;
				case SingleBorderType.DiagonalDown:
					return Dom.BorderType.DiagonalDown;
				case SingleBorderType.InsideHorizontal:
					return Dom.BorderType.Horizontal;
				case SingleBorderType.InsideVertical:
					return Dom.BorderType.Vertical;
				default:
					throw NewNotSupportedException(borderType);
			}
		}

		/// <summary>
		/// A missing border and a border whose StyleOrNone is None both give the shared empty
		/// border. Otherwise the style comes from Style, and the width, color and space are copied
		/// across.
		/// </summary>
		public static Dom.Border Convert(SingleBorder? border) {
            BorderStyle borderStyle = border == null ? BorderStyle.None : border.Value.StyleOrNone;
            if(border == null || borderStyle == BorderStyle.None) {
                return Dom.Border.Empty;
            }
            return new Dom.Border(Convert(border.Value.Style), border.Value.Width, Convert(border.Value.Color), border.Value.Space);
        }

        /// <summary>
        /// Compresses the source border styles into the few the renderer has. The 3D and
        /// dash-dot-stroked styles draw as Single, and all thick/thin combinations draw as Double.
        /// Styles not listed here fall back to Single rather than throwing.
        /// </summary>
        static Dom.BorderStyle Convert(BorderStyle borderStyle) {
			switch (borderStyle) {
				case BorderStyle.None:
					return Dom.BorderStyle.None;
				case BorderStyle.Single:
				case BorderStyle.DashDotStroked:
				case BorderStyle.Emboss3D:
				case BorderStyle.Engrave3D:
					return Dom.BorderStyle.Single;
				case BorderStyle.Double:
				case BorderStyle.ThickThinLargeGap:
				case BorderStyle.ThickThinMediumGap:
				case BorderStyle.ThickThinSmallGap:
				case BorderStyle.ThinThickLargeGap:
				case BorderStyle.ThinThickMediumGap:
				case BorderStyle.ThinThickSmallGap:
					return Dom.BorderStyle.Double;
				case BorderStyle.Dotted:
					return Dom.BorderStyle.Dot;
				case BorderStyle.DotDash:
					return Dom.BorderStyle.DashDot;
				case BorderStyle.DotDotDash:
					return Dom.BorderStyle.DashDotDot;
				case BorderStyle.Dashed:
					return Dom.BorderStyle.DashLargeGap;
				case BorderStyle.DashSmallGap:
					return Dom.BorderStyle.DashSmallGap;
				default:
					return Dom.BorderStyle.Single;
			}
		}

		/// <summary>
		/// An Exactly rule whose spacing is not positive is turned into AtLeast. The negated
		/// comparison means NaN takes this path too, so a value of 0 or NaN never reaches the
		/// renderer as an exact line height.
		/// </summary>
		static Dom.LineSpacingRule Convert(LineSpacingRule lineSpacingRule, double lineSpacing) {
			switch (lineSpacingRule) {
				case LineSpacingRule.AtLeast:
					return Dom.LineSpacingRule.AtLeast;
				case LineSpacingRule.Exactly:
					if(!(lineSpacing > 0)) {
						return Dom.LineSpacingRule.AtLeast;
					}
					return Dom.LineSpacingRule.Exactly;
				case LineSpacingRule.Multiple:
					return Dom.LineSpacingRule.Multiple;
				default:
					throw NewNotSupportedException(lineSpacingRule);
			}
		}

        /// <summary>
        /// Maps body text and outline levels 1 to 9 one to one, and throws on any other value.
        /// </summary>
        static Dom.OutlineLevel Convert(OutlineLevel outlineLevel) {
			switch (outlineLevel) {
				case OutlineLevel.BodyText:
					return Dom.OutlineLevel.BodyText;
				case OutlineLevel.Level1:
					return Dom.OutlineLevel.Level1;
				case OutlineLevel.Level2:
					return Dom.OutlineLevel.Level2;
				case OutlineLevel.Level3:
					return Dom.OutlineLevel.Level3;
				case OutlineLevel.Level4:
					return Dom.OutlineLevel.Level4;
				case OutlineLevel.Level5:
					return Dom.OutlineLevel.Level5;
				case OutlineLevel.Level6:
					return Dom.OutlineLevel.Level6;
				case OutlineLevel.Level7:
					return Dom.OutlineLevel.Level7;
				case OutlineLevel.Level8:
					return Dom.OutlineLevel.Level8;
				case OutlineLevel.Level9:
					return Dom.OutlineLevel.Level9;
				default:
					throw NewNotSupportedException(outlineLevel);
			}
		}

		/// <summary>
		/// Returns null for a null or empty list. Entries whose alignment is Clear are skipped, so
		/// a list made only of Clear stops gives an empty, non-null collection.
		/// </summary>
		static Dom.TabStops Convert(IList<TabStop> tabStops) {
			if (tabStops == null || tabStops.Count == 0) {
				return null;
			}
			Dom.TabStops exTabStops = new Dom.TabStops();
			foreach(TabStop tabStop in tabStops)  { 
				if(tabStop.Alignment == TabStopAlignment.Clear) {
					continue;
				}
				exTabStops.Add(Convert(tabStop));
			}
			return exTabStops;
		}

		/// <summary>
		/// Builds one external tab stop from its position, alignment and leader.
		/// </summary>
		static Dom.TabStop Convert(TabStop tabStop) {
			return new Dom.TabStop(tabStop.Position, Convert(tabStop.Alignment), Convert(tabStop.Leader));
		}

		/// <summary>
		/// Leader None is drawn as spaces, and Underscore maps to the Heavy leader. Unlisted
		/// leaders throw.
		/// </summary>
		static Dom.TabLeader Convert(TabStopLeader tabStopLeader) {
			switch (tabStopLeader) {
				case TabStopLeader.None:
					return Dom.TabLeader.Spaces;
				case TabStopLeader.Dot:
					return Dom.TabLeader.Dots;
				case TabStopLeader.Underscore:
					return Dom.TabLeader.Heavy;
				case TabStopLeader.Hyphen:
					return Dom.TabLeader.Dashes;
				default:
					throw NewNotSupportedException(tabStopLeader);
			}
		}

		/// <summary>
		/// Clear and any unlisted alignment both map to Left. The tab list converter filters out
		/// Clear stops before they reach here.
		/// </summary>
		static Dom.TabAlignment Convert(TabStopAlignment tabStopAlignment) {
			switch (tabStopAlignment) {
				case TabStopAlignment.Center:
					return Dom.TabAlignment.Center;
				case TabStopAlignment.Decimal:
					return Dom.TabAlignment.Decimal;
				case TabStopAlignment.Left:
					return Dom.TabAlignment.Left;
				case TabStopAlignment.Right:
					return Dom.TabAlignment.Right;
            case TabStopAlignment.Clear:
				default:
					return Dom.TabAlignment.Left;
			}
		}

		/// <summary>
		/// Maps whether a tab is measured from the margin or from the indent, and throws on any
		/// other base.
		/// </summary>
		static Dom.TabPositioningBase Convert(TabPositioningBase tabPositioningBase) {
			switch (tabPositioningBase) {
				case TabPositioningBase.Margin:
					return Dom.TabPositioningBase.Margin;
				case TabPositioningBase.Indent:
					return Dom.TabPositioningBase.Indent;
				default:
					throw NewNotSupportedException(tabPositioningBase);
			}
		}

        /// <summary>
        /// Converts an alignment tab by reusing the tab alignment, leader and positioning-base
        /// mappers.
        /// </summary>
        public static Dom.AlignmentTab Convert(AlignmentTab alignmentTab) {
            return new Dom.AlignmentTab(Convert(alignmentTab.Alignment), Convert(alignmentTab.Leader), Convert(alignmentTab.RelativeTo));
        }

        /// <summary>
        /// The bookmark check comes first, so a link that reports both a bookmark and a file
        /// becomes Local. Anything that is neither is treated as Web.
        /// </summary>
        public static Dom.HyperlinkType Convert(Hyperlink hyperlink) {
            if(hyperlink.IsBookmarkLink) {
                return Dom.HyperlinkType.Local;
            }
            if (hyperlink.IsFileLink) {
                return Dom.HyperlinkType.File;
            }
            return Dom.HyperlinkType.Web;
        }

        /// <summary>
        /// Convenience overload that passes a fixed test character value of 32 to the full
        /// conversion.
        /// </summary>
        public static Dom.Font Convert(CharacterFormat format, CharCategory charCategory, SimpleFlyweight<Dom.Font> fontsStorage, FontFallbackResolver fontFallbackResolver) {
            return Convert(format, charCategory, fontsStorage, fontFallbackResolver, 32);
        }

		/// <summary>
		/// Builds an external font from a character format. Superscript takes priority over
		/// subscript, and single strikethrough over double, so at most one of each pair is set. The
		/// underline color stays empty when there is no underline. The family name comes from the
		/// font slot for the character category and falls back to the base font name, then to
		/// "Calibri". The typeface comes from the fallback resolver using that name, the italic and
		/// bold flags and testChar. The new font is passed to fontsStorage.Add, and the value that
		/// call returns is the result.
		/// </summary>
		public static Dom.Font Convert(CharacterFormat format, CharCategory charCategory, SimpleFlyweight<Dom.Font> fontsStorage, FontFallbackResolver fontFallbackResolver, int testChar) {
            bool isSuperscript = format.Superscript;
            bool isSubscript = !isSuperscript && format.Subscript;
            bool isStrikethrough = format.Strikethrough;
            bool isDoubleStrikethrough = !isStrikethrough && format.DoubleStrikethrough;
            bool isEastAsian = format.Fonts.Hint == RalsaLin.Office.Document.StyleImplementation.FontHint.EastAsia;
            UnderlineType underlineType = format.UnderlineStyle;
            RalsaLin.Office.Drawing.Color underlineColor = underlineType == UnderlineType.None ? RalsaLin.Office.Drawing.Color.Empty : Convert(format.UnderlineColor);
            string fontFamilyName = GetFontName(format.Fonts, charCategory) ?? "Calibri";
            return fontsStorage.Add(new Dom.Font(isSuperscript, isSubscript, isStrikethrough, isDoubleStrikethrough, isEastAsian,
                format.Size, fontFallbackResolver.ResolveFont(fontFamilyName, format.Italic, format.Bold, testChar),
                Convert(format.FontColor), Convert(format.ResolvedBackgroundColor),
			    underlineColor, Convert(underlineType), format.Spacing, format.Position, format.Language));
      }

		/// <summary>
		/// Picks the category-specific font name, and falls back to the general FontName when that
		/// slot is null. Categories other than EastAsian, ComplexScript and HAnsi read the ASCII
		/// slot.
		/// </summary>
		static string GetFontName(Fonts fonts, CharCategory charCategory) {
			switch (charCategory) {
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
		/// Maps underline styles. Word-only underlining becomes Words, and any style not listed
		/// here is drawn as Single rather than throwing.
		/// </summary>
		static Dom.Underline Convert(UnderlineType underline) {
			switch (underline) {
				case UnderlineType.None:
					return Dom.Underline.None;
				case UnderlineType.Single:
					return Dom.Underline.Single;
				case UnderlineType.Dotted:
					return Dom.Underline.Dotted;
				case UnderlineType.Dashed:
					return Dom.Underline.Dash;
				case UnderlineType.DotDash:
					return Dom.Underline.DotDash;
				case UnderlineType.DotDotDash:
					return Dom.Underline.DotDotDash;
				case UnderlineType.UnderlineNonSpaceCharactersOnly:
					return Dom.Underline.Words;
				case UnderlineType.Double:
					return Dom.Underline.Double;
				default:
					return Dom.Underline.Single;
			}
		}

		/// <summary>
		/// Makes a floating table renderable by placing it in a text frame. The frame has the
		/// default bounds, does not wrap text inside the shape and resizes to fit the table. The
		/// frame is then put inside a paragraph marked as a text frame container, which uses the
		/// shared zero-size Arial font. The table is positioned from its table positioning data.
		/// </summary>
		public static ExternalParagraph Convert(Dom.Tables.Table table, Tables.TablePositioning tablePositioning, int relativeImplicitHeight) {
			Dom.Shapes.TextFrame tableWrapper = new Dom.Shapes.TextFrame {
				Location = ConvertTablePositioning(tablePositioning, relativeImplicitHeight),
				Size = defaultShapeBounds.Size,
				Format = {
                    WrapTextInShape = false,
                    ResizeShapeToFitText = true
                },
				Elements = { table }
			};
			return new ExternalParagraph {
				Format = new Dom.ParagraphFormat {
					Font = textFrameFont,
					TextFrameContainer = true
				},
				Elements = { tableWrapper }
			};
		}

		/// <summary>
		/// Floating tables always use square wrapping on both sides, with no explicit relative
		/// height. They also take the defaults for isUnderTable and layoutInCell (both false), so
		/// their positions never get the in-cell collapsing.
		/// </summary>
		static Dom.Shapes.DrawingObjectLocation ConvertTablePositioning(Tables.TablePositioning tablePositioning, int relativeImplicitHeight) {
			return ConvertFloatingLayout(
			    tablePositioning.HorizontalPosition, tablePositioning.VerticalPosition, TextWrappingStyle.Square, WrapTextType.Both,
			    tablePositioning.DistanceFromSurroundingText, null, relativeImplicitHeight);
		}

        /// <summary>
        /// Unpacks a floating layout into the shared positioning builder, and passes along whether
        /// the object is inside a table and whether it is laid out in the cell.
        /// </summary>
        public static Dom.Shapes.DrawingObjectLocation ConvertFloatingLayout(FloatingLayout layout, int relativeImplicitHeight, bool isUnderTable) {
			return ConvertFloatingLayout(
				layout.HorizontalPosition, layout.VerticalPosition, layout.WrappingStyle, layout.WrapText,
			    layout.DistanceFromText, layout.RelativeHeight, relativeImplicitHeight, isUnderTable, layout.LayoutInCell);
        }
        /// <summary>
        /// The in-cell position rules apply only when the object is both under a table and laid out
        /// in the cell. LayoutOutsideCell is set only when the object is under a table but not laid
        /// out in the cell. Outside tables, both flags end up false and the vertical conversions
        /// use their full mappings.
        /// </summary>
        private static Dom.Shapes.DrawingObjectLocation ConvertFloatingLayout(
            HorizontalPosition horizontalPosition, VerticalPosition verticalPosition, TextWrappingStyle wrappingStyle, WrapTextType wrapText,
            Padding distanceFromText, int? relativeHeight, int relativeImplicitHeight, bool isUnderTable = false, bool layoutInCell = false) {
            return new Dom.Shapes.DrawingObjectLocation {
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
        /// A zero-width outline or an outline with an empty fill gives the empty pen. Otherwise the
        /// pen takes the fill's primary color and the outline width. It always uses a flat cap and
        /// a miter limit of 10, plus a default dash style. The join is Round only when the outline
        /// asks for round joins, and Miter otherwise.
        /// </summary>
        public static ExternalPen ConvertOutline(Drawing.Pen outline) {
            if (outline.Width == 0 || outline.Fill.IsEmpty) {
                return ExternalPen.Empty;
            }
            return new ExternalPen(
                ConvertColor(!outline.Fill.IsEmpty ? outline.Fill.PrimaryColor : Color.Empty), outline.Width,
                RalsaLin.Office.Drawing.PenLineCap.Flat, outline.RoundLineJoin ? RalsaLin.Office.Drawing.PenLineJoin.Round : RalsaLin.Office.Drawing.PenLineJoin.Miter, 10, new RalsaLin.Office.Drawing.DashStyle());
        }

        /// <summary>
        /// Reduces a brush to a single color. An empty brush and a solid brush with zero alpha both
        /// give a default-constructed color. Other solid brushes give their color, and other
        /// brushes give their primary color when it is set. A brush whose primary color is empty
        /// gives Color.Empty.
        /// </summary>
        public static RalsaLin.Office.Drawing.Color ConvertFill(RalsaLin.Office.Document.Drawing.Brush fill) {
            if (fill.IsEmpty) {
                return new RalsaLin.Office.Drawing.Color();
            }
            var solidColorBrush = fill as RalsaLin.Office.Document.Drawing.SolidColorBrush;
            if (solidColorBrush != null) {
                if(solidColorBrush.Color.A == 0) {
                    return new RalsaLin.Office.Drawing.Color();
                }
                return ConvertColor(solidColorBrush.Color);
            }
            if (!fill.PrimaryColor.IsEmpty) {
                return ConvertColor(fill.PrimaryColor);
            }
            return RalsaLin.Office.Drawing.Color.Empty;
        }

        /// <summary>
        /// Unlike the public Convert(Color), this treats a fully transparent color (alpha 0) as
        /// empty as well as an empty one.
        /// </summary>
        static RalsaLin.Office.Drawing.Color ConvertColor(Color color) {
            if(color.IsEmpty || color.A == 0) {
                return RalsaLin.Office.Drawing.Color.Empty;
            }
            return new RalsaLin.Office.Drawing.Color(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        /// An absolute position passes its numeric value through, and every other position type
        /// becomes the matching named position. Unlisted types throw.
        /// </summary>
        public static Dom.Shapes.LeftPosition Convert(HorizontalPosition horizontalPosition) {
            switch (horizontalPosition.PositionType) {
                case HorizontalPositionType.Absolute:
                    return horizontalPosition.Value;
                case HorizontalPositionType.Center:
                    return ExternalShapePosition.Center;
                case HorizontalPositionType.Inside:
                    return ExternalShapePosition.Inside;
                case HorizontalPositionType.Left:
                    return ExternalShapePosition.Left;
                case HorizontalPositionType.Outside:
                    return ExternalShapePosition.Outside;
                case HorizontalPositionType.Right:
                    return ExternalShapePosition.Right;
                default:
                    throw NewNotSupportedException(horizontalPosition.PositionType);
            }   
        }

        /// <summary>
        /// When the object is under a table and laid out in the cell, every named vertical position
        /// collapses to Top, and only an absolute value is kept as it is. Outside that case, each
        /// named position maps to its own counterpart.
        /// </summary>
        public static Dom.Shapes.TopPosition Convert(VerticalPosition verticalPosition, bool isUnderTableAndLayoutInCell) {
            if(isUnderTableAndLayoutInCell) {
				switch (verticalPosition.PositionType) {
					case VerticalPositionType.Absolute:
						return verticalPosition.Value;
					case VerticalPositionType.Bottom:
					case VerticalPositionType.Center:
					case VerticalPositionType.Inside:
					case VerticalPositionType.Outside:
					case VerticalPositionType.Top:
						return ExternalShapePosition.Top;
					default:
						throw NewNotSupportedException(verticalPosition.PositionType);
				}
			}
            switch (verticalPosition.PositionType) {
                case VerticalPositionType.Absolute:
                    return verticalPosition.Value;
                case VerticalPositionType.Bottom:
                    return ExternalShapePosition.Bottom;
                case VerticalPositionType.Center:
                    return ExternalShapePosition.Center;
                case VerticalPositionType.Inside:
                    return ExternalShapePosition.Inside;
                case VerticalPositionType.Outside:
                    return ExternalShapePosition.Outside;
                case VerticalPositionType.Top:
                    return ExternalShapePosition.Top;
                default:
                    throw NewNotSupportedException(verticalPosition.PositionType);
            }   
        }

        /// <summary>
        /// Both LeftMargin and TopLeftCorner anchor horizontally to the left margin. Every other
        /// anchor maps to its matching relative value, and unlisted anchors throw.
        /// </summary>
        public static Dom.Shapes.RelativeHorizontal Convert(HorizontalPositionAnchor horizontalPositionAnchor) {
			switch (horizontalPositionAnchor) {
				case HorizontalPositionAnchor.Margin:
					return Dom.Shapes.RelativeHorizontal.Margin;
				case HorizontalPositionAnchor.Page:
					return Dom.Shapes.RelativeHorizontal.Page;
				case HorizontalPositionAnchor.Column:
					return Dom.Shapes.RelativeHorizontal.Column;
				case HorizontalPositionAnchor.Character:
					return Dom.Shapes.RelativeHorizontal.Character;
				case HorizontalPositionAnchor.LeftMargin:
				case HorizontalPositionAnchor.TopLeftCorner:
					return Dom.Shapes.RelativeHorizontal.LeftMargin;
				case HorizontalPositionAnchor.RightMargin:
					return Dom.Shapes.RelativeHorizontal.RightMargin;
				case HorizontalPositionAnchor.InsideMargin:
					return Dom.Shapes.RelativeHorizontal.InsideMargin;
				case HorizontalPositionAnchor.OutsideMargin:
					return Dom.Shapes.RelativeHorizontal.OutsideMargin;
				default:
					throw NewNotSupportedException(horizontalPositionAnchor);
			}
		}

        /// <summary>
        /// Under a table with layout in the cell, the specific margin anchors (top, bottom, inside,
        /// outside) and TopLeftCorner all collapse to Margin. Otherwise TopLeftCorner anchors to
        /// the top margin, and the rest map to their own counterparts.
        /// </summary>
        public static Dom.Shapes.RelativeVertical Convert(VerticalPositionAnchor verticalPositionAnchor, bool isUnderTableAndLayoutInCell) {
            if (isUnderTableAndLayoutInCell) {
                switch (verticalPositionAnchor) {
                    case VerticalPositionAnchor.Margin:
                        return Dom.Shapes.RelativeVertical.Margin;
                    case VerticalPositionAnchor.Page:
                        return Dom.Shapes.RelativeVertical.Page;
                    case VerticalPositionAnchor.Paragraph:
                        return Dom.Shapes.RelativeVertical.Paragraph;
                    case VerticalPositionAnchor.Line:
                        return Dom.Shapes.RelativeVertical.Line;
                    case VerticalPositionAnchor.TopMargin:
                    case VerticalPositionAnchor.BottomMargin:
                    case VerticalPositionAnchor.InsideMargin:
                    case VerticalPositionAnchor.OutsideMargin:
                    case VerticalPositionAnchor.TopLeftCorner:
                        return Dom.Shapes.RelativeVertical.Margin;
                    default:
                        throw NewNotSupportedException(verticalPositionAnchor);
                }
            }
            switch (verticalPositionAnchor) {
                case VerticalPositionAnchor.Margin:
                    return Dom.Shapes.RelativeVertical.Margin;
                case VerticalPositionAnchor.Page:
                    return Dom.Shapes.RelativeVertical.Page;
                case VerticalPositionAnchor.Paragraph:
                    return Dom.Shapes.RelativeVertical.Paragraph;
                case VerticalPositionAnchor.Line:
                    return Dom.Shapes.RelativeVertical.Line;
                case VerticalPositionAnchor.TopMargin:
                case VerticalPositionAnchor.TopLeftCorner:
                    return Dom.Shapes.RelativeVertical.TopMargin;
                case VerticalPositionAnchor.BottomMargin:
                    return Dom.Shapes.RelativeVertical.BottomMargin;
                case VerticalPositionAnchor.InsideMargin:
                    return Dom.Shapes.RelativeVertical.InsideMargin;
                case VerticalPositionAnchor.OutsideMargin:
                    return Dom.Shapes.RelativeVertical.OutsideMargin;
                default:
                    throw NewNotSupportedException(verticalPositionAnchor);
            }
        }
        /// <summary>
        /// Copies all four channels, and turns only an empty color into Color.Empty. A fully
        /// transparent but non-empty color stays as it is.
        /// </summary>
        public static RalsaLin.Office.Drawing.Color Convert(Color color) {
            return color.IsEmpty ? RalsaLin.Office.Drawing.Color.Empty : new RalsaLin.Office.Drawing.Color(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        /// Builds the exception but does not throw it, which is why callers write throw in front of
        /// it. The message uses the value's text and its runtime type name, so the argument must be
        /// non-null.
        /// </summary>
        public static InvalidOperationException NewNotSupportedException(object notSupportedValue) {
            return new InvalidOperationException(Messages.NotSupportedInRenderingError(notSupportedValue.ToString(), notSupportedValue.GetType().Name));
        }

        /// <summary>
        /// Creates the external numeric field for the page, page-count, page-reference, section,
        /// section-page and sequence fields, and throws on other field types. The field's
        /// instruction switches are parsed once and reused. Sequence fields ask the resolver for
        /// the value to display and whether it changed. The field is attached as Source only when
        /// updateFields is true.
        /// </summary>
        public static Dom.Fields.NumericFieldBase Convert(Field field, bool updateFields, Fields.SequentialFieldResolver sequentialFieldResolver) {
            List<Fields.FieldSwitch> fieldSwitches = null;
            Dom.Fields.NumericFieldBase exField;
            switch(field.FieldType) {
                case FieldType.NumPages:
                    exField = new Dom.Fields.NumPagesField();
                    break;
                case FieldType.Page:
                    exField = new Dom.Fields.PageField();
                    break;
                case FieldType.PageRef:
                    fieldSwitches = new List<Fields.FieldSwitch>(Fields.FieldSwitch.Parse(field.GetInstructionText()));
                    // A page reference takes its target from the switch that has no switch type,
                    // which is the bare argument in the instruction.
                    exField = new Dom.Fields.PageRefField(fieldSwitches.Find(fieldSwitch => fieldSwitch.FieldSwitchType == Fields.FieldSwitchType.None).FieldArgument);
                    break;
                case FieldType.Section:
                    exField = new Dom.Fields.SectionField();
                    break;
                case FieldType.SectionPages:
                    exField = new Dom.Fields.SectionPagesField();
                    break;
                case FieldType.Seq:
                    bool valueChanged;
                    int displayValue = sequentialFieldResolver.Update(field, out valueChanged);
                    exField = new Dom.Fields.SequentialField(displayValue, valueChanged);
                    break;
                default:
                    throw NewNotSupportedException(field.FieldType);
            }
            // Page references have already parsed their switches above. Every other field type
            // parses them here.
            fieldSwitches = fieldSwitches ?? new List<Fields.FieldSwitch>(Fields.FieldSwitch.Parse(field.GetInstructionText()));
            // An explicit general format switch wins. When there is none, page references get an
            // empty format and the other fields inherit the page number style of the section that
            // contains them. A switch that maps to an empty string is still non-null, so it
            // overrides the section's style.
            exField.FormatString = GetExternalFormat(fieldSwitches) ?? (field.FieldType == FieldType.PageRef ? string.Empty : GetExternalFormatFromPageSetup(field));
            // The numeric picture comes from the switch whose type is Numeric.
            exField.NumberFormat = fieldSwitches.Find(fieldSwitch => fieldSwitch.FieldSwitchType == Fields.FieldSwitchType.Numeric).FieldArgument;
            if(updateFields) {
                exField.Source = field;
            }
            return exField;
        }

        /// <summary>
        /// Shared font for the text frame container paragraphs made in the table conversion: Arial,
        /// size 0, with no effects, empty colors and no underline.
        /// </summary>
        static readonly Dom.Font textFrameFont = new Dom.Font(false, false, false, false, false, 0, TypefaceKey.Create("Arial", false, false), RalsaLin.Office.Drawing.Color.Empty, RalsaLin.Office.Drawing.Color.Empty, RalsaLin.Office.Drawing.Color.Empty, Dom.Underline.None);
        /// <summary>
        /// Default frame bounds used when wrapping floating tables; the frames are set to resize to
        /// fit their content.
        /// </summary>
        static readonly RalsaLin.Office.Drawing.Rect defaultShapeBounds = new RalsaLin.Office.Drawing.Rect(0, 0, 1000, 1000);
        /// <summary>
        /// Maps format switch arguments to external format strings. The letter and Roman forms keep
        /// their case, and Arabic maps to an empty string. Lookups are case-sensitive, so an
        /// argument in any other case is not found.
        /// </summary>
        static readonly IDictionary<string, string> openXmlToExternalFormatMap = new Dictionary<string, string> { { "ALPHABETIC", "ALPHABETIC" }, { "alphabetic", "alphabetic" }, { "Arabic", string.Empty }, { "ROMAN", "ROMAN" }, { "roman", "roman" } };
        /// <summary>
        /// Multipliers that turn line width into line-end length; these and the width multipliers
        /// below are used by ConvertLineEnd.
        /// </summary>
        static readonly IDictionary<Drawing.LineEndLength, double> lineEndLengthToLineWidthRatio = new Dictionary<Drawing.LineEndLength, double> { { Drawing.LineEndLength.Small, 2 }, { Drawing.LineEndLength.Medium, 3 }, { Drawing.LineEndLength.Large, 5 } };
        static readonly IDictionary<Drawing.LineEndWidth, double> lineEndWidthToLineWidthRatio = new Dictionary<Drawing.LineEndWidth, double> { { Drawing.LineEndWidth.Small, 2 }, { Drawing.LineEndWidth.Medium, 3 }, { Drawing.LineEndWidth.Large, 5 } };

        /// <summary>
        /// Returns the mapped format of the first general switch whose argument is in the map, and
        /// null when none matches. The null lets the caller fall back to other sources. General
        /// switches with unmapped arguments are skipped, not treated as a match.
        /// </summary>
        static string GetExternalFormat(IEnumerable<Fields.FieldSwitch> fieldSwitches) {
            string externalFormat = string.Empty;
            foreach(Fields.FieldSwitch fieldSwitch in fieldSwitches) {
                if(fieldSwitch.FieldSwitchType != Fields.FieldSwitchType.General) {
                    continue;
                }
                if(openXmlToExternalFormatMap.TryGetValue(fieldSwitch.FieldArgument, out externalFormat)) {
                    return externalFormat;
                }
            }
            return null;
        }

        /// <summary>
        /// Walks up the parent chain to the nearest section and uses its page number style. A field
        /// with no section ancestor gets an empty format.
        /// </summary>
        static string GetExternalFormatFromPageSetup(Field field) {
            Element parent = field.Parent;
            while(parent != null && parent.ElementType != ElementType.Section) {
                parent = parent.Parent;
            }
            if(parent != null) {
                return GetExternalFormatFromNumberStyle(((Section) parent).PageSetup.PageNumberStyle);
            }
            return string.Empty;
        }

        /// <summary>
        /// Decimal and any unlisted number style give an empty string. The letter and Roman styles
        /// give the same strings that the switch map produces, so page setup and field switches
        /// agree.
        /// </summary>
        internal static string GetExternalFormatFromNumberStyle(NumberStyle numberStyle) {
            switch(numberStyle) {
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
        /// Returns the separator text for each separator type, and an empty string for any type not
        /// listed.
        /// </summary>
        static string GetChapterNumberSeparator(ChapterSeparatorType chapterSeparatorType) {
            switch(chapterSeparatorType) {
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
		/// Rotate90 reads top to bottom and Rotate270 bottom to top. Normal and any unlisted
		/// direction read left to right.
		/// </summary>
		public static Dom.TextDirection ConvertTextDirection(TextDirection textDirection) {
			switch (textDirection) {
				case TextDirection.Rotate90:
					return Dom.TextDirection.TopToBottom;
				case TextDirection.Rotate270:
					return Dom.TextDirection.BottomToTop;
				case TextDirection.Normal:
				default:
					return Dom.TextDirection.LeftToRight;
			}
		}

        /// <summary>
        /// Returns null for a missing line end or one of type None. The size scales with the
        /// shape's outline width, using a floor of 2. For example, a width of 1 with Medium length
        /// gives 2 * 3 = 6, and a width of 4 with Large length gives 4 * 5 = 20. A length or width
        /// value missing from the multiplier maps makes the dictionary lookup throw.
        /// </summary>
        public static Dom.Shapes.LineEndProperties ConvertLineEnd(Drawing.Shape shape, Drawing.LineEndProperties lineEnd) {
            if (lineEnd == null || lineEnd.Type == Drawing.LineEndType.None) {
                return null;
            }
            return new Dom.Shapes.LineEndProperties {
                Length = Math.Max(shape.Outline.Width, 2) * lineEndLengthToLineWidthRatio[lineEnd.Length],
                Width = Math.Max(shape.Outline.Width, 2) * lineEndWidthToLineWidthRatio[lineEnd.Width],
                Type = ConvertLineEndType(lineEnd.Type)
            };
        }
        /// <summary>
        /// Maps each arrowhead shape one to one and throws on any other type, including None.
        /// ConvertLineEnd filters out None before calling this.
        /// </summary>
        static Dom.Shapes.LineEndType ConvertLineEndType(Drawing.LineEndType lineEndType) {
            switch (lineEndType) {
                case Drawing.LineEndType.Arrow:
                  return Dom.Shapes.LineEndType.Arrow;
                case Drawing.LineEndType.Diamond:
                  return Dom.Shapes.LineEndType.Diamond;
                case Drawing.LineEndType.Oval:
                  return Dom.Shapes.LineEndType.Oval;
                case Drawing.LineEndType.Stealth:
                  return Dom.Shapes.LineEndType.Stealth;
                case Drawing.LineEndType.Triangle:
                  return Dom.Shapes.LineEndType.Triangle;
                default:
                    throw NewNotSupportedException(lineEndType);
            }
        }
    }
}
