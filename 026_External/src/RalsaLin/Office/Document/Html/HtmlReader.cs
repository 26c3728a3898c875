/*
 * Converts an HTML string into document-model blocks by streaming nodes from an IHtmlReader and
 * dispatching each by element name. Reading state is split between a stack of HtmlReaderPosition
 * objects and a list of HtmlReaderStyleContext entries. The positions hold the current paragraph,
 * table, hyperlink and list format. The style list grows per node and is truncated when elements
 * end. Text, breaks and links become inlines, mostly wrapped in Spans carrying the current style
 * commands. Load decodes a stream, collapses whitespace, places the blocks in a new DocumentModel
 * and applies option-driven cleanup.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Media;
using RalsaLin.Office.Document;
using RalsaLin.Office.Document.External.Html;

namespace RalsaLin.Office.Document.Html
{
	internal sealed class HtmlReader : IDisposable
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		private HtmlReader(DocumentModel document, string path, HtmlLoadOptions options)
		{
			this.document = document;
			this.options = options;
			this.bookmarks = new Dictionary<int, string>();
			this.reader = HtmlReaderCreator.Create();
			this.picturesReader = new HtmlPicturesReader(path);
			this.blocks = new List<Block>();
			this.randomGenerator = new Random();
			this.styleContexts = new List<HtmlReaderStyleContext>();
			this.styleContexts.Add(new HtmlReaderStyleContext());
			this.positions = new Stack<HtmlReaderPosition>();
			this.StartTrial();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private IList<Block> Read(string html)
		{
			// Null or empty input returns a new empty list without reading, so hasBlocks stays
			// false.
			if (string.IsNullOrEmpty(html))
			{
				return new List<Block>();
			}
			this.reader.Load(html, "string");
			this.ReadDocument();
			return this.blocks;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadDocument()
		{
			// Pushes the root position before any node is read, so every handler can use position.
			this.CreatePosition();
			while (this.reader.Read())
			{
				this.ReadNodeByType();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CreatePosition()
		{
			// The new position becomes current and is pushed; it inherits the previous
			// ListItemFormat plus whatever the previous position's Apply copies.
			HtmlReaderPosition position = this.position;
			this.position = new HtmlReaderPosition();
			this.AddPositionToStack();
			if (position != null)
			{
				if (position.ListItemFormat != null)
				{
					this.position.ListItemFormat = position.ListItemFormat;
				}
				position.Apply(this.position);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AddPositionToStack()
		{
			this.positions.Push(this.position);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CreateStyleContext()
		{
			// Every start or text node appends a new context, which also becomes the target of
			// later AddStyleCommand calls through this.context.
			this.context = new HtmlReaderStyleContext();
			this.styleContexts.Add(this.context);
			if (this.position.ListIsReady)
			{
				// Without a list format yet, the format is looked up in the new context; when that
				// finds nothing it stays null and no commands are added. With one, both list and
				// paragraph format commands are attached.
				if (this.position.ListItemFormat == null)
				{
					ParagraphFormat listItemFormat;
					this.context.TryGetStyleCommand(HtmlReaderStyleCommandType.SetListParagraphFormat, out listItemFormat);
					this.position.ListItemFormat = listItemFormat;
					if (this.position.ListItemFormat != null)
					{
						if (this.position.ListItemFormat.NumberingProperties != null && this.position.ListItemFormat.NumberingProperties.NumberingId != 0)
						{
							this.position.NumberingList = this.document.Lists.GetById(this.position.ListItemFormat.NumberingProperties.NumberingId);
						}
						this.context.AddStyleCommand(HtmlReaderStyleCommandType.SetParagraphFormat, this.position.ListItemFormat);
					}
				}
				else
				{
					this.context.AddStyleCommand(HtmlReaderStyleCommandType.SetListParagraphFormat, this.position.ListItemFormat);
					this.context.AddStyleCommand(HtmlReaderStyleCommandType.SetParagraphFormat, this.position.ListItemFormat);
				}
			}
			this.context.PositionChanged = this.position.PositionChanged;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool ReadEndElement()
		{
			// Returns false for any non-end node so ReadNodeByType continues its dispatch. After
			// an end tag, hasBlocks is set once at least one block has been collected.
			if (this.reader.NodeType != HtmlNodeType.EndElement)
			{
				return false;
			}
			this.EndElement(this.reader.Name, this.reader.NodeType);
			if (this.blocks.Count > 0)
			{
				this.hasBlocks = true;
			}
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void EndElement(string nodeName, HtmlNodeType nodeType)
		{
			// Closing an a element pops the position that ReadHyperlink pushed, but the root
			// position is never popped.
			if (this.positions.Count > 1 && nodeName.ToLowerInvariant() == "a")
			{
				this.positions.Pop();
			}
			// Truncates styleContexts from the last context holding SetStyle
			// (SetListParagraphFormat for li) onward. With 5 contexts and the last match at index
			// 2, three remain removed and two remain; no match gives -1 and nothing is removed.
			int endElementContextIndex = this.GetEndElementContextIndex(nodeName);
			if (endElementContextIndex >= 0 && endElementContextIndex < this.styleContexts.Count)
			{
				this.styleContexts.RemoveRange(endElementContextIndex, this.styleContexts.Count - endElementContextIndex);
			}
			if (this.position != null && !this.position.ListIsReady)
			{
				this.position.ListIsReady = false;
			}
			string text = this.reader.Name.ToLowerInvariant();
			// A closing table adds a line break when a caption was seen; closing ul or ol clears
			// the list format and numbering list.
			if (text == "table")
			{
				if (this.reader.NodeType == HtmlNodeType.EndElement)
				{
					this.EndTableCaption();
				}
			}
			else if (text == "ul" || text == "ol")
			{
				this.position.ListItemFormat = null;
				this.position.NumberingList = null;
			}
			// The current position is reset to the stack top, which after an </a> pop is the
			// enclosing position.
			this.position = this.positions.Peek();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void EndTableCaption()
		{
			// Set by ReadTableCaption; the break goes through AddInline, so it lands in the
			// current paragraph or hyperlink.
			if (this.position.hasTableCaption)
			{
				LineBreak lineBreak = new LineBreak();
				this.AddInline(lineBreak);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void EndBlockElementIfNeeded()
		{
			// A paragraph is flushed only for a block-element position that has one.
			// ClearFirstPosition also detaches it from the root and top positions so it cannot be
			// added twice.
			if (this.position != null && this.position.IsBlockElement && this.position.CurrentParagraph != null)
			{
				this.ClearFirstPosition();
				this.blocks.Add(this.position.CurrentParagraph);
				this.position.CurrentParagraph = null;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private int GetEndElementContextIndex(string nodeName)
		{
			// Whitespace is stripped from the tag name before comparing, so a name with stray
			// spaces still matches li.
			HtmlReaderStyleCommandType type = (HtmlReader.regexWhitespace.Replace(nodeName, string.Empty).ToLowerInvariant() == "li") ? HtmlReaderStyleCommandType.SetListParagraphFormat : HtmlReaderStyleCommandType.SetStyle;
			HtmlReaderStyleContext htmlReaderStyleContext = this.styleContexts.FindLast((HtmlReaderStyleContext styles) => styles.ContainsStyleCommand(type));
			return this.styleContexts.IndexOf(htmlReaderStyleContext);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadNodeByType()
		{
			// End tags are handled first, then text, then known element names. Any other element,
			// such as span or b, only gets a new style context.
			if (this.ReadEndElement())
			{
				return;
			}
			if (this.reader.NodeType == HtmlNodeType.Text)
			{
				this.ReadText();
				return;
			}
			string text = this.reader.Name.ToLowerInvariant();
			if (text == "br")
			{
				this.ReadLineBreak();
				return;
			}
			if (text == "a")
			{
				this.ReadHyperlink();
				return;
			}
			if (text == "body")
			{
				this.ReadBody();
				return;
			}
			if (text == "p" || text == "div" || text == "h1" || text == "h2" || text == "h3" || text == "h4" || text == "h5" || text == "h6" || text == "blockquote" || text == "center")
			{
				this.ReadParagraph(false);
				return;
			}
			if (text == "ul" || text == "ol")
			{
				this.ReadList();
				return;
			}
			if (text == "img")
			{
				this.ReadPicture();
				return;
			}
			if (text == "table")
			{
				this.ReadTable();
				return;
			}
			if (text == "tr")
			{
				this.ReadTableRow();
				return;
			}
			if (text == "td")
			{
				this.ReadTableCell();
				return;
			}
			if (text == "th")
			{
				this.ReadTableHeader();
				return;
			}
			if (text == "caption")
			{
				this.ReadTableCaption();
				return;
			}
			this.CreateStyleContext();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadBody()
		{
			this.CreateStyleContext();
			string text;
			if (this.reader.TryGetAttribute("style", out text))
			{
				// The body style's background sets pageColor only when CssReader parses a color;
				// otherwise the previous value is kept.
				Color? pageColor = CssReader.ReadBackground(text);
				this.pageColor = ((pageColor != null) ? pageColor.Value : this.pageColor);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadList()
		{
			// An opening list resets list readiness, list format and numbering on the current
			// position.
			this.position.ListIsReady = false;
			this.position.ListItemFormat = null;
			this.position.NumberingList = null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadParagraph(bool isTableCell = false)
		{
			// Table cells flush the previous paragraph first. Any existing current paragraph is
			// reused rather than replaced, so block tags between flushes extend one paragraph.
			this.CreateStyleContext();
			if (isTableCell)
			{
				this.EndBlockElementIfNeeded();
			}
			if (this.position.CurrentParagraph == null)
			{
				this.position.CurrentParagraph = new Paragraph(this.document);
			}
			this.UpdateListParagraph(this.position.CurrentParagraph);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UpdateListParagraph(Paragraph paragraph)
		{
			// List formatting is copied only onto a paragraph that has no numbering yet, so a
			// paragraph already numbered keeps its own.
			if (this.position.ListItemFormat != null && paragraph.NumberingProperties == null)
			{
				ParagraphFormat listItemFormat = this.position.ListItemFormat;
				paragraph.NumberingProperties = listItemFormat.NumberingProperties;
				paragraph.Alignment = listItemFormat.Alignment;
				paragraph.SpacingBefore = listItemFormat.SpacingBefore;
				paragraph.SpacingAfter = listItemFormat.SpacingAfter;
				paragraph.LineSpacing = listItemFormat.LineSpacing;
				paragraph.LineSpacingRule = listItemFormat.LineSpacingRule;
				paragraph.IndentLeft = listItemFormat.IndentLeft;
				paragraph.IndentRight = listItemFormat.IndentRight;
				paragraph.IndentFirstLine = listItemFormat.IndentFirstLine;
				paragraph.NumberingProperties = listItemFormat.NumberingProperties;
			}
			// Tabs in the paragraph become the number of spaces set in
			// HtmlLoadOptions.NumberOfSpacesToReplaceTab.
			if (this.position.CurrentParagraph != null && this.position.CurrentParagraph.HasInlines)
			{
				this.position.CurrentParagraph.ReplaceTabsWithSpaces(this.options.NumberOfSpacesToReplaceTab);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadPicture()
		{
			// An img start only ensures a current paragraph, through ReadParagraph.
			this.ReadParagraph(false);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadText()
		{
			this.CreateStyleContext();
			// Whitespace runs are collapsed. An empty result is dropped while nothing has been
			// accumulated for this position, so leading blank text creates no paragraph.
			string text = TextProcessor.CollapseHtmlWhiteSpaces(this.reader.Value);
			if (text.Length == 0 && this.position.Text.Length == 0)
			{
				return;
			}
			this.CreateParagraphIfNeeded();
			// Trimming compares against position.Text before this text is appended to it.
			Run run = new Run(HtmlReader.TrimText(text, this.position));
			this.position.Text.Append(text);
			this.AddInline(run);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string TrimText(string text, HtmlReaderPosition position)
		{
			// Removes at most one leading character, based on the last accumulated character. If
			// that character is whitespace, the first character of the new text is dropped. If it
			// is not, a leading WhiteSpaceCharacter is dropped. With accumulated text Hello, new
			// text " world" becomes world.
			StringBuilder stringBuilder = position.Text;
			int num = 0;
			bool flag = false;
			if (stringBuilder.Length > 0)
			{
				if (stringBuilder[stringBuilder.Length - 1] != TextProcessor.WhiteSpaceCharacter && !char.IsWhiteSpace(stringBuilder[stringBuilder.Length - 1]))
				{
					flag = true;
				}
				else
				{
					num++;
				}
			}
			if (text.Length > num && flag && num < text.Length && text[num] == TextProcessor.WhiteSpaceCharacter)
			{
				num++;
			}
			// A one-character text is never trimmed, because its length must exceed the trim
			// count.
			if (text.Length > num)
			{
				text = text.Substring(num);
			}
			return text;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadHyperlink()
		{
			Hyperlink newHyperlink = new Hyperlink();
			this.CreateStyleContext();
			// A non-empty a element gets its own position flagged IsHyperlink, so the first inline
			// inside it creates the Hyperlink through CreateHyperlinkIfNeeded.
			if (!this.reader.IsEmptyElement)
			{
				this.CreatePosition();
				this.position.IsHyperlink = true;
			}
			this.position.Hyperlink = newHyperlink;
			string uriString = string.Empty;
			string text;
			if (this.reader.TryGetAttribute("href", out text))
			{
				uriString = text;
			}
			if (this.reader.TryGetAttribute("title", out text))
			{
				newHyperlink.ToolTip = text;
			}
			if (this.reader.TryGetAttribute("target", out text))
			{
				newHyperlink.Target = text;
			}
			// A href that is not well formed is escaped first; only absolute results become
			// NavigateUri, e.g. page 2.html becomes the NavigateString page%202.html.
			if (!Uri.IsWellFormedUriString(uriString, UriKind.RelativeOrAbsolute))
			{
				uriString = Uri.EscapeUriString(uriString);
			}
			if (Uri.IsWellFormedUriString(uriString, UriKind.Absolute))
			{
				newHyperlink.NavigateUri = new Uri(uriString);
			}
			else
			{
				newHyperlink.NavigateString = uriString;
			}
			// When the reader is already on an end element, the hyperlink is added at once and
			// cleared from the position.
			if (this.reader.NodeType == HtmlNodeType.EndElement)
			{
				this.AddInline(newHyperlink);
				this.position.Hyperlink = null;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadLineBreak()
		{
			this.CreateParagraphIfNeeded();
			LineBreak lineBreak = new LineBreak();
			this.AddInline(lineBreak);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTable()
		{
			// A pending paragraph is flushed to blocks before the table starts. When its first
			// section holds no text-like inlines, its inlines are removed first.
			if (this.position.CurrentParagraph != null)
			{
				List<Inline> firstSectionInlines = this.position.CurrentParagraph.FirstSection.GetInlines();
				if (!firstSectionInlines.Any((Inline inline) => inline is Run || inline is SpecialCharacter || inline is Bookmark || inline is TextElement))
				{
					firstSectionInlines.ForEach(delegate(Inline inline)
					{
						inline.Remove();
					});
				}
				Paragraph currentParagraph = this.position.CurrentParagraph;
				this.position.CurrentParagraph = null;
				this.blocks.Add(currentParagraph);
			}
			this.CreateStyleContext();
			// The table starts with one row, which ReadTableRow fills before adding another.
			this.position.CurrentTable = new Table(this.document);
			this.position.CurrentTable.Rows.Add(this.document);
			int num = -1;
			string text;
			if (this.reader.TryGetAttribute("border", out text) && int.TryParse(text, out num))
			{
				this.position.CurrentTable.Borders = new TableCellBorders(num);
			}
			// A default cell spacing is set, replaced by a parsed cellspacing value or by 0 when
			// that value does not parse.
			this.position.CurrentTable.CellSpacing = doubleExtensions.RoundOneDigit(0.01275);
			if (this.reader.TryGetAttribute("cellspacing", out text))
			{
				double value;
				if (double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
				{
					this.position.CurrentTable.CellSpacing = doubleExtensions.RoundOneDigit(value);
				}
				else
				{
					this.position.CurrentTable.CellSpacing = 0.0;
				}
			}
			if (this.reader.TryGetAttribute("width", out text))
			{
				double value2;
				// A plain number becomes the preferred width and 50% becomes 50 with the Percent
				// type. Otherwise the whole style attribute is tried as a number.
				if (double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out value2))
				{
					this.position.CurrentTable.PreferredWidth = doubleExtensions.RoundTwoDigits(value2);
				}
				else
				{
					string value3;
					if (text.EndsWith("%"))
					{
						double value4;
						if (double.TryParse(text.Substring(0, text.Length - 1), NumberStyles.Any, CultureInfo.InvariantCulture, out value4))
						{
							this.position.CurrentTable.PreferredWidth = doubleExtensions.RoundTwoDigits(value4);
							this.position.CurrentTable.PreferredWidthType = TablePreferredWidthType.Percent;
						}
						else
						{
							this.position.CurrentTable.PreferredWidth = 0.0;
						}
					}
					else if (this.reader.TryGetAttribute("style", out value3) && double.TryParse(value3, NumberStyles.Float, CultureInfo.InvariantCulture, out value2))
					{
						this.position.CurrentTable.PreferredWidth = doubleExtensions.RoundTwoDigits(value2);
					}
				}
			}
			string value5;
			int value6;
			// Borders are applied again only when the style has a readable background and border
			// parses as an integer.
			if (this.reader.TryGetAttribute("style", out value5) && CssReader.ReadBackground(value5) != null && this.reader.TryGetAttribute("border", out text) && int.TryParse(text, out value6))
			{
				this.position.CurrentTable.Borders = new TableCellBorders(value6);
			}
			if (this.reader.TryGetAttribute("bgcolor", out text))
			{
				Color? color = ColorUtilities.ConvertFromHex(text);
				// A bgcolor that doesn't parse as hex gives transparent shading.
				this.position.CurrentTable.Shading = new Shading(color ?? Colors.Transparent, Colors.Transparent, ShadingPatternType.Custom);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTableRow()
		{
			this.CreateStyleContext();
			// A tr outside any table creates a table with one row.
			if (this.position.CurrentTable == null)
			{
				this.position.CurrentTable = new Table(this.document);
				this.position.CurrentTable.Rows.Add(this.document);
			}
			// A new row is added only once the last row's first cell has content, so the row
			// created by ReadTable is used first.
			if (!this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells[0].HasBlocks)
			{
				return;
			}
			this.position.CurrentTable.Rows.Add(this.document);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTableCaption()
		{
			this.position.hasTableCaption = true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTableHeader()
		{
			// A th is read as a normal cell, and its row is then added to HeaderRows once.
			this.ReadTableCell();
			if (!this.position.CurrentTable.HeaderRows.Contains(this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1]))
			{
				this.position.CurrentTable.HeaderRows.Add(this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1]);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ReadTableCell()
		{
			this.CreateStyleContext();
			if (this.position.CurrentTable == null)
			{
				this.position.CurrentTable = new Table(this.document);
				this.position.CurrentTable.Rows.Add(this.document);
			}
			// A table with no rows is replaced by a fresh one-row table before a cell is added.
			if (this.position.CurrentTable.Rows.Count == 0)
			{
				this.position.CurrentTable = new Table(this.document);
				this.position.CurrentTable.Rows.Add(this.document);
			}
			if (this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells.Count == 0)
			{
				this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells.Add();
			}
			else
			{
				this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells.Add();
			}
			// Each new cell copies the table's borders. The table shading is set again for every
			// cell: transparent when the style context has a shading command, otherwise white.
			this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells[this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells.Count - 1].Borders = new TableCellBorders((Border)this.position.CurrentTable.Borders);
			this.position.CurrentTable.Shading = new Shading(HtmlReader.HasShading(this.position.StyleContext) ? Colors.Transparent : Colors.White, Colors.Transparent, ShadingPatternType.Solid);
			this.ReadParagraph(true);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AddInline(Inline inline)
		{
			// Ensures a paragraph exists, and a hyperlink too when the position expects one,
			// before the inline is placed.
			this.CreateParagraphIfNeeded();
			this.CreateHyperlinkIfNeeded();
			string name = this.reader.Name;
			// The reader's current tag decides extra bookkeeping: img appends a space to the
			// paragraph text and br sets HasLineBreak.
			if (!(name == "img"))
			{
				if (name == "br")
				{
					this.position.HasLineBreak = true;
				}
			}
			else
			{
				this.position.CurrentParagraph.Text.Append(' ');
			}
			// Inside a hyperlink the inline is added to it directly, without a Span or style
			// commands.
			if (this.position.Hyperlink != null)
			{
				this.position.Hyperlink.Inlines.Add(inline);
				return;
			}
			// With no style commands in the position's context, the paragraph's format is added as
			// a command to the latest context.
			if (this.position.StyleContext.StyleCommands.Count<HtmlReaderStyleCommand>() == 0)
			{
				this.context.AddStyleCommand(HtmlReaderStyleCommandType.SetParagraphFormat, this.position.CurrentParagraph.Format);
			}
			Span span = new Span
			{
				Inlines = 
				{
					inline
				}
			};
			HtmlWriter.SetStyleCommands(span, this.position.StyleContext.StyleCommands);
			// A numbered list attaches numbering using the list's first level to the span.
			if (this.position.NumberingList != null)
			{
				span.NumberingProperties = new NumberingProperties(this.position.NumberingList.Id, this.position.NumberingList.Levels[0].Id);
			}
			this.position.CurrentParagraph.Inlines.Add(span);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CreateParagraphIfNeeded()
		{
			if (this.position.CurrentParagraph == null)
			{
				this.position.CurrentParagraph = new Paragraph(this.document);
				if (this.position.ListItemFormat != null)
				{
					this.UpdateListParagraph(this.position.CurrentParagraph);
				}
			}
			// Inside a table, the paragraph is added once to the last cell of the last row; the
			// Contains check prevents a second copy.
			if (this.position.CurrentTable != null && !this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells[this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells.Count - 1].Blocks.Contains<Block>(this.position.CurrentParagraph))
			{
				this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells[this.position.CurrentTable.Rows[this.position.CurrentTable.Rows.Count - 1].Cells.Count - 1].Blocks.Add(this.position.CurrentParagraph);
				return;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void CreateHyperlinkIfNeeded()
		{
			// Runs once per hyperlink position and then clears IsHyperlink. It reuses the
			// Hyperlink set by ReadHyperlink and reads href, title and target from the node
			// currently under the reader.
			if (this.position.IsHyperlink)
			{
				this.position.Hyperlink = this.position.Hyperlink ?? new Hyperlink();
				this.position.IsHyperlink = false;
				this.position.CurrentParagraph.Inlines.Add(this.position.Hyperlink);
				string text;
				if (this.reader.TryGetAttribute("href", out text))
				{
					string uriString = text;
					if (!Uri.IsWellFormedUriString(uriString, UriKind.RelativeOrAbsolute))
					{
						uriString = Uri.EscapeUriString(uriString);
					}
					if (Uri.IsWellFormedUriString(uriString, UriKind.Absolute))
					{
						this.position.Hyperlink.NavigateUri = new Uri(uriString);
					}
					else
					{
						this.position.Hyperlink.NavigateString = uriString;
					}
				}
				if (this.reader.TryGetAttribute("title", out text))
				{
					this.position.Hyperlink.ToolTip = text;
				}
				if (this.reader.TryGetAttribute("target", out text))
				{
					this.position.Hyperlink.Target = text;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ClearFirstPosition()
		{
			// Stack enumeration runs from top to bottom, so Last is the root position and First is
			// the current top.
			this.positions.Last<HtmlReaderPosition>().CurrentParagraph = null;
			this.positions.First<HtmlReaderPosition>().CurrentParagraph = null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void StartTrial()
		{
			new DocumentModel();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IList<Block> ReadBlocks(string html, DocumentModel document, string path, HtmlLoadOptions options)
		{
			IList<Block> result;
			using (HtmlReader htmlReader = new HtmlReader(document, path, options))
			{
				result = htmlReader.Read(html);
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static IList<Block> ReadBlocks(string html, DocumentModel document, HtmlLoadOptions options, out bool hasBlocks)
		{
			IList<Block> result;
			using (HtmlReader htmlReader = new HtmlReader(document, null, options))
			{
				result = htmlReader.Read(html);
				hasBlocks = htmlReader.hasBlocks;
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static DocumentModel Load(Stream stream, string path, HtmlLoadOptions options)
		{
			// Decodes the input into a Unicode memory stream, then collapses every run of spaces,
			// CR, LF and tab into one space before parsing.
			Stream stream2 = new MemoryStream();
			HtmlDocumentLoadHelper.DecodeStreamToUnicod(stream2, stream);
			DocumentModel documentModel = new DocumentModel();
			string value;
			using (StreamReader streamReader = new StreamReader(stream2))
			{
				value = HtmlReader.regexWhitespace.Replace(streamReader.ReadToEnd(), " ").Trim();
			}
			bool flag = false;
			// flag records whether any read paragraph had PageBreakBefore set to true.
			IList<Block> list = HtmlReader.ReadBlocks(value, documentModel, path, options);
			foreach (Block block in list)
			{
				if (block is Paragraph)
				{
					Paragraph paragraph = (Paragraph)block;
					if (paragraph.Format.PageBreakBefore ?? false)
					{
						flag = true;
						break;
					}
				}
			}
			using (IEnumerator<Block> enumerator3 = list.GetEnumerator())
			{
				while (enumerator3.MoveNext())
				{
					Block item = enumerator3.Current;
					documentModel.Sections[0].Document.Blocks.Add(item);
				}
			}
			// With no blocks, a new model with one section and one empty block replaces the one
			// built above.
			if (list.Count == 0 || documentModel == null)
			{
				documentModel = new DocumentModel();
				documentModel.Sections.AddNew();
				documentModel.Sections.First<Section>().Document.Blocks.AddNew();
			}
			else
			{
				Section section = documentModel.Sections[0];
				// Finds the first block that is not an empty paragraph; formatting is stripped
				// from there on and earlier empty paragraphs are left untouched.
				int num = section.Document.Blocks.IndexOf((from b in section.Document.Blocks
				where !(b is Paragraph) || ((Paragraph)b).Inlines.Count > 0 || ((Paragraph)b).GetText().Length != 0 || ((Paragraph)b).NumberingProperties != null
				select b).FirstOrDefault<Block>());
				if (options.StripFormatting && num >= 0)
				{
					for (int i = num; i < section.Document.Blocks.Count; i++)
					{
						Block block2 = section.Document.Blocks[i];
						if (block2 is Paragraph)
						{
							Paragraph paragraph2 = (Paragraph)block2;
							paragraph2.NumberingProperties = null;
							paragraph2.IndentLeft = Unit.Empty;
							paragraph2.IndentRight = Unit.Empty;
							paragraph2.IndentFirstLine = Unit.Empty;
						}
					}
				}
				// PreserveSectionProperties copies margin and size from the first section. The
				// margin is set to zero again further down in every case.
				if (options.PreserveSectionProperties)
				{
					if (section != null)
					{
						documentModel.SectionProperties.PageMargin = section.SectionProperties.PageMargin;
						documentModel.SectionProperties.PageSize = section.SectionProperties.PageSize;
					}
				}
				if (!options.PreserveStyleDefinitions)
				{
					documentModel.DefaultStyleId = "Normal";
				}
			}
			// When any paragraph had a page break before it, the first block's PageBreakBefore is
			// cleared.
			if (flag)
			{
				Block block3 = documentModel.Sections[0].Document.Blocks.First<Block>();
				if (block3 is Paragraph)
				{
					Paragraph paragraph3 = (Paragraph)block3;
					paragraph3.Format.PageBreakBefore = null;
				}
			}
			// Each numbered paragraph has its container numbering list reset against the new
			// model.
			foreach (Block block4 in documentModel.Sections[0].Document.Blocks)
			{
				if (block4 is Paragraph && ((Paragraph)block4).NumberingProperties != null)
				{
					StyleHelper.ResetContainerNumberingList((Paragraph)block4, documentModel);
				}
			}
			documentModel.SectionProperties.PageMargin = new MarginSize(0.0);
			// AllowMoveBetweenDocuments clears the Normal style's language settings.
			if (options.AllowMoveBetweenDocuments)
			{
				documentModel.StyleSheet.Styles.GetById("Normal").Value.CharacterFormat.LanguageSettings = null;
			}
			return documentModel;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Dispose()
		{
			// Safe to call twice: the reader is disposed once, then nulled so later calls return
			// early.
			if (this.reader == null)
			{
				return;
			}
			this.reader.Dispose();
			this.reader = null;
			GC.SuppressFinalize(this);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool HasShading(HtmlReaderStyleContext styles)
		{
			return styles.ContainsStyleCommand(HtmlReaderStyleCommandType.SetShading);
		}

		private static readonly char[] whitespace = new char[]
		{
			' '
		};

		private readonly DocumentModel document;

		private readonly HtmlLoadOptions options;

		private IHtmlReader reader;

		private readonly List<Block> blocks;

		private readonly HtmlPicturesReader picturesReader;

		/// <summary>
		/// Grows by one context per start or text node and is truncated by EndElement.
		/// </summary>
		private readonly List<HtmlReaderStyleContext> styleContexts;

		/// <summary>
		/// Position stack; the bottom entry is the root pushed by ReadDocument.
		/// </summary>
		private readonly Stack<HtmlReaderPosition> positions;

		private readonly Dictionary<int, string> bookmarks;

		private int paragraphCounter;

		private Random randomGenerator;

		/// <summary>
		/// Current position, normally the stack top after each end tag.
		/// </summary>
		private HtmlReaderPosition position;

		/// <summary>
		/// The most recently created style context, which receives commands added during node
		/// handling.
		/// </summary>
		private HtmlReaderStyleContext context;

		/// <summary>
		/// Set once a block has been collected when an end tag is read; reported by the public
		/// ReadBlocks.
		/// </summary>
		private bool hasBlocks;

		private Color pageColor;

		/// <summary>
		/// Matches runs of space, CR, LF and tab; used both to collapse the document text and to
		/// clean tag names.
		/// </summary>
		private static readonly Regex regexWhitespace = new Regex("[ \\r\\n\\t]+", RegexOptions.Compiled | RegexOptions.CultureInvariant);
	}
}
