/*
 * Converts a parsed HTML document into document model content, either as a new document with one
 * section or as a detached list of blocks for insertion elsewhere. Reading recurses through
 * ReadNodes and ReadElement, which hands each tag to a handler. A stack of contexts tracks where
 * output goes: each context holds a block collection, the inline collection of an open paragraph,
 * hyperlink or field, or a table. Handlers push contexts as they open content and pop them by
 * depth or until a block context is on top, so recording the stack depth before reading children
 * is the usual way to restore state. A paragraph counter decides when a limit action is consulted.
 */
namespace RalsaLin.Document.Html
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.IO;
	using System.Text;
	using RalsaLin.Document.Dml;
	using RalsaLin.Document.Drawing;
	using RalsaLin.Document.Tables;
	using RalsaLin.Html;
	using RalsaLin.Html.Internal;
	using RalsaLin.Html.Style;
	using System.Linq;

	/// <summary>
	/// Holds all per-conversion state in fields, so the static entry points create a fresh instance
	/// for every Load or ReadBlocks call.
	/// </summary>
	internal sealed class HtmlReader
	{
		/// <summary>
		/// Text written over part of some text runs once StartTrial has run; see ReadText.
		/// </summary>
		private const string trialMessage = "TRIAL";
		/// <summary>
		/// Remaining paragraphs before the limit action is consulted; each AddInlineContext call
		/// decrements it, and a negative starting value is replaced with int.MaxValue.
		/// </summary>
		private int paragraphCounter;
		/// <summary>
		/// Stays null until StartTrial; ReadText uses its presence to decide whether text may be
		/// overwritten.
		/// </summary>
		private Random randomGenerator;

		/// <summary>
		/// Set whenever block-level content is read (blocks, list items, tables, rows, cells,
		/// styled divs) and reported back by ReadBlocks.
		/// </summary>
		private bool hasBlocks;
		/// <summary>
		/// Allows at most one body-level header and one footer to become the section's header and
		/// footer; ReadBlocks sets both flags to true beforehand, so partial content never produces
		/// them.
		/// </summary>
		private bool headerFound;
		private bool footerFound;
		/// <summary>
		/// True while an anchor element's children are being read; nested anchors are read as plain
		/// content.
		/// </summary>
		private bool isHyperlink;
		private DocumentModel document;
		private RalsaLin.Html.HtmlDocument html;
		/// <summary>
		/// The bottom entry is always a block context pushed by ReadDocument, ReadBlocks or
		/// ReadHeaderFooter.
		/// </summary>
		private Stack<HtmlReaderContext> contexts;
		private HtmlPicturesReader pictures;
		/// <summary>
		/// Six-entry bit array created in ReadBody only when a section is read; otherwise it stays
		/// null when passed to UpdateParagraphFormat.
		/// </summary>
		private BitArray handledHeadingStyles;
		/// <summary>
		/// Style most recently applied directly to a paragraph; ReadBlock skips ApplyBlockStyle for
		/// this same style because it is already on that paragraph.
		/// </summary>
		private HtmlElementStyle lastParagraphStyle;
		/// <summary>
		/// Default formats are non-null only in ReadBlocks; when they are null, the document's own
		/// defaults are used and the style utility is told so through its last argument.
		/// </summary>
		private CharacterFormat defaultCharacterFormat;
		private ParagraphFormat defaultParagraphFormat;
		private CharacterFormat defaultCharacterFormatForParagraphMark;
		/// <summary>
		/// Comes from the new section or from the supplied default formats, and is passed to
		/// CreateImage.
		/// </summary>
		private PageSetup pageSetup;

		private HtmlReader()
		{
		}

		/// <summary>
		/// Created on first use from the HTML document's resource resolver, so this.html must
		/// already be set, as ReadDocument and ReadBlocks do before reading.
		/// </summary>
		private HtmlPicturesReader Pictures
		{
			get
			{
				if (this.pictures == null)
					this.pictures = new HtmlPicturesReader(this.html.ResourceResolver);

				return this.pictures;
			}
		}

		/// <summary>
		/// Creates the generator once; later calls keep the existing one.
		/// </summary>
		private void StartTrial()
		{
			if (this.randomGenerator == null)
				this.randomGenerator = new Random();
		}

		/// <summary>
		/// Trims trailing whitespace from the run text in place and reports whether nothing is
		/// left, for example "ab  " becomes "ab" and returns false, while "   " becomes empty and
		/// returns true so the caller removes the run.
		/// </summary>
		private static bool TrimInline(Run item)
		{
			item.Text = item.Text.TrimEnd(HtmlUtility.WhitespaceChars);
			return item.Text.Length == 0;
		}

		/// <summary>
		/// Removes trailing whitespace from a closing inline collection; callers guarantee it is
		/// not empty. When the last text was read in wrapping mode, it walks backwards: runs that
		/// become empty and tabs are removed and the walk continues, a line break or carriage
		/// return is removed and ends the walk, and a non-empty run or any other inline ends it. In
		/// preserved-whitespace mode, only one trailing line break or carriage return is removed.
		/// </summary>
		private static void TrimContext(HtmlReaderContext context)
		{
			int i;
			if (context.Trimmable)
			{
				for (i = context.Inlines.Count - 1; i >= 0; i--)
				{
					switch (context.Inlines[i].ElementType)
					{
						case ElementType.Run:
							if (!TrimInline((Run)context.Inlines[i]))
								return;
							context.Inlines.RemoveAt(i);
							break;
						case ElementType.SpecialCharacter:
							switch (((SpecialCharacter)context.Inlines[i]).CharacterType)
							{
								case SpecialCharacterType.Tab:
									context.Inlines.RemoveAt(i);
									continue;
								case SpecialCharacterType.LineBreak:
									context.Inlines.RemoveAt(i);
									return;
								case SpecialCharacterType.CarriageReturn:
									context.Inlines.RemoveAt(i);
									return;
							}
							// Other special characters end trimming and are kept.
							return;
						default:
							return;
					}
				}
			}
			else
			{
				var lastInline = context.Inlines[context.Inlines.Count - 1] as SpecialCharacter;
				if (lastInline != null)
				{
					switch (lastInline.CharacterType)
					{
						case SpecialCharacterType.LineBreak:
						case SpecialCharacterType.CarriageReturn:
							context.Inlines.RemoveAt(context.Inlines.Count - 1);
							break;
					}
				}
			}
		}

		/// <summary>
		/// Stack enumeration runs from the top down, so this returns the nearest enclosing block
		/// context, or null if none exists.
		/// </summary>
		private HtmlReaderContext FindBlockContext()
		{
			foreach (HtmlReaderContext context in this.contexts)
			{
				if (context.Blocks != null)
					return context;
			}

			return null;
		}

		/// <summary>
		/// Pops the top context, trims its trailing whitespace, and then appends a BookmarkEnd for
		/// each bookmark opened in it, so each bookmark ends after the trimmed content; Bookmarks
		/// is only set on contexts that collect inlines.
		/// </summary>
		private void CloseContext()
		{
			var context = this.contexts.Pop();
			if (context.Inlines != null && context.Inlines.Count > 0)
				TrimContext(context);

			if (context.Bookmarks != null)
			{
				foreach (String bookmarkName in context.Bookmarks)
					context.Inlines.Add(new BookmarkEnd(this.document, bookmarkName));
			}
		}

		/// <summary>
		/// Pops until exactly count contexts remain; for example a stack of 5 with count 3 pops
		/// two, and a stack already at or below count is left alone.
		/// </summary>
		private void CloseContexts(int count)
		{
			while (this.contexts.Count > count)
				CloseContext();
		}

		/// <summary>
		/// Closes inline and table contexts, since neither has Blocks, until a block context is on
		/// top, and returns it without popping it.
		/// </summary>
		private HtmlReaderContext CloseUntilBlockContext()
		{
			HtmlReaderContext context;

			while ((context = this.contexts.Peek()).Blocks == null)
				CloseContext();

			return context;
		}

		/// <summary>
		/// Starts a new paragraph in the nearest block context, gives it cloned default formats
		/// and, optionally, paragraph and list formatting, then pushes a context collecting its
		/// inlines. The counter is tested before it is decremented, so a counter of 1 passes and
		/// becomes 0, and the next call reaches the limit action. Stop returns a context for a
		/// paragraph that is never added to any block, so further content is discarded;
		/// ContinueAsTrial starts text overwriting; any other action throws.
		/// </summary>
		private HtmlReaderContext AddInlineContext(HtmlElementStyle style, bool isList = false, bool? applyStyle = null)
		{
			if (this.paragraphCounter-- <= 0)
			{
				switch (ComponentInfo.OnLimitReached(this.document))
				{
					case FreeLimitReachedAction.Stop:
						var context = new HtmlReaderContext
						{
							Inlines = new Paragraph(this.document).Inlines
						};
						this.contexts.Push(context);
						return context;
					case FreeLimitReachedAction.ContinueAsTrial:
						this.paragraphCounter--;
						this.StartTrial();
						break;
					default:
						throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
				}
			}

			// Without an explicit choice, the style is taken from the nearest ancestor that is a
			// block element or td, so a span that opens a paragraph formats it from its enclosing
			// block; if there is none, the given style is kept.
			if (applyStyle == null)
			{
				var blockStyle = style;
				while (blockStyle != null && !HtmlUtility.IsBlockElement(blockStyle.Element.TagName) && blockStyle.Element.TagName != "td")
					blockStyle = blockStyle.ParentStyle;

				if (blockStyle != null)
					style = blockStyle;

				applyStyle = true;
			}

			var paragraph = new Paragraph(this.document);

			// Cloning gives each paragraph its own copy of the shared defaults.
			if (this.defaultParagraphFormat != null)
				paragraph.ParagraphFormat = this.defaultParagraphFormat.Clone();
			if (this.defaultCharacterFormatForParagraphMark != null)
				paragraph.CharacterFormatForParagraphMark = this.defaultCharacterFormatForParagraphMark.Clone();

			// Any open inline context is closed first, so the new paragraph follows the one still
			// open.
			var blockContext = this.CloseUntilBlockContext();
			blockContext.Blocks.Add(paragraph);

			if ((bool)applyStyle)
			{
				HtmlReaderStyleUtility.UpdateParagraphFormat(paragraph, style, this.handledHeadingStyles, this.defaultParagraphFormat == null);

				if (isList)
					HtmlReaderStyleUtility.UpdateListFormat(paragraph, style, blockContext);
			}

			if ((bool)applyStyle)
				this.lastParagraphStyle = style;

			// The inherited ListFormat makes paragraphs inside a list context list paragraphs at
			// that list's level.
			var newContext = new HtmlReaderContext
			{
				Inlines = paragraph.Inlines,
				ListFormat = blockContext.ListFormat
			};
			this.contexts.Push(newContext);
			return newContext;
		}

		/// <summary>
		/// Reuses the top context when it already collects inlines (an open paragraph, hyperlink or
		/// field); otherwise it opens a new paragraph.
		/// </summary>
		private HtmlReaderContext GetOrAddInlineContext(HtmlElementStyle style, bool isList = false, bool? applyStyle = null)
		{
			HtmlReaderContext context = this.contexts.Peek();
			if (context.Inlines != null)
				return context;

			return this.AddInlineContext(style, isList, applyStyle);
		}

		/// <summary>
		/// The level is one deeper than the enclosing context's list format, or 0 when there is
		/// none; for example, inside a level 1 list a nested list gets level 2. The context shares
		/// the enclosing Blocks, so list paragraphs are written to the same container, and the
		/// start value comes from the "start" attribute, defaulting to 1.
		/// </summary>
		private HtmlReaderContext AddListContext(HtmlElementStyle style)
		{
			var blockContext = this.CloseUntilBlockContext();
			int listLevel = blockContext.ListFormat == null ? 0 : blockContext.ListFormat.ListLevelNumber + 1;
			var listStyle = HtmlReaderStyleUtility.GetListStyle(style, this.ReadPictureFromUrl, listLevel);

			var context = new HtmlReaderContext
			{
				Blocks = blockContext.Blocks,
				ListFormat = new ListFormat
				{
					Style = listStyle,
					ListLevelNumber = listLevel
				},
				ListStartAt = (int)style.Element.GetAttributeOrDefault("start", 1.0)
			};
			this.contexts.Push(context);
			return context;
		}

		/// <summary>
		/// Resolves a CSS url() value to a picture by removing the "url(" prefix, the closing
		/// parenthesis and quotes, so url('a.png') loads a.png; an unreadable value, missing data
		/// or any exception gives null.
		/// </summary>
		private Picture ReadPictureFromUrl(string url)
		{
			int start = 0;
			string value;

			if (!String.IsNullOrEmpty(url) && StyleUtility.TryReadUrl(url, ref start, out value))
			{
				try
				{
					value = value.Substring("url(".Length, value.Length - "url()".Length).Trim('\'', '\"');
					var data = this.Pictures.GetPictureData(value);
					if (data != null)
						return new Picture(this.document, data.Value.Stream);
				}
				catch
				{
				}
			}

			return null;
		}

		/// <summary>
		/// Does nothing when the top context is not part of a list. Otherwise it pops at least once
		/// and keeps popping while the new top shares the same list level, which closes item
		/// paragraphs and the list context together but stops at a shallower parent list or a
		/// non-list context.
		/// </summary>
		private void CloseListContext()
		{
			var context = contexts.Peek();
			if (context.ListFormat == null)
				return;

			int level = context.ListFormat.ListLevelNumber;

			do
			{
				this.CloseContext();
				context = this.contexts.Peek();
			} while (context.ListFormat != null && context.ListFormat.ListLevelNumber == level);
		}

		/// <summary>
		/// A table that directly follows another table in the same block collection gets an empty
		/// paragraph with zero spacing between the two. The pushed table context has neither Blocks
		/// nor Inlines, so a later CloseUntilBlockContext closes it.
		/// </summary>
		private HtmlReaderContext AddTableContext(HtmlElementStyle style)
		{
			var blockContext = this.CloseUntilBlockContext();
			if (blockContext.Blocks.Count > 0 && blockContext.Blocks[blockContext.Blocks.Count - 1].ElementType == ElementType.Table)
			{
				blockContext.Blocks.Add(new Paragraph(this.document)
				{
					ParagraphFormat =
					{
						SpaceBefore = 0,
						SpaceAfter = 0,
					},
					CharacterFormatForParagraphMark =
					{
						// Hide this paragraph because otherwise it would not be hidden when this table is the first table in a cell
						Hidden = true
					}
				});
			}

			var table = new RalsaLin.Document.Tables.Table(this.document, false);
			blockContext.Blocks.Add(table);

			HtmlReaderStyleUtility.UpdateTableFormat(table.TableFormat, style);
			if (style.Element.HasAttribute("title"))
				table.Metadata.Title = style.Element.GetAttribute("title");
			if (style.Element.HasAttribute("summary"))
				table.Metadata.Description = style.Element.GetAttribute("summary");

			// List settings are carried through so cells inside a list item keep that list's
			// format.
			var context = new HtmlReaderContext
			{
				Table = table,
				ListFormat = blockContext.ListFormat,
				ListStartAt = blockContext.ListStartAt
			};
			this.contexts.Push(context);
			return context;
		}

		/// <summary>
		/// Requires the top context to be a table with at least one row; otherwise it returns null
		/// and the cell's content goes to whatever context is on top. The cell is appended to the
		/// table's last row, and colspan and rowspan default to 1.
		/// </summary>
		private HtmlReaderContext AddTableCellContext(HtmlElementStyle style)
		{
			HtmlReaderContext tableContext;
			if (!this.TryGetTableContext(out tableContext) || tableContext.Table.Rows.Count == 0)
				return null;

			var tableCell = new RalsaLin.Document.Tables.TableCell(this.document);
			tableContext.Table.Rows[tableContext.Table.Rows.Count - 1].Cells.Add(tableCell);
			HtmlReaderStyleUtility.UpdateTableCellFormat(tableContext.Table, tableCell.CellFormat, style);
			tableCell.ColumnSpan = (int)style.Element.GetAttributeOrDefault("colspan", 1.0);
			tableCell.RowSpan = (int)style.Element.GetAttributeOrDefault("rowspan", 1.0);

			var context = new HtmlReaderContext
			{
				Blocks = tableCell.Blocks,
				Table = tableContext.Table,
				ListFormat = tableContext.ListFormat,
				ListStartAt = tableContext.ListStartAt
			};
			this.contexts.Push(context);
			return context;
		}

		/// <summary>
		/// Checks only the top context; cell contexts also carry their table.
		/// </summary>
		private bool TryGetTableContext(out HtmlReaderContext context)
		{
			context = this.contexts.Peek();
			return context.Table != null;
		}

		/// <summary>
		/// Adds the hyperlink to the current paragraph, or to a new one, and pushes a context for
		/// its display inlines. That context shares the parent's InlineText builder, so whitespace
		/// handling continues across the link boundary. The target is only copied when it is
		/// supported.
		/// </summary>
		private HtmlReaderContext AddHyperlinkContext(String href, String title, bool isBookmarkLink, HtmlElementStyle style)
		{
			var hyperlink = new Hyperlink(this.document, href)
			{
				ScreenTip = title,
				IsBookmarkLink = isBookmarkLink
			};

			string target = style.Element.GetAttributeOrDefault("target", null);
			if (HtmlReaderStyleUtility.IsHyperlinkTargetSupported(target))
				hyperlink.TargetFrame = target;

			var parentContext = this.GetOrAddInlineContext(style);
			parentContext.Inlines.Add(hyperlink);

			if (parentContext.InlineText == null)
				parentContext.InlineText = new StringBuilder();

			var context = new HtmlReaderContext
			{
				Inlines = hyperlink.DisplayInlines,
				InlineText = parentContext.InlineText
			};
			this.contexts.Push(context);

			return context;
		}

		/// <summary>
		/// Works like AddHyperlinkContext, but child content goes into the field's result inlines
		/// and the field takes its character format from the style.
		/// </summary>
		private HtmlReaderContext AddFieldContext(FieldType fieldType, HtmlElementStyle style, String instructionText)
		{
			var field = new Field(this.document, fieldType, instructionText);

			var parentContext = this.GetOrAddInlineContext(style);
			parentContext.Inlines.Add(field);
			HtmlReaderStyleUtility.UpdateCharacterFormat(field.CharacterFormat, style, true, this.defaultCharacterFormat == null);

			if (parentContext.InlineText == null)
				parentContext.InlineText = new StringBuilder();

			var context = new HtmlReaderContext
			{
				Inlines = field.ResultInlines,
				InlineText = parentContext.InlineText
			};
			this.contexts.Push(context);

			return context;
		}

		/// <summary>
		/// With no open paragraph, whitespace-only text in wrapping mode is dropped so that
		/// whitespace between elements does not create empty paragraphs; other text opens a styled
		/// paragraph. Only the part that FormatWhitespace appends to the shared builder is turned
		/// into inlines, and Trimmable records the mode of the latest text for TrimContext.
		/// </summary>
		private void ReadText(String text, HtmlElementStyle style)
		{
			string whiteSpace = style == null ? null : style["white-space"];
			bool wrapSpaces = whiteSpace != "pre" && whiteSpace != "pre-wrap";

			var context = this.contexts.Peek();
			if (context.Inlines == null)
			{
				if (HtmlUtility.IsWhitespaceText(text) && wrapSpaces)
					return;

				context = this.AddInlineContext(style, applyStyle: true);
			}

			int startIndex;

			// One call in three, on average, overwrites the message length of characters at a
			// random start; for an 11-character text, the start is chosen from 0 to 5.
			if (randomGenerator != null && text.Length >= HtmlReader.trialMessage.Length && randomGenerator.Next(0, 3) == 0)
			{
				StringBuilder textBuilder = new StringBuilder(text);
				int index = randomGenerator.Next(0, text.Length - HtmlReader.trialMessage.Length);
				for (int i = 0; i < HtmlReader.trialMessage.Length; i++)
					textBuilder[i + index] = HtmlReader.trialMessage[i];

				text = textBuilder.ToString();
			}

			if (context.InlineText == null)
				context.InlineText = new StringBuilder();

			startIndex = context.InlineText.Length;

			FormatUtility.FormatWhitespace(text, context.InlineText, whiteSpace);

			context.Trimmable = wrapSpaces;

			// Text that collapses to nothing adds no inlines.
			if (context.InlineText.Length > startIndex)
			{
				foreach (Inline item in Run.EscapeSpecialCharacters(this.document, context.InlineText.ToString(startIndex, context.InlineText.Length - startIndex), this.defaultCharacterFormat))
				{
					context.Inlines.Add(item);

					if (item.ElementType == ElementType.Run)
					{
						var run = (Run)item;
						HtmlReaderStyleUtility.UpdateCharacterFormat(run.CharacterFormat, style, true, this.defaultCharacterFormat == null);
						if (!String.IsNullOrEmpty(run.Text))
							HtmlReaderStyleUtility.ApplyTextTransform(run, style == null ? null : style["text-transform"]);
					}
				}
			}
		}

		/// <summary>
		/// A missing src adds nothing. If loading fails or returns no data, the alt text, if
		/// present, is read as ordinary text with the image's style.
		/// </summary>
		private void ReadImage(HtmlElementStyle style)
		{
			string source = style.Element.GetAttributeOrDefault("src", null);
			if (String.IsNullOrEmpty(source))
				return;

			PictureData? data;
			try
			{
				data = this.Pictures.GetPictureData(source);
				if (data != null)
				{
					var context = this.GetOrAddInlineContext(style);
					context.Inlines.Add(HtmlReaderStyleUtility.CreateImage(data.Value, this.document, style, context.Inlines.Parent, this.pageSetup));
				}
			}
			catch
			{
				data = null;
			}

			if (data == null)
			{
				source = style.Element.GetAttributeOrDefault("alt", null);
				if (!String.IsNullOrEmpty(source))
					ReadText(source, style);
			}
		}

		/// <summary>
		/// Whether a parent list exists is checked before the list context is pushed. Block styling
		/// is then applied only to blocks that the list's children added.
		/// </summary>
		private void ReadList(HtmlElementStyle style, HtmlElementStyle parentStyle)
		{
			var hasParentList = this.contexts.Peek().ListFormat != null;

			var listContext = this.AddListContext(style);

			int initialBlockCount = listContext.Blocks.Count;

			this.ReadNodes(style);
			HtmlReaderStyleUtility.ApplyBlockStyle(listContext.Blocks, initialBlockCount, style, true, true, hasParentList);

			this.CloseListContext();
		}

		/// <summary>
		/// An li outside any list gets its own list context, which is closed afterwards. A "value"
		/// attribute overrides the list's ListStartAt, and each item opens a list-formatted
		/// paragraph.
		/// </summary>
		private void ReadListItem(HtmlElementStyle style, HtmlElementStyle parentStyle)
		{
			var parentContext = this.contexts.Peek();

			bool addContext = parentContext.ListFormat == null;
			if (addContext)
				parentContext = this.AddListContext(style);

			double value = style.Element.GetAttributeOrDefault("value", double.NaN);
			if (!Double.IsNaN(value))
				parentContext.ListStartAt = (int)value;

			this.AddInlineContext(style, true, true);
			this.ReadNodes(style);

			if (addContext)
				this.CloseListContext();
		}

		/// <summary>
		/// An id, or failing that a name, starts a bookmark in the current paragraph and is
		/// recorded there so CloseContext ends it. An href of "#x" becomes a bookmark link to "x",
		/// while a bare "#" leaves an empty href and no hyperlink. Other values become absolute,
		/// either directly or against the base address, and are kept unchanged when neither works.
		/// </summary>
		private void ReadHyperlink(HtmlElementStyle style)
		{
			if (this.isHyperlink)
			{
				// A hyperlink element is almost never expected to contain other hyperlink elements, but plenty of websites do this anyway and Chrome browser copes just fine by just creating multiple nested anchor elements.
				// Therefore this code ignores all hyperlink elements within an existing hyperlink. Anchor/text styles from these tags are inherited from the existing hyperlink.
				this.ReadNodes(style);
				return;
			}

			this.isHyperlink = true;

			bool isBookmarkLink;
			string hrefValue;
			string id = style.Element.Id;

			// Look for id and name attributes (and keep the ID for link source bookmarks)
			if (!String.IsNullOrEmpty(id) || !String.IsNullOrEmpty(id = style.Element.GetAttributeOrDefault("name", null)))
			{
				var context = this.GetOrAddInlineContext(style);
				context.Inlines.Add(new BookmarkStart(this.document, id));

				if (context.Bookmarks == null)
					context.Bookmarks = new List<String>();

				context.Bookmarks.Add(id);
			}

			// Look for href attribute
			isBookmarkLink = false;
			hrefValue = style.Element.GetAttributeOrDefault("href", null);
			if (!String.IsNullOrEmpty(hrefValue))
			{
				if (hrefValue[0] == '#')
				{
					hrefValue = hrefValue.Substring(1);
					isBookmarkLink = true;
				}
				else
				{
					// Relative URLs are allowed so resolve it, and write back if they could be resolved
					Uri baseAddress = style.Element.Document.ResourceResolver.BaseAddress;

					Uri uri;
					if (Uri.TryCreate(hrefValue, UriKind.Absolute, out uri) || baseAddress != null && Uri.TryCreate(baseAddress, hrefValue, out uri))
						hrefValue = uri.ToString();
				}
			}

			if (!String.IsNullOrEmpty(hrefValue))
			{
				string titleValue = style.Element.GetAttributeOrDefault("title", null);
				var context = this.AddHyperlinkContext(hrefValue, titleValue, isBookmarkLink, style);
				// This is the hyperlink context's own depth, so CloseContexts(index) also pops the
				// hyperlink context itself.
				int index = this.contexts.Count - 1;
				this.ReadNodes(style);
				this.CloseContexts(index);
			}
			else
			{
				// Even without an href attribute a hyperlink is treated as such for styling purpose (it may be used for having the font colored after following a visited link or become blue when hovered)
				this.ReadNodes(style);
			}

			this.isHyperlink = false;
		}

		/// <summary>
		/// A page break is produced when any of the before or after break properties requests one;
		/// otherwise a line break. Its "\r\n" is added to InlineText so later whitespace handling
		/// sees the break.
		/// </summary>
		private void ReadLineBreak(HtmlElementStyle style)
		{
			SpecialCharacterType type;
			if (style["page-break-before"] == "always" || style["break-before"] == "page" || style["break-before"] == "always" || style["page-break-after"] == "always" || style["break-after"] == "page" || style["break-after"] == "always")
				type = SpecialCharacterType.PageBreak;
			else
				type = SpecialCharacterType.LineBreak;

			bool hasParagraph = false;

			var context = contexts.Peek();
			if (context.Inlines == null)
			{
				hasParagraph = true;
				context = this.AddInlineContext(style);
			}

			context.Inlines.Add(new SpecialCharacter(this.document, type));

			if (context.InlineText != null)
				context.InlineText.Append("\r\n");

			if (type == SpecialCharacterType.PageBreak && hasParagraph)
			{
				// Remove any page-break-before property of the paragraph in which the page break is being added, because that would be redundant
				var format = ((Paragraph)context.Inlines.Parent).ParagraphFormat;
				if (format.PageBreakBefore)
					format.PageBreakBefore = false;
			}

		}

		/// <summary>
		/// Builds a grey 1.5-high rectangle with no outline and places it in a paragraph of its
		/// own. If the current paragraph already has content, a new unstyled one is opened. Closing
		/// the context afterwards makes following content start a new paragraph.
		/// </summary>
		private void ReadHorizontalRule(HtmlElementStyle style)
		{
			var rule = new RalsaLin.Document.Drawing.Shape(this.document, ShapeType.Rectangle, new InlineLayout(new Size(0.0, 1.5)))
			{
				HorizontalRule = true,
				Fill = new SolidColorBrush
				{
					Color = new Color(160, 160, 160)
				},
				Outline = new RalsaLin.Document.Drawing.Pen
				{
					// No outline - a horizontal rule should result only in top and bottom lines above and below. Unlike a shape left and right lines should not exist.
					Fill = null
				}
			};
			HtmlReaderStyleUtility.UpdateHorizontalRuleStyle(rule, style);

			var context = this.GetOrAddInlineContext(style, applyStyle: false);
			if (context.Inlines.Count > 0)
			{
				context = this.AddInlineContext(style, applyStyle: false);
			}

			context.Inlines.Add(rule);
			this.CloseContext();
		}

		/// <summary>
		/// Captions are read as blocks ahead of the table, and ReadElement ignores caption tags
		/// later. The table context stays open until a later CloseUntilBlockContext or an enclosing
		/// CloseContexts removes it.
		/// </summary>
		private void ReadTable(HtmlElementStyle style)
		{
			// Caption must be processed first, because a caption comes before table element and this needs to be closed before and reopened for proper nesting
			foreach (HtmlElement caption in style.Element.Nodes.GetElementsByTag("caption"))
				this.ReadBlock(caption.GetStyle());

			this.AddTableContext(style);
			this.ReadNodes(style);
		}

		/// <summary>
		/// Header rows go after the existing header rows and repeat on each page, footer rows are
		/// appended and counted, and body rows go before the footer rows. For example, with four
		/// rows of which one is a footer, a body row is inserted at index 3. Without a table on
		/// top, no row is made, but the children are still read.
		/// </summary>
		private void ReadTableRow(HtmlElementStyle style)
		{
			HtmlReaderContext tableContext;
			if (this.TryGetTableContext(out tableContext))
			{
				var tableRow = new RalsaLin.Document.Tables.TableRow(this.document);
				var tagName = ((HtmlElement)style.Element.Parent).TagName;
				switch (tagName)
				{
					case "thead":
						// Header rows of a table should be inserted at the beginning of the table
						tableContext.Table.Rows.Insert(tableContext.TableHeaderCount, tableRow);
						tableContext.TableHeaderCount++;
						tableRow.RowFormat.RepeatOnEachPage = true;
						break;
					case "tfoot":
						// Footer rows of a table should be inserted at the end of the table
						tableContext.Table.Rows.Add(tableRow);
						tableContext.TableFooterCount++;
						break;
					default:
						// Body rows are inserted at the end of the table, but before footer rows
						tableContext.Table.Rows.Insert(tableContext.Table.Rows.Count - tableContext.TableFooterCount, tableRow);
						break;
				}

				HtmlReaderStyleUtility.UpdateTableRowFormat(tableRow.RowFormat, style);
			}

			this.ReadNodes(style);
		}

		/// <summary>
		/// When no cell could be created, children are read into the current context and nothing is
		/// closed. Otherwise every context opened inside the cell is closed, and an empty cell
		/// first gets one paragraph.
		/// </summary>
		private void ReadTableCell(HtmlElementStyle style)
		{
			int contextCount = this.contexts.Count;
			var context = this.AddTableCellContext(style);
			this.ReadNodes(style);

			if (context != null)
			{
				// All table cells must contain at least one block, otherwise content control element parsing can fail
				if (!context.Blocks.Any())
					this.AddInlineContext(style, applyStyle: true);

				this.CloseContexts(contextCount);
			}
		}

		/// <summary>
		/// An empty element only produces a paragraph when it carries a break-before property. An
		/// empty paragraph has its children cleared and produces one blank paragraph. In both cases
		/// the paragraph is closed at once so following content starts fresh.
		/// </summary>
		private void ReadParagraph(HtmlElementStyle style)
		{
			HtmlReaderStyleUtility.ConvertAttributeToProperty("align", "text-align", style);

			if (HtmlReaderStyleUtility.IsEmptyElement(style.Element))
			{
				if (style.Contains("page-break-before") || style.Contains("break-before"))
				{
					this.AddInlineContext(style);
					this.CloseUntilBlockContext();
					return;
				}
			}
			else if (HtmlReaderStyleUtility.IsEmptyParagraph(style.Element))
			{
				style.Element.Nodes.Clear();
				this.AddInlineContext(style);
				this.CloseUntilBlockContext();
				return;
			}
			else
			{
				this.ReadBlock(style);
			}
		}

		/// <summary>
		/// Options and optgroups are flattened in document order up to 25 items, and other children
		/// are ignored. The first option marked selected wins. The field's content text is added to
		/// InlineText.
		/// </summary>
		private void ReadSelect(HtmlElementStyle style)
		{
			var field = new Field(this.document, FieldType.FormDropDown);

			var context = this.GetOrAddInlineContext(style);
			context.Inlines.Add(field);

			var data = (FormDropDownData)field.FormData;

			foreach (HtmlElement child in style.Element.Nodes.GetElements())
			{
				// Only 25 items are allowed for dropdown form field

				if (data.Items.Count >= 25)
					break;

				this.ReadOptionOrOptionGroup(child, data);
			}

			HtmlReaderStyleUtility.UpdateFormField(field, style);

			if (context.InlineText == null)
				context.InlineText = new StringBuilder();

			context.InlineText.Append(field.Content.ToString());
		}

		private void ReadOptionOrOptionGroup(HtmlElement child, FormDropDownData data)
		{
			switch (child.TagName)
			{
				case "option":
					this.ReadOption(child.GetStyle(), data);
					break;
				case "optgroup":
					foreach (HtmlElement option in child.Nodes.GetElements())
					{
						if (data.Items.Count >= 25)
							break;

						this.ReadOptionOrOptionGroup(option, data);
					}
					break;
			}
		}

		private void ReadOption(HtmlElementStyle style, FormDropDownData data)
		{
			data.Items.Add(style.Element.InnerText ?? String.Empty);

			if (!data.SelectedItemIndex.HasValue && style.Element.HasAttribute("selected"))
				data.SelectedItemIndex = data.Items.Count - 1;
		}

		/// <summary>
		/// Inputs for which no form field can be created produce nothing.
		/// </summary>
		private void ReadInput(HtmlElementStyle style, HtmlElementStyle parentStyle)
		{
			Field field;
			if (!HtmlReaderStyleUtility.TryCreateFormField(this.document, style, out field))
				return;

			var context = this.GetOrAddInlineContext(style);
			context.Inlines.Add(field);
			HtmlReaderStyleUtility.UpdateFormField(field, style);

			if (context.InlineText == null)
				context.InlineText = new StringBuilder();

			context.InlineText.Append(field.Content.ToString());
		}

		/// <summary>
		/// The field code is stripped of quotes and spaces and split on spaces; the first word
		/// chooses the field type and the rest is the instruction, so "PAGE \* MERGEFORMAT" gives
		/// PAGE with "\* MERGEFORMAT". An unknown type is read as inline content.
		/// </summary>
		private void ReadField(HtmlElementStyle style)
		{
			String[] parts = style["mso-field-code"].Trim('\"', '\'', ' ').Split(' ');

			FieldType fieldType;
			if (!HtmlReaderStyleUtility.TryGetFieldType(parts[0], out fieldType))
			{
				this.ReadInline(style);
				return;
			}

			this.AddFieldContext(fieldType, style, parts.Length > 1 ? String.Join(" ", parts, 1, parts.Length - 1) : null);

			this.ReadNodes(style);
			this.CloseContext();
		}

		private void ReadTextArea(HtmlElementStyle style)
		{
			var field = new Field(this.document, FieldType.FormText, null, HtmlReaderStyleUtility.GetFieldDefaultValue(style));

			var context = GetOrAddInlineContext(style);
			context.Inlines.Add(field);

			HtmlReaderStyleUtility.UpdateFormField(field, style);

			if (context.InlineText == null)
				context.InlineText = new StringBuilder();

			context.InlineText.Append(field.Content.ToString());
		}

		/// <summary>
		/// Reads into a temporary stack whose root is the header or footer's blocks, so the body's
		/// open contexts are left untouched, and restores the body stack afterwards; the result
		/// goes to the first section.
		/// </summary>
		private void ReadHeaderFooter(HtmlElementStyle style, HeaderFooterType headerFooterType)
		{
			var headerFooter = new HeaderFooter(this.document, headerFooterType);

			var oldContexts = this.contexts;
			this.contexts = new Stack<HtmlReaderContext>();

			this.contexts.Push(
				new HtmlReaderContext
				{
					Blocks = headerFooter.Blocks
				});

			this.ReadNodes(style);

			this.document.Sections[0].HeadersFooters.Add(headerFooter);

			this.contexts = oldContexts;
		}

		/// <summary>
		/// Becomes the section header only as the first non-empty child of body and only once; in
		/// every other case it is read as a block.
		/// </summary>
		private void ReadHeader(HtmlElementStyle style, HtmlElementStyle parentStyle)
		{
			// Add as a block if this is not the first element in the body, meaning that there are others before us
			if (this.headerFound || parentStyle.Element.TagName != "body" || parentStyle.Element.Nodes.TakeWhile(n => n != style.Element).Any(n => !HtmlReaderStyleUtility.IsEmptyNode(n)))
			{
				this.ReadBlock(style);
				return;
			}

			this.ReadHeaderFooter(style, HeaderFooterType.HeaderDefault);
			this.headerFound = true;
		}

		/// <summary>
		/// Becomes the section footer only as the last non-empty child of body and only once; in
		/// every other case it is read as a block.
		/// </summary>
		private void ReadFooter(HtmlElementStyle style, HtmlElementStyle parentStyle)
		{
			// Add as a block if we are not the last element in the body, meaning that there are others after us
			if (this.footerFound || parentStyle.Element.TagName != "body" || parentStyle.Element.Nodes.SkipWhile(n => n != style.Element).Skip(1).Any(n => !HtmlReaderStyleUtility.IsEmptyNode(n)))
			{
				this.ReadBlock(style);
				return;
			}

			this.ReadHeaderFooter(style, HeaderFooterType.FooterDefault);
			this.footerFound = true;
		}

		/// <summary>
		/// An open paragraph that already has content, or a non-inline top context, is closed so
		/// the block starts fresh. An empty open paragraph is left open and reused. The block count
		/// and stack depth are recorded first, so contexts opened by children can be closed and
		/// block styling applied only to new blocks.
		/// </summary>
		private void ReadBlock(HtmlElementStyle style)
		{
			this.hasBlocks = true;

			var context = contexts.Peek();
			if (context.Inlines == null || context.Inlines.Count > 0)
				context = this.CloseUntilBlockContext();
			else // Column number attribute may mess up our stack of contexts if we don't use FindBlockContext and we don't care if this block is on top or not anyway
				context = FindBlockContext();

			HtmlReaderStyleUtility.ConvertAttributeToProperty("align", "text-align", style);

			int initialBlockCount = context.Blocks.Count;
			int contextCount = this.contexts.Count;

			this.ReadNodes(style);
			this.CloseContexts(contextCount);

			if (style != this.lastParagraphStyle)
				HtmlReaderStyleUtility.ApplyBlockStyle(context.Blocks, initialBlockCount, style, true, false, false);
		}

		/// <summary>
		/// Records the last block and its inline count before reading children, then styles only
		/// what was added: from that count in the first paragraph and from 0 in later ones. For
		/// example, if a paragraph had 3 inlines and gained 2 more plus a new paragraph of 4,
		/// inlines 3 to 4 and 0 to 3 are styled.
		/// </summary>
		private void ReadInline(HtmlElementStyle style)
		{
			int initialInlineContextIndex = 0;
			int initialInlineContextCount = 0;
			var context = this.FindBlockContext();
			if (context.Blocks.Count > 0)
			{
				initialInlineContextIndex = context.Blocks.Count - 1;
				initialInlineContextCount = (context.Blocks[initialInlineContextIndex] as Paragraph)?.Inlines.Count ?? 0;
			}

			this.ReadNodes(style);

			while (initialInlineContextIndex < context.Blocks.Count)
			{
				var paragraph = context.Blocks[initialInlineContextIndex++] as Paragraph;
				if (paragraph != null)
				{
					HtmlReaderStyleUtility.ApplyInlineStyle(paragraph.Inlines, initialInlineContextCount, style);
					initialInlineContextCount = 0;
				}
			}
		}

		/// <summary>
		/// Elements not handled by ReadElement are read as blocks if they are block elements, as
		/// fields if they carry mso-field-code, and as inlines otherwise.
		/// </summary>
		private void ReadOther(HtmlElementStyle style)
		{
			if (HtmlUtility.IsBlockElement(style.Element.TagName))
				this.ReadBlock(style);
			else if (style.Contains("mso-field-code"))
				this.ReadField(style);
			else
				this.ReadInline(style);
		}

		/// <summary>
		/// Routes each element to its handler. Table section tags only mark block content and read
		/// their children. Tags in the hidden group produce nothing here because ReadTable and
		/// ReadSelect handle captions and options themselves.
		/// </summary>
		private void ReadElement(HtmlElement node, HtmlElementStyle parentStyle)
		{
			var style = node.GetStyle();

			switch (node.TagName)
			{
				case "a":
					this.ReadHyperlink(style);
					break;

				case "img":
					this.ReadImage(style);
					break;

				case "ol":
				case "ul":
					this.ReadList(style, parentStyle);
					break;

				case "li":
					this.hasBlocks = true;
					this.ReadListItem(style, parentStyle);
					break;

				case "hr":
					this.ReadHorizontalRule(style);
					break;

				case "br":
					this.ReadLineBreak(style);
					break;

				case "table":
					this.hasBlocks = true;
					this.ReadTable(style);
					break;

				case "thead":
				case "tbody":
				case "tfoot":
					this.hasBlocks = true;
					this.ReadNodes(style);
					break;

				case "tr":
					this.hasBlocks = true;
					this.ReadTableRow(style);
					break;

				case "th":
				case "td":
					this.hasBlocks = true;
					this.ReadTableCell(style);
					break;

				case "p":
					this.ReadParagraph(style);
					break;

				case "select":
					this.ReadSelect(style);
					break;

				case "input":
					this.ReadInput(style, parentStyle);
					break;

				case "textarea":
					this.ReadTextArea(style);
					break;

				case "header":
					// Children of body arrive with a null parent style, so the element's own
					// parent style is used instead.
					this.ReadHeader(style, parentStyle ?? style.ParentStyle);
					break;

				case "footer":
					this.ReadFooter(style, parentStyle ?? style.ParentStyle);
					break;

				case "div":
					this.ReadDiv(style);
					break;

				// Hidden elements
				case "caption":
				case "colgroup":
				case "script":
				case "style":
				case "option":
				case "optgroup":
					break;

				default:
					this.ReadOther(style);
					break;
			}
		}

		/// <summary>
		/// A div with background-image "none" is read as an ordinary block. Other divs become an
		/// inline group in a paragraph, holding a borderless, unfilled text box whose blocks
		/// receive the div's content. The text box is created after ApplyDivStyle so it takes the
		/// group's styled size.
		/// </summary>
		private void ReadDiv(HtmlElementStyle style)
		{
			if (style["background-image"] == "none")
			{
				// No background image, use paragraphs and inline elements
				this.ReadBlock(style);
				return;
			}

			// Add as a block for correct rendering, see subsequent comment
			this.hasBlocks = true;

			var context = this.contexts.Peek();
			context = context.Inlines == null || context.Inlines.Count > 0 ? this.CloseUntilBlockContext() : this.FindBlockContext();

			var inlineContext = context;

			// A block context cannot hold the group directly, so a styled paragraph is opened for
			// it.
			if (context.Inlines == null)
				inlineContext = this.AddInlineContext(style, applyStyle: true);

			var group = new RalsaLin.Document.Drawing.Group(this.document, Layout.Inline(default(Size)));
			HtmlReaderStyleUtility.ApplyDivStyle(group, style);
			HtmlReaderStyleUtility.UpdateDivBackgroundImage(group, style, this.ReadPictureFromUrl);

			// Word 2007 and above seem to always treat a textbox as if located within a paragraph, which may be incorrect. Word 2003 renders more as expected.
			// Note that (with hasBlocks) we have made sure it's a block level content so we don't need to worry about it being contained within an inline context itself unexpectedly.
			var textBox = new TextBox(this.document, Layout.Inline(group.Layout.Size))
			{
				Fill = null,
				Outline =
				{
					Fill = null
				}
			};
			group.Add(textBox);

			inlineContext.Inlines.Add(group);

			// The recorded depth excludes the text box context, so CloseContexts(index) also
			// closes it.
			int index = this.contexts.Count;
			this.contexts.Push(new HtmlReaderContext { Blocks = textBox.Blocks });
			this.ReadNodes(style);
			this.CloseContexts(index);
		}

		/// <summary>
		/// Only element and text nodes are read; other node types, and a null node list, produce
		/// nothing.
		/// </summary>
		private void ReadNodes(HtmlElementStyle style)
		{
			if (style.Element.Nodes != null)
			{
				foreach (HtmlNode child in style.Element.Nodes)
				{
					switch (child.NodeType)
					{
						case HtmlNodeType.Element:
							this.ReadElement((HtmlElement)child, style);
							break;
						case HtmlNodeType.Text:
							this.ReadText(((HtmlText)child).Text, style);
							break;
					}
				}
			}
		}

		/// <summary>
		/// A section is passed only for a whole document. Then the default font format, the section
		/// format and the writing direction are set from the body style, and heading flags are
		/// allocated. Children of body get a null parent style, and text directly in body uses the
		/// body style.
		/// </summary>
		private void ReadBody(HtmlElement body, Section section)
		{
			var style = body.GetStyle();

			if (section != null)
			{
				this.handledHeadingStyles = new BitArray(6);

				// UpdateFontFormat first because it sets the document's default values for font size and codepage
				HtmlReaderStyleUtility.UpdateFontFormat(this.defaultCharacterFormat ?? this.document.DefaultCharacterFormat, style, true, this.defaultCharacterFormat == null);
				HtmlReaderStyleUtility.UpdateSectionFormat(section, style);

				// CheckWritingDirection sets the document's default paragraph direction so should only be run for new documents and not partial documents like headers and footers
				HtmlReaderStyleUtility.CheckWritingDirection(style);
			}

			for (int index = 0; index < body.Nodes.Count; index++)
			{
				var child = body.Nodes[index];
				switch (child.NodeType)
				{
					case HtmlNodeType.Element:
						this.ReadElement((HtmlElement)child, null);
						break;
					case HtmlNodeType.Text:
						this.ReadText(((HtmlText)child).Text, style);
						break;
				}
			}
		}

		private DocumentModel ReadDocument(RalsaLin.Html.HtmlDocument html)
		{
			this.document = new DocumentModel();
			this.html = html;

			// The starting count is derived from the new document's two hash factors; a negative
			// result means no limit.
			if ((this.paragraphCounter = this.document.HashFactorA - this.document.HashFactorB - 130) < 0)
				this.paragraphCounter = int.MaxValue;

			var section = new Section(this.document);
			this.document.Sections.Add(section);
			this.pageSetup = section.PageSetup;

			this.contexts = new Stack<HtmlReaderContext>();
			this.contexts.Push(
				new HtmlReaderContext
				{
					Blocks = section.Blocks
				});

			// Clearing both flags lets a body-level header and footer become the section's header
			// and footer.
			this.headerFound = this.footerFound = false;
			this.ReadBody(html.Body, section);

			// Closing down to zero also pops the root, so the last paragraph is trimmed and its
			// bookmarks are ended.
			this.CloseContexts(0);

			return this.document;
		}

		/// <summary>
		/// Content goes into a detached list at the root of a fresh stack, using the caller's
		/// default formats and page setup.
		/// </summary>
		private IList<Block> ReadBlocks(RalsaLin.Html.HtmlDocument html, DocumentModel document, DefaultFormats defaultFormats, out bool hasBlocks)
		{
			this.document = document;
			this.html = html;

			this.pageSetup = defaultFormats.PageSetup;
			this.defaultCharacterFormat = defaultFormats.CharacterFormat;
			this.defaultParagraphFormat = defaultFormats.ParagraphFormat;
			this.defaultCharacterFormatForParagraphMark = defaultFormats.CharacterFormatForParagraphMark;

			if ((this.paragraphCounter = this.document.HashFactorA - this.document.HashFactorB - 130) < 0)
				this.paragraphCounter = int.MaxValue;

			this.contexts = new Stack<HtmlReaderContext>();
			this.contexts.Push(
				new HtmlReaderContext
				{
					Blocks = new List<Block>()
				});

			this.headerFound = this.footerFound = true;
			this.ReadBody(html.Body, null);

			// Leaves only the root open, then pops it to return its blocks.
			this.CloseContexts(1);

			hasBlocks = this.hasBlocks;
			return this.contexts.Pop().Blocks;
		}

		/// <summary>
		/// The base address comes from the options when one is set, otherwise from the path. A
		/// resource loading handler wraps the basic resolver.
		/// </summary>
		public static DocumentModel Load(Stream stream, String path, HtmlLoadOptions options)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			if (options == null)
				throw new ArgumentNullException("options");

			IResourceResolver resourceResolver = new BasicResourceResolver(HtmlUtility.GetBaseAddress(options.HasBaseAddress ? options.BaseAddress : path));
			if (options.HasResourceLoadingHandler)
				resourceResolver = new LoadingEventResourceResolver(options, resourceResolver);

			return Load(stream, resourceResolver, options.Encoding, options.StyleMediaType);
		}

		/// <summary>
		/// Parses the stream and converts it with a new reader.
		/// </summary>
		public static DocumentModel Load(Stream stream, IResourceResolver resourceResolver, Encoding encoding, String styleMediaType)
		{
			return new HtmlReader().ReadDocument(RalsaLin.Html.HtmlDocument.Load(stream, encoding, resourceResolver, styleMediaType));
		}

		public static IList<Block> ReadBlocks(String html, DocumentModel document, HtmlLoadOptions options, DefaultFormats defaultFormats, out bool hasBlocks)
		{
			if (document == null)
				throw new ArgumentNullException("document");
			if (options == null)
				throw new ArgumentNullException("options");

			// Empty or null HTML returns an empty array without parsing.
			if (String.IsNullOrEmpty(html))
			{
				hasBlocks = false;
				return Empty<Block>.Array;
			}

			// Unlike Load, the base address here comes only from the options.
			IResourceResolver resourceResolver = new BasicResourceResolver(HtmlUtility.GetBaseAddress(options.BaseAddress));
			if (options.HasResourceLoadingHandler)
				resourceResolver = new LoadingEventResourceResolver(options, resourceResolver);

			var htmlDocument = RalsaLin.Html.HtmlDocument.Parse(html, resourceResolver, options.StyleMediaType);
			return new HtmlReader().ReadBlocks(htmlDocument, document, defaultFormats, out hasBlocks);
		}
	}
}
