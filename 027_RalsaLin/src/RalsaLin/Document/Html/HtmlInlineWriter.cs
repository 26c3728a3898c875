/*
 * Converts inline document content into HTML through an XWriter: runs, breaks and tabs, bookmarks,
 * hyperlinks, fields and form fields, pictures, text boxes, content controls and note marks.
 * WriteInline dispatches on the element type and is re-entered for container content, such as
 * content-control children, hyperlink display inlines, field results and the paragraphs inside a
 * text box. A tab is not written when it is met. Its markup is queued in currentTab and WriteTab
 * flushes it just before the next visible output, while breaks and ResetTabs discard the queue and
 * restart the paragraph's tab-stop index. Pictures go through a cache keyed by picture stream, and
 * note anchors are numbered per note type and remembered, so a note reference and its note-body
 * mark link to each other.
 */
using RalsaLin.OpenXml.Xml;
namespace RalsaLin.Document.Html
{
	using System;
	using System.Collections.Generic;
	using System.Globalization;
	using System.IO;
	using System.Linq;
	using System.Text;
	using External.Rendering.Svg;
	using Fields;
	using IO;
	using Rendering;
	using RalsaLin.Drawing.Imaging;
	
	/// <summary>
	/// Provides an ability to write Html depending on the specified model object. 
	/// </summary>
	internal class HtmlInlineWriter
	{
		#region Fields

		private readonly XWriter writer;
		private readonly DocumentModel document;
		private readonly HtmlSaveOptions options;
		/// <summary>
		/// Keyed by picture stream, so pictures sharing one stream resolve to the same
		/// HtmlPictureItem and the same generated file name.
		/// </summary>
		private readonly Dictionary<Stream, HtmlPictureItem> imageCache;
		/// <summary>
		/// Tab markup queued by AddTabToQueue and not yet written; it is emitted only when some
		/// following element calls WriteTab.
		/// </summary>
		private readonly StringBuilder currentTab;
		/// <summary>
		/// When false, WritePicture writes nothing at all, not even queued tabs.
		/// </summary>
		private readonly bool exportPictures;
		/// <summary>
		/// Chooses between a base64 data URI and the path returned by getPictureSrcPath for the img
		/// src.
		/// </summary>
		private readonly bool embedPictures;
		private readonly ListItemCollection listItems;
		private readonly SequentialFieldResolver sequentialFieldResolver;
		private readonly NoteRenderingContext noteContext;
		/// <summary>
		/// Per note, a pair of the note's anchor name (Key) and the back-reference name (Value),
		/// created on first request.
		/// </summary>
		private readonly Dictionary<Note, KeyValuePair<String, String>> noteBookmarks;
		private readonly Func<HtmlPictureItem, string> getPictureSrcPath;
		/// <summary>
		/// Index of the next tab stop of the current paragraph that a tab character will consume.
		/// </summary>
		private int tabCounter;
		/// <summary>
		/// True only while a hyperlink's display inlines are written; bookmark anchors are
		/// suppressed meanwhile so no a element is nested inside another.
		/// </summary>
		private bool hyperlinkOpened;

		#endregion

		#region Methods

		/// <summary>
		/// Writes the specified inline to this instance using the specified <see cref="paragraphFormat"/>.
		/// </summary>
		/// <param name="inline"><see cref="Inline"/> instance to write.</param>
		/// <param name="paragraphFormat"><see cref="ParagraphFormat"/> instance, paragraph format that given inline belongs to.</param>
		public void WriteInline(Inline inline, ParagraphFormat paragraphFormat)
		{
			// Element types not listed here produce no output.
			switch (inline.ElementType)
			{
				case ElementType.Run:
					WriteRun((Run)inline);
					break;
				case ElementType.SpecialCharacter:
					WriteSpecialCharacter((SpecialCharacter)inline, paragraphFormat);
					break;
				case ElementType.BookmarkStart:
					WriteBookmarkStart((BookmarkStart)inline);
					break;
				case ElementType.Hyperlink:
					WriteHyperlink((Hyperlink)inline, paragraphFormat);
					break;
				case ElementType.Field:
					WriteField((Field)inline, paragraphFormat);
					break;
				case ElementType.Picture:
					WritePicture((Picture)inline);
					break;
				case ElementType.TextBox:
					WriteTextBox((TextBox)inline);
					break;
				case ElementType.InlineContentControl:
					// A content control has no markup of its own; its children are written in
					// place with the enclosing paragraph format.
					foreach (var item in ((CustomMarkups.InlineContentControl)inline).Inlines)
					{
						WriteInline(item, paragraphFormat);
					}
					break;
				case ElementType.Note:
					var note = (Note)inline;
					var bookmarksPair = GetNoteBookmarksPair(note);
					// The in-text reference links to the note's anchor (Key) and carries the
					// back-reference name (Value); the mark inside the note body uses the same
					// pair reversed.
					WriteNoteMark(noteContext.GenerateNoteMark(note, true), note.CharacterFormat, bookmarksPair.Key, bookmarksPair.Value);
					break;
			}
		}

		/// <summary>
		/// Resets tabs written counter when paragraph ends.
		/// </summary>
		public void ResetTabs()
		{
			this.tabCounter = 0;
			// Tabs still queued at paragraph end are dropped, so a trailing tab produces no
			// output.
			this.currentTab.Remove(0, this.currentTab.Length);
		}

		public HtmlInlineWriter(
			XWriter writer, 
			DocumentModel document, 
			HtmlSaveOptions options, 
			Func<HtmlPictureItem, string> getPictureSrcPath,
			Dictionary<Stream, HtmlPictureItem> imageCache,
			bool exportPictures,
			bool embedPictures,
			ListItemCollection listItems,
			SequentialFieldResolver sequentialFieldResolver,
			NoteRenderingContext noteContext)
		{
			this.writer = writer;
			this.document = document;
			this.options = options;
			this.getPictureSrcPath = getPictureSrcPath;
			this.imageCache = imageCache;
			this.currentTab = new StringBuilder();
			this.exportPictures = exportPictures;
			this.embedPictures = embedPictures;
			this.listItems = listItems;
			this.sequentialFieldResolver = sequentialFieldResolver;
			this.noteContext = noteContext;
			this.noteBookmarks = new Dictionary<Note, KeyValuePair<String, String>>();
		}

		private void WritePicture(Picture picture)
		{
			if (!this.exportPictures)
			{
				return;
			}

			if (picture.HasMetadata && picture.Metadata.Hidden)
			{
				return;
			}

			// The cache lookup is needed only when the picture becomes an img built from its own
			// bytes, which means there is no embedded video and no kept link. Getting the format
			// triggers decoding, and an Unknown result skips the picture entirely.
			if (String.IsNullOrEmpty(picture.OnlineVideo?.EmbeddedHtml) || !options.EmbedOnlineVideos)
			{
				if (!options.KeepImageLinks || String.IsNullOrEmpty(picture.Link))
				{
					var pictureItem = HtmlPicturesExporter.GetPictureItem(this.imageCache, picture);
					if (pictureItem.EncodingFormat == BitmapEncodingFormat.Unknown)
					{
						return;
					}
				}
			}

			// Queued tabs are flushed only once it is certain the picture will be written.
			WriteTab();
			var layout = picture.Layout;
			// Convert.ToInt32 rounds a double to the nearest integer with ties to even, so 12.5 px
			// becomes 12.
			var width = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Width, LengthUnit.Point, LengthUnit.Pixel));
			var height = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Height, LengthUnit.Point, LengthUnit.Pixel));
			var isPicturePositioningSupported = IsShapePositioningSupported(layout);
			// Shapes whose layout cannot be positioned in HTML are placed on a line of their own
			// between two br tags.
			if (!isPicturePositioningSupported)
			{
				this.writer.WriteRaw("<br/>");
			}

			this.writer.WriteStartElement("span");
			var wrappedSpan = false;
			if (isPicturePositioningSupported)
			{
				// Must follow the span start tag directly, because it writes a style attribute
				// onto that open element and may open an inner span.
				this.WriteShapeHeader(picture, width, height, out wrappedSpan);
			}

			this.WritePictureImgTag(picture, width, height, isPicturePositioningSupported);
			if (!isPicturePositioningSupported)
			{
				this.writer.WriteRaw("<br/>");
			}
			else if ((layout.IsFloating) && (((FloatingLayout)layout).WrappingStyle == TextWrappingStyle.TopAndBottom))
			{
				this.writer.WriteRaw("</td></tr></table>");
			}

			this.writer.WriteEndElement();
			// With wrappedSpan set, the first end element above closed the inner positioned span,
			// and this one closes the outer relative span.
			if (wrappedSpan)
			{
				this.writer.WriteEndElement();
			}
		}

		private void WritePictureImgTag(Picture picture, Int32 width, Int32 height, bool isPicturePositioningSupported)
		{
			var onlineVideoHtml = picture.OnlineVideo?.EmbeddedHtml;
			// When the embedded video HTML is used, it is written raw in place of an img, and no
			// size, alt or style is applied.
			if (!String.IsNullOrEmpty(onlineVideoHtml) && options.EmbedOnlineVideos)
			{
				this.writer.WriteRaw(onlineVideoHtml);
			}
			else
			{
				this.writer.WriteStartElement("img");
				// A kept external link bypasses the image cache, so the picture bytes are never
				// decoded for it.
				if (options.KeepImageLinks && !string.IsNullOrEmpty(picture.Link))
				{
					this.writer.WriteAttribute("src", picture.Link);
				}
				else
				{
					HtmlPictureItem pictureItem = HtmlPicturesExporter.GetPictureItem(this.imageCache, picture);
					// The data URI uses the converted bytes and their format, so a metafile is
					// embedded as PNG data.
					var imagePathSrc = this.embedPictures
					? "data:" + BitmapEncodingFormatExtensions.GetMediaType(pictureItem.EncodingFormat) +
					  ";base64," + Convert.ToBase64String(pictureItem.PictureBytes)
					: this.getPictureSrcPath(pictureItem);
					this.writer.WriteAttribute("src", imagePathSrc);
				}

				if (picture.HasMetadata && !String.IsNullOrEmpty(picture.Metadata.Description))
				{
					this.writer.WriteAttribute("alt", picture.Metadata.Description);
				}

				this.writer.WriteAttribute("width", width);
				this.writer.WriteAttribute("height", height);

				// For square wrapping, the legacy align and hspace attributes float the image left
				// with 12 px of side spacing so text flows beside it.
				if (isPicturePositioningSupported && picture.Layout.IsFloating && ((FloatingLayout)picture.Layout).WrappingStyle == TextWrappingStyle.Square)
				{
					this.writer.WriteAttribute("hspace", 12);
					this.writer.WriteAttribute("align", "left");
				}

				var style = new StringBuilder();
				if (picture.HasFill)
				{
					// Only solid brushes are mapped; other fills and outline fills add no style.
					if (picture.Fill is Document.Drawing.SolidColorBrush fill)
					{
						style.Append("background-color:#" + HtmlStyleUtility.ColorToRgbString(fill.Color) + ";");
					}
				}

				if (picture.HasOutline)
				{
					if (picture.Outline.Fill is Document.Drawing.SolidColorBrush outline)
					{
						// Invariant culture keeps the decimal point, so a 1.5 pt outline gives
						// "border:1.5pt solid #" followed by the color string.
						style.Append(String.Format(CultureInfo.InvariantCulture, "border:{0}pt solid #{1};", picture.Outline.Width, HtmlStyleUtility.ColorToRgbString(outline.Color)));
					}
				}

				if (style.Length > 0)
				{
					this.writer.WriteAttribute("style", style.ToString());
				}

				this.writer.WriteEndElement();
			}
		}

		/// <summary>
		/// Adds the positioning for floating layouts only; an inline layout leaves the outer span
		/// without a style.
		/// </summary>
		private void WriteShapeHeader(Drawing.Shape shape, Int32 width, Int32 height, out bool wrappedSpan)
		{
			var shapeStyle = new StringBuilder();
			wrappedSpan = false;

			if (shape.Layout.IsFloating)
			{
				var floatingLayout = (FloatingLayout)shape.Layout;

				if (floatingLayout.WrappingStyle == TextWrappingStyle.TopAndBottom)
				{
					// Top-and-bottom wrapping puts the shape alone in a single-row table, so text
					// sits above and below it.
					this.writer.WriteRaw("<table cellspacing=\"0\" cellpadding=\"0\"><tr>");

					if (floatingLayout.HorizontalPosition.PositionType == HorizontalPositionType.Right)
					{
						// For right alignment, a leading cell of 100% width pushes the shape's
						// cell to the right edge.
						this.writer.WriteRaw("<td style=\"width:100%;\"><td>");
					}

					this.writer.WriteRaw("<td>");
					
				}
				else if (floatingLayout.WrappingStyle == TextWrappingStyle.InFrontOfText ||
						 floatingLayout.WrappingStyle == TextWrappingStyle.BehindText)
				{
					// In-front and behind wrapping become an absolutely positioned block with the
					// shape's pixel size, taken out of the text flow.
					shapeStyle.Append("position:absolute;display:block;");
					shapeStyle.AppendFormat(CultureInfo.InvariantCulture, "width:{0}px;height:{1}px;", width, height);
					switch (floatingLayout.HorizontalPosition.PositionType)
					{
						case HorizontalPositionType.Center:
							shapeStyle.Append("left:0;right:0;margin-left:auto;margin-right:auto;");
							break;
						case HorizontalPositionType.Left:
							// When anchored to something other than the page, the outer span
							// becomes a relative container and the absolute style goes on a new
							// inner span, so left:0 refers to that container rather than the page.
							if (floatingLayout.HorizontalPosition.RelativeTo != HorizontalPositionAnchor.Page)
							{
								this.writer.WriteAttribute("style", "display:block;position:relative");
								this.writer.WriteStartElement("span");
								wrappedSpan = true;
							}

							shapeStyle.Append("left:0;margin-left:0;");
							break;
						case HorizontalPositionType.Right:
							if (floatingLayout.HorizontalPosition.RelativeTo != HorizontalPositionAnchor.Page)
							{
								this.writer.WriteAttribute("style", "display:block;position:relative");
								this.writer.WriteStartElement("span");
								wrappedSpan = true;
							}

							shapeStyle.Append("right:0;margin-right:0;");
							break;
						default:
							// Other horizontal position types use the stored offset, converted
							// from points to pixels, as a left margin.
							shapeStyle.AppendFormat(
								CultureInfo.InvariantCulture, 
								"margin-left:{0}px;",
								Convert.ToInt32(LengthUnitConverter.Convert(floatingLayout.HorizontalPosition.Value, LengthUnit.Point, LengthUnit.Pixel)));
							break;
					}

					// In front of text stacks above the content (9999) and behind text stacks
					// below it (-9999).
					var zIndex = floatingLayout.WrappingStyle == TextWrappingStyle.InFrontOfText ? 9999 : -9999;
					shapeStyle.AppendFormat(CultureInfo.InvariantCulture, "z-index:{0};", zIndex);
				}
			}

			if (shapeStyle.Length > 0)
			{
				this.writer.WriteAttribute("style", shapeStyle.ToString());
			}
		}

		private void WriteTextBox(TextBox textBox)
		{
			// Follows the same wrapping sequence as WritePicture, but with no export or hidden
			// checks; the body comes from WriteTextBoxSpan.
			WriteTab();
			var layout = textBox.Layout;
			var width = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Width, LengthUnit.Point, LengthUnit.Pixel));
			var height = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Height, LengthUnit.Point, LengthUnit.Pixel));
			var isPicturePositioningSupported = IsShapePositioningSupported(layout);
			if (!isPicturePositioningSupported)
			{
				this.writer.WriteRaw("<br/>");
			}

			this.writer.WriteStartElement("span");
			var wrappedSpan = false;
			if (isPicturePositioningSupported)
			{
				this.WriteShapeHeader(textBox, width, height, out wrappedSpan);
			}

			this.WriteTextBoxSpan(textBox, width, height, isPicturePositioningSupported);
			if (!isPicturePositioningSupported)
			{
				this.writer.WriteRaw("<br/>");
			}
			else if ((layout.IsFloating) && (((FloatingLayout)layout).WrappingStyle == TextWrappingStyle.TopAndBottom))
			{
				this.writer.WriteRaw("</td></tr></table>");
			}

			this.writer.WriteEndElement();
			if (wrappedSpan)
			{
				this.writer.WriteEndElement();
			}
		}

		private void WriteTextBoxSpan(TextBox textBox, Int32 width, Int32 height, bool isPicturePositioningSupported)
		{
			this.writer.WriteStartElement("span");
			HtmlStyleWriter.WriteTextBoxStyle(writer, textBox, width, height, isPicturePositioningSupported);
			for (var i = 0; i < textBox.Blocks.Count; i++)
			{
				var block = textBox.Blocks[i];
				// Only paragraph blocks are rendered; other block types inside the text box are
				// skipped.
				if (block.ElementType == ElementType.Paragraph)
				{
					var paragraph = (Paragraph)block;
					foreach (var inline in paragraph.Inlines)
					{
						this.WriteInline(inline, paragraph.ParagraphFormat);
					}

					// The test uses the block index, so a paragraph followed only by non-paragraph
					// blocks still gets the separating breaks.
					if (i != textBox.Blocks.Count - 1)
					{
						this.writer.WriteRaw("<br/><br/>");
					}
				}
			}

			this.writer.WriteEndElement();
		}

		private void WriteRun(Run run)
		{
			this.WriteTab();
			this.writer.WriteStartElement("span");
			if (!this.options.IgnoreStyles)
			{
				// The run style is computed against the document's default character format.
				HtmlStyleWriter.WriteRunStyle(this.writer, run.CharacterFormat, this.document.DefaultCharacterFormat);
			}

			var parent = run.Parent as Paragraph;
			if (parent != null)
			{
				// A dir attribute is added only when the run is right-to-left and its paragraph is
				// not already right-to-left; a run outside a paragraph gets it whenever it is
				// right-to-left.
				if (!parent.ParagraphFormat.RightToLeft && run.CharacterFormat.RightToLeft)
				{
					this.writer.WriteAttribute("dir", "rtl");
				}			
			}
			else if (run.CharacterFormat.RightToLeft)
			{
				this.writer.WriteAttribute("dir", "rtl");
			}

			// HTML collapses runs of spaces and drops edge spaces, so such text is escaped by hand
			// and written raw with non-breaking spaces. Other text goes through WriteContent.
			if (run.Text.Contains("  ") || run.Text.StartsWith(" ") || run.Text.EndsWith(" "))
			{
				// SecurityElement.Escape replaces the characters <, >, &, " and ' with entities
				// and leaves spaces untouched, so the space handling below still works on the
				// result.
				string text = System.Security.SecurityElement.Escape(run.Text);

				if (text.StartsWith(" ") || text.EndsWith(" "))
				{
					// Only the space produced inside &nbsp; are shown in HTML text. As the text start and end with whitespaces, 
					// these are replaced with &nbsp;. This is required for showing the exact space in HTML format.
					text = FixSpaceSurroundedText(text);
				}
				// Pairs are replaced left to right, so "a   b" becomes "a &nbsp; b", which still
				// shows three spaces.
				writer.WriteRaw(text.Replace("  ", " &nbsp;"));
			}
			else
			{
				this.writer.WriteContent(run.Text);
			}			
			
			this.writer.WriteEndElement();
		}

		/// <summary>
		/// Example: "  ab " has two leading and one trailing space and becomes
		/// "&amp;nbsp;&amp;nbsp;ab&amp;nbsp;".
		/// </summary>
		private static String FixSpaceSurroundedText(String text)
		{
			// Handling for fully space text
			if (text.Trim(' ').Length == 0)
			{
				// Text made only of spaces is left to the pair replacement in WriteRun, so "   "
				// becomes " &nbsp; ".
				return text;
			}

			int beginHTMLSpacesCount = text.TakeWhile(c => c == ' ').Count();
			int endHTMLSpacesCount = text.Reverse().TakeWhile(c => c == ' ').Count();

			text = text.Trim(' ');

			for (int i = 0; i < beginHTMLSpacesCount; i++)
			{
				text = "&nbsp;" + text;
			}

			for (int i = 0; i < endHTMLSpacesCount; i++)
			{
				text = text + "&nbsp;";
			}

			return text;
		}
		private void WriteSpecialCharacter(SpecialCharacter specialCharacter, ParagraphFormat paragraphFormat)
		{
			switch (specialCharacter.CharacterType)
			{
				case SpecialCharacterType.LineBreak:
					// Each break discards queued tabs and restarts the tab-stop index, so a tab
					// just before a break produces nothing.
					this.currentTab.Remove(0, this.currentTab.Length);
					this.writer.WriteElement("br");
					this.tabCounter = 0;
					break;
				case SpecialCharacterType.PageBreak:
					this.currentTab.Remove(0, this.currentTab.Length);
					this.writer.WriteRaw("<br" + (!this.options.IgnoreStyles ? " style=\"page-break-after:always\"" : string.Empty) + "/>");
					this.tabCounter = 0;
					break;
				case SpecialCharacterType.ColumnBreak:
					this.currentTab.Remove(0, this.currentTab.Length);
					this.writer.WriteRaw("<br" + (!this.options.IgnoreStyles ? " style=\"clear:both\"" : string.Empty) + "/>");
					this.tabCounter = 0;
					break;
				case SpecialCharacterType.Tab:
					// The tab is only queued here; it appears once the next element calls
					// WriteTab.
					this.AddTabToQueue(paragraphFormat);
					break;
				case SpecialCharacterType.NoteMark:
					// This is the mark inside the note body, so its href is the back-reference and
					// its name is the note anchor. For the first footnote the pair is "#_ftnref1"
					// and "_ftn1". Without a note context the mark text is "?".
					var note = (Note)specialCharacter.GetParentElements(ElementType.Note).First();
					var bookmarksPair = GetNoteBookmarksPair(note);
					WriteNoteMark(noteContext?.CurrentNoteMark ?? "?", specialCharacter.CharacterFormat, bookmarksPair.Value, bookmarksPair.Key);
					break;
			}
		}

		private void WriteBookmarkStart(BookmarkStart bookmarkStart)
		{
			if (this.hyperlinkOpened)
			{
				return;
			}

			var bookmark = bookmarkStart.Document.Bookmarks[bookmarkStart.Name];
			// Only bookmarks registered in the document with an end and a non-empty name produce
			// an empty a element with a name attribute.
			if (bookmark != null && bookmark.End != null && !string.IsNullOrEmpty(bookmarkStart.Name))
			{
				this.WriteTab();
				this.writer.WriteStartElement("a");
				this.writer.WriteAttribute("name", bookmarkStart.Name);
				this.writer.WriteEndElement();
			}
		}

		private void WriteHyperlink(Hyperlink hyperlink, ParagraphFormat paragraphFormat)
		{
			this.WriteTab();
			this.writer.WriteStartElement("a");
			if (!string.IsNullOrEmpty(hyperlink.Address))
			{
				// Bookmark links get a "#" prefix, so the address "Intro" becomes "#Intro".
				this.writer.WriteAttribute(
					"href",
					string.Format(CultureInfo.InvariantCulture, "{0}{1}", hyperlink.IsBookmarkLink ? "#" : string.Empty, hyperlink.Address));
			}

			if (!string.IsNullOrEmpty(hyperlink.ScreenTip))
			{
				this.writer.WriteAttribute("title", hyperlink.ScreenTip);
			}

			if (!string.IsNullOrEmpty(hyperlink.TargetFrame))
			{
				this.writer.WriteAttribute("target", hyperlink.TargetFrame);
			}

			if (!this.options.IgnoreStyles)
			{
				this.writer.WriteAttribute("style", "text-decoration: none;");
			}

			// Set before the display inlines are written so that WriteBookmarkStart skips
			// bookmarks inside the link.
			this.hyperlinkOpened = true;

			if (hyperlink.DisplayInlines.Count > 0)
			{
				foreach (var item in hyperlink.DisplayInlines)
				{
					this.WriteInline(item, paragraphFormat);
				}
			}
			else
			{
				this.writer.WriteContent(string.Empty);
			}

			this.hyperlinkOpened = false;
			this.writer.WriteEndElement();
		}

		/// <summary>
		/// Writes attributes onto the input or select already open, so it must run before any child
		/// element is written.
		/// </summary>
		private void WriteFormFieldDataAndFormat(Field field)
		{
			if (!field.FormData.Enabled)
			{
				this.writer.WriteAttribute("disabled", (string)null);
			}

			if (!string.IsNullOrEmpty(field.FormData.Name))
			{
				this.writer.WriteAttribute("name", field.FormData.Name);
			}

			if (!options.IgnoreStyles)
			{
				HtmlStyleWriter.WriteRunStyle(writer, field.CharacterFormat, this.document.DefaultCharacterFormat);
			}
		}

		private void WriteFormCheckBox(Field field)
		{
			WriteTab();
			this.writer.WriteStartElement("input");
			this.writer.WriteAttribute("type", "checkbox");
			WriteFormFieldDataAndFormat(field);
			if (((FormCheckBoxData)field.FormData).ValueOrDefault)
			{
				this.writer.WriteAttribute("checked", string.Empty);
			}

			this.writer.WriteEndElement();
		}

		private void WriteFormText(Field field)
		{
			WriteTab();
			this.writer.WriteStartElement("input");
			// The returned value is passed to the write of the value attribute further down.
			var valueProperty = HtmlStyleWriter.WriteFormTextFieldType(writer, field);
			WriteFormFieldDataAndFormat(field);

			var data = (FormTextData)field.FormData;
			if (!string.IsNullOrEmpty(data.DefaultValue))
			{
				// The form field's default text is shown as placeholder text rather than as a
				// value.
				this.writer.WriteAttribute("placeholder", data.DefaultValue);
			}

			var val = data.Value;
			if (val != null)
			{
				if (data.TextType == FormTextType.RegularText)
				{
					// to mantain formatting
					val = val.ToString().Replace('\x0b', ' ');
				}
				this.writer.WriteAttribute("value", val, valueProperty);
			}

			this.writer.WriteEndElement();
		}

		private void WriteFormDropDown(Field field)
		{
			WriteTab();
			this.writer.WriteStartElement("select");
			WriteFormFieldDataAndFormat(field);

			var formData = (FormDropDownData)field.FormData;
			for (int i = 0; i < formData.Items.Count; i++)
			{
				this.writer.WriteStartElement("option");
				// With no SelectedItemIndex, no option is marked and the browser's default
				// selection applies.
				if (formData.SelectedItemIndex.HasValue && formData.SelectedItemIndex.Value == i)
				{
					this.writer.WriteAttribute("selected", string.Empty);
				}

				writer.WriteContent(formData.Items[i]);
				this.writer.WriteEndElement();
			}

			this.writer.WriteEndElement();
		}

		private void WriteField(Field field, ParagraphFormat paragraphFormat)
		{
			switch (field.FieldType)
			{
				case FieldType.FormCheckBox:
					WriteFormCheckBox(field);
					break;
				case FieldType.FormText:
					WriteFormText(field);
					break;
				case FieldType.FormDropDown:
					WriteFormDropDown(field);
					break;
				default:
					WriteTab();
					this.writer.WriteStartElement("span");
					// The upper-cased enum name and the instruction text are kept in a style, so a
					// Page field with no instruction gives "mso-field-code:'PAGE';".
					var fieldType = field.FieldType.ToString().ToUpperInvariant();
					var instructionText = field.GetInstructionText();
					this.writer.WriteAttribute("style", "mso-field-code:'"+ fieldType + (String.IsNullOrEmpty(instructionText) ? null : " " + instructionText) + "';");
					switch (field.FieldType)
					{
						case FieldType.NumPages:
						case FieldType.PageRef:
						case FieldType.Page:
						case FieldType.Section:
						case FieldType.SectionPages:
							// Page-dependent fields are written from their stored result inlines
							// as they are.
							foreach (var inline in field.ResultInlines)
							{
								this.WriteInline(inline, paragraphFormat);
							}
							break;
						case FieldType.Seq:
							// The shared resolver produces a single result inline for a Seq field.
							this.WriteInline(sequentialFieldResolver.Resolve(field), paragraphFormat);
							break;
						case FieldType.ListNum:
							// ListNum results are computed against the collected list items.
							foreach (var inline in field.GetResultInlines(listItems))
							{
								this.WriteInline(inline, paragraphFormat);
							}
							break;
						default:
							foreach (var inline in FieldResolver.Resolve(field))
							{
								// Stops if the resolver yields the field itself, since writing it
								// would call WriteField on the same field again without end.
								if (inline == field)
								{
									break;
								}
								this.WriteInline(inline, paragraphFormat);
							}
							break;
					}
					this.writer.WriteEndElement();
					break;
			}
		}

		private KeyValuePair<string, string> GetNoteBookmarksPair(Note note)
		{
			if (!noteBookmarks.TryGetValue(note, out var pair))
			{
				// Numbers are per note type: after two footnotes and one endnote have been
				// registered, a new endnote gets "_edn2" and "_ednref2". Caching makes the
				// reference and the body mark agree, whichever is written first.
				var noteHref = noteBookmarks.Keys.Count(k => k.NoteType == note.NoteType) + 1;
				var noteName = (note.NoteType == NoteType.Footnote ? "_ftn" : "_edn") + noteHref;
				var noteHrefBack = (note.NoteType == NoteType.Footnote ? "_ftnref" : "_ednref") + noteHref;

				pair = new KeyValuePair<string, string>(noteName, noteHrefBack);
				noteBookmarks.Add(note, pair);
			}

			return pair;
		}
		
		/// <summary>
		/// Writes an a element with href and name, holding a styled span with the mark text.
		/// </summary>
		private void WriteNoteMark(string mark, CharacterFormat format, string href, string name)
		{
			writer.WriteStartElement("a");
			writer.WriteAttribute("href", "#" + href);
			writer.WriteAttribute("name", name);
			writer.WriteStartElement("span");
			if (!options.IgnoreStyles)
			{
				HtmlStyleWriter.WriteRunStyle(writer, format, this.document.DefaultCharacterFormat);
			}

			writer.WriteContent(mark);
			writer.WriteEndElement();
			writer.WriteEndElement();
		}

		private void WriteTab()
		{
			// Nothing queued means nothing to write; otherwise the queue is written once and then
			// emptied.
			if (this.currentTab.Length == 0)
			{
				return;
			}

			this.writer.WriteRaw(this.currentTab.ToString());
			this.currentTab.Remove(0, this.currentTab.Length);
		}

		private void AddTabToQueue(ParagraphFormat paragraphFormat)
		{
			// Without a tab stop, or with no leader, a tab becomes five non-breaking spaces with
			// no decorator.
			var character = "&nbsp;";
			var count = 5;

			// with no tab decorator
			var tabDecorator = string.Empty;
			// Tab stops are consumed in order. With one dot-leader stop, the first tab gives six
			// dots styled "mso-tab-count:1 dotted", and the second falls back to five &nbsp;.
			if (paragraphFormat.Tabs.Count > this.tabCounter)
			{
				TabStop tab = paragraphFormat.Tabs[this.tabCounter++];
				switch (tab.Leader)
				{
					case TabStopLeader.None:
						break;
					case TabStopLeader.Dot:
						count = 6;
						character = ".";
						tabDecorator = "dotted";
						break;
					case TabStopLeader.Hyphen:
						count = 4;
						character = "-";
						tabDecorator = "dashed";
						break;
					case TabStopLeader.Underscore:
						count = 3;
						character = "_";
						tabDecorator = "lined";
						break;
				}
			}

			var buffer = new StringBuilder();
			if (!this.options.IgnoreStyles)
			{
				buffer.Append("<span style=\"mso-tab-count:1" + (!string.IsNullOrEmpty(tabDecorator) ? " " + tabDecorator : string.Empty) + "\">");
			}
			else
			{
				buffer.Append("<span>");
			}

			for (var i = 0; i < count; i++)
			{
				buffer.Append(character);
			}

			buffer.Append(" </span>");

			this.currentTab.Append(buffer.ToString());
		}

		/// <summary>
		/// Through and tight wrapping, and a vertical anchor relative to the page, cannot be
		/// mapped; inline layouts are always supported.
		/// </summary>
		private static bool IsShapePositioningSupported(Layout layout)
		{
			if (layout.IsFloating)
			{
				var floatingLayout = (FloatingLayout)layout;
				if (floatingLayout.WrappingStyle == TextWrappingStyle.Through || floatingLayout.WrappingStyle == TextWrappingStyle.Tight)
				{
					return false;
				}

				if (floatingLayout.VerticalPosition.RelativeTo == VerticalPositionAnchor.Page)
				{
					return false;
				}
			}

			return true;
		}

		#endregion
	}
}
