/*
 * Writes each inline element of a document model as HTML through an XWriter. Pictures become img
 * elements, runs become text that may be wrapped in a span, sup or sub, and special characters
 * become tab text or br/hr markup. Hyperlinks and bookmarks become a elements, and fields become
 * non-editable spans. WriteInline dispatches on the runtime type and is re-entered for hyperlink
 * children and field results. Two values persist between calls. hyperlinkOpened marks an a element
 * left open by the fallback hyperlink branch. tabCounter counts tabs since the last ResetTabs, and
 * the first tab closes that open anchor.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using RalsaLin.Office.Document;
using RalsaLin.Office.Document.External.Xml;

namespace RalsaLin.Office.Document.Html
{
	internal class HtmlInlineWriter
	{
		/// <summary>
		/// Keeps references to the caller's writer, document, options and image cache; currentTab
		/// starts as an empty buffer and the tab counter and anchor flag start at their defaults.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public HtmlInlineWriter(XWriter writer, DocumentModel document, HtmlSaveOptions options, string picturesSrcFolder, Dictionary<Stream, HtmlPictureItem> imageCache, bool exportPictures, bool embedPictures)
		{
			this.document = document;
			this.options = options;
			this.picturesSrcFolder = picturesSrcFolder;
			this.currentTab = new StringBuilder();
			this.imageCache = imageCache;
			this.exportPictures = exportPictures;
			this.embedPictures = embedPictures;
			this.writer = writer;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void WriteInline(Inline inline, ParagraphFormat paragraphFormat)
		{
			// Each branch casts and returns, so exactly one writer handles an inline; the first
			// matching type check wins.
			if (inline is Picture)
			{
				this.WritePicture((Picture)inline);
				return;
			}
			if (inline is Run)
			{
				this.WriteRun((Run)inline);
				return;
			}
			if (inline is SpecialCharacter)
			{
				this.WriteSpecialCharacter((SpecialCharacter)inline, paragraphFormat);
				return;
			}
			if (inline is Hyperlink)
			{
				this.WriteHyperlink((Hyperlink)inline, paragraphFormat);
				return;
			}
			if (inline is BookmarkEnd)
			{
				this.WriteBookmarkEnd((BookmarkEnd)inline);
				return;
			}
			if (inline is BookmarkStart)
			{
				this.WriteBookmarkStart((BookmarkStart)inline);
				return;
			}
			if (inline is Field)
			{
				this.WriteField((Field)inline, paragraphFormat);
				return;
			}
			// Inline kinds without a branch above throw, so a new inline type needs its own case
			// here.
			throw new NotSupportedException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ResetTabs()
		{
			// Closes the anchor that WriteHyperlink's fallback branch leaves open; without this,
			// later content would stay nested inside that link.
			if (this.hyperlinkOpened)
			{
				this.writer.WriteEndElement();
				this.hyperlinkOpened = false;
			}
			this.tabCounter = 0;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WritePicture(Picture picture)
		{
			// A picture with zero width or height writes nothing at all.
			if (picture.Width == 0 || picture.Height == 0)
			{
				return;
			}
			// The available width comes from HtmlSaveOptions.PagePixelWidth when set, otherwise
			// from the section page width converted to pixels.
			double num = this.options.PagePixelWidth ?? ((double)this.document.SectionProperties.PageWidth.ToPixels());
			double num2 = picture.Width.ToPixels();
			double num3 = picture.Height.ToPixels();
			// Oversized pictures are scaled down to the page width with the aspect ratio kept,
			// e.g. page 600, picture 1200x800 gives 600x400 before rounding.
			if (num2 > num)
			{
				num3 = num * num3 / num2;
				num2 = num;
			}
			int width = (int)Math.Round(num2);
			int height = (int)Math.Round(num3);
			// Formats accepted by IsFullySupportedFormat keep their own bytes and file reference;
			// all others are written as PNG in the else branch.
			if (HtmlPicturesExporter.IsFullySupportedFormat(picture.Format))
			{
				this.writer.WriteStartElement("img");
				// The id and data-* metadata are written only for Inline layout, and that flag
				// also selects how WritePictureSrcTag builds src.
				bool isPicturePositioningSupported = HtmlInlineWriter.IsPicturePositioningSupported(picture.WrapLayout);
				if (isPicturePositioningSupported)
				{
					this.WritePictureHeader(picture, width, height);
				}
				this.writer.WriteAttributeString("width", width.ToString(CultureInfo.InvariantCulture));
				this.writer.WriteAttributeString("height", height.ToString(CultureInfo.InvariantCulture));
				this.WritePictureSrcTag(picture, width, height, isPicturePositioningSupported);
				// Only Inline and WrappedTopAndBottom get a style attribute; every other layout
				// gets none.
				switch (picture.WrapLayout)
				{
				case Layout.Inline:
					this.writer.WriteAttributeString("style", "vertical-align:" + PictureVerticalAlignmentConverter.ToString((int)picture.VerticalAlignment));
					break;
				case Layout.WrappedTopAndBottom:
				{
					// Right edge of the usable area: page width minus right margin minus right
					// page-border padding, e.g. 816 - 96 - 0 = 720, so a frame right of 500 gives
					// margin-right 220px.
					float num5 = (float)this.document.SectionProperties.PageWidth.ToPixels() - this.document.SectionProperties.PageMargin.Right.ToPixels() - this.document.PageBorderSettings.Padding.Right.ToPixels();
					float num6 = picture.Frame.Left.ToPixels();
					float value = num5 - picture.Frame.Right.ToPixels();
					this.writer.WriteAttributeString("style", "display: block; margin-left: " + num6.ToString(CultureInfo.InvariantCulture) + "px; margin-right:" + value.ToString(CultureInfo.InvariantCulture) + "px;");
					break;
				}
				}
				this.writer.WriteEndElement();
			}
			else
			{
				this.writer.WriteStartElement("img");
				// Embedded pictures become a base64 PNG data URI from GetPictureBytes, which
				// converts to PNG. Otherwise src is the picture id with a .png extension, under
				// pictures/ when exporting; an id printing as 7 gives pictures/7.png.
				this.writer.WriteAttributeString("src", this.embedPictures ? "data:image/png;base64," + Convert.ToBase64String(HtmlPicturesExporter.GetPictureBytes(picture, this.imageCache)) : Path.ChangeExtension(this.exportPictures ? ("pictures/" + picture.Id.ToString()) : picture.Id.ToString(), ".png"));
				this.writer.WriteAttributeString("width", width.ToString(CultureInfo.InvariantCulture));
				this.writer.WriteAttributeString("height", height.ToString(CultureInfo.InvariantCulture));
				this.writer.WriteAttributeString("style", "vertical-align:" + PictureVerticalAlignmentConverter.ToString((int)picture.VerticalAlignment));
				this.writer.WriteEndElement();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WritePictureSrcTag(Picture picture, int width, int height, bool isPicturePositioningSupported)
		{
			// Both branches produce the picture id followed by its format extension; this one goes
			// through Path.ChangeExtension, which replaces any dotted suffix the id text already
			// has.
			if (isPicturePositioningSupported)
			{
				this.writer.WriteAttributeString("src", Path.ChangeExtension(picture.Id.ToString(), HtmlPicturesExporter.GetPictureFormatExtension(picture)));
				return;
			}
			this.writer.WriteAttributeString("src", HtmlPicturesExporter.GetPictureFileName(picture, this.imageCache));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WritePictureHeader(Picture picture, int width, int height)
		{
			// Records picture properties that width and height alone don't carry: original size in
			// pixels, crop, rotation, flips and layout. Booleans are written as 1 or 0.
			string text = picture.Id.ToString();
			this.writer.WriteAttributeString("id", text);
			this.writer.WriteAttributeString("data-originalwidth", picture.OriginalSize.Width.ToPixels().ToString(CultureInfo.InvariantCulture));
			this.writer.WriteAttributeString("data-originalheight", picture.OriginalSize.Height.ToPixels().ToString(CultureInfo.InvariantCulture));
			// Caption is written whenever it isn't null, even if empty, while Name below is
			// skipped when empty.
			if (picture.Caption != null)
			{
				this.writer.WriteAttributeString("data-caption", picture.Caption);
			}
			if (!string.IsNullOrEmpty(picture.Name))
			{
				this.writer.WriteAttributeString("data-name", picture.Name);
			}
			if (picture.CompressionQuality != null)
			{
				this.writer.WriteAttributeString("data-compression-quality", picture.CompressionQuality.ToString());
			}
			this.writer.WriteAttributeString("data-layout", LayoutConverter.ToString((int)picture.WrapLayout));
			this.writer.WriteAttributeString("data-crop-left", picture.CropLeft.ToString(CultureInfo.InvariantCulture));
			this.writer.WriteAttributeString("data-crop-top", picture.CropTop.ToString(CultureInfo.InvariantCulture));
			this.writer.WriteAttributeString("data-crop-right", picture.CropRight.ToString(CultureInfo.InvariantCulture));
			this.writer.WriteAttributeString("data-crop-bottom", picture.CropBottom.ToString(CultureInfo.InvariantCulture));
			this.writer.WriteAttributeString("data-rotation-angle", picture.RotationAngle.ToString(CultureInfo.InvariantCulture));
			this.writer.WriteAttributeString("data-flip-horizontal", picture.FlipHorizontal ? "1" : "0");
			this.writer.WriteAttributeString("data-flip-vertical", picture.FlipVertical ? "1" : "0");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteRun(Run run)
		{
			// At most one wrapper element is used, with letter spacing taking precedence over
			// superscript and superscript over subscript. Spacing 0.5 on a superscript run gives a
			// span with letter-spacing:0.5 (no unit added) and no sup.
			bool flag = run.SpacingBetweenCharacters != 0.0;
			bool flag2 = run.Superscript;
			bool flag3 = run.Subscript;
			if (flag)
			{
				this.writer.WriteStartElement("span");
				this.writer.WriteAttributeString("style", "letter-spacing:" + run.SpacingBetweenCharacters.ToString(CultureInfo.InvariantCulture) + "; mso-spacerun: yes");
			}
			else if (flag2)
			{
				this.writer.WriteStartElement("sup");
			}
			else if (flag3)
			{
				this.writer.WriteStartElement("sub");
			}
			this.writer.WriteString(run.Text);
			// The end element is written only when one of the three wrappers was opened above.
			if (flag || flag2 || flag3)
			{
				this.writer.WriteEndElement();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteSpecialCharacter(SpecialCharacter specialCharacter, ParagraphFormat paragraphFormat)
		{
			switch (specialCharacter.CharacterKind)
			{
			// A tab updates the tab bookkeeping and is then written as a literal tab character.
			case SpecialCharacterKind.Tab:
				this.WriteTab();
				this.writer.WriteString("\t");
				return;
			case SpecialCharacterKind.LineBreak:
				// When the paragraph has a leader tab, a line break is handled as a tab: no br is
				// written and the tab count is not reset.
				if (paragraphFormat.ContainsTabWithLeader())
				{
					this.WriteTab();
					return;
				}
				this.writer.WriteStartElement("br");
				this.writer.WriteEndElement();
				this.ResetTabs();
				return;
			// A page break is rendered as br, br, hr, then a br carrying clear=all and a
			// page-break-before style, then a final br.
			case SpecialCharacterKind.PageBreak:
				this.writer.WriteStartElement("br");
				this.writer.WriteEndElement();
				this.writer.WriteStartElement("br");
				this.writer.WriteEndElement();
				this.writer.WriteStartElement("hr");
				this.writer.WriteEndElement();
				this.writer.WriteStartElement("br");
				this.writer.WriteAttributeString("clear", "all");
				this.writer.WriteAttributeString("style", "page-break-before: always; mso-break-type:page-break");
				this.writer.WriteEndElement();
				this.writer.WriteStartElement("br");
				this.writer.WriteEndElement();
				return;
			default:
				throw new NotSupportedException();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteBookmarkStart(BookmarkStart bookmarkStart)
		{
			// The bookmark start becomes an empty anchor whose id is the bookmark name.
			this.writer.WriteStartElement("a");
			this.writer.WriteAttributeString("id", bookmarkStart.Name);
			this.writer.WriteFullEndElement();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteBookmarkEnd(BookmarkEnd bookmarkEnd)
		{
			// The end marker looks up its matching start and writes a second anchor using the name
			// attribute; it is skipped when no start is found or the name is empty.
			BookmarkStart bookmarkStart = KnownAncestorsProvider.FindBookmarkStart(bookmarkEnd);
			if (bookmarkStart == null || string.IsNullOrEmpty(bookmarkStart.Name))
			{
				return;
			}
			this.writer.WriteStartElement("a");
			this.writer.WriteAttributeString("name", bookmarkStart.Name);
			this.writer.WriteFullEndElement();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteHyperlink(Hyperlink hyperlink, ParagraphFormat paragraphFormat)
		{
			if (hyperlink.Style == HyperlinkStyle.Email)
			{
				this.writer.WriteStartElement("a");
				string text = hyperlink.NavigateUri.ToString();
				Debug.Assert(text.StartsWith("mailto:"));
				this.writer.WriteAttributeString("href", hyperlink.NavigateUri.ToString());
				this.writer.WriteString(text.Substring("mailto:".Length));
				this.writer.WriteEndElement();
				return;
			}
			// Web links take href from NavigateUri, or from NavigateString when there is no URI.
			// The shown text comes from GetText rather than from writing each child inline.
			if (hyperlink.Style == HyperlinkStyle.WebLink)
			{
				this.writer.WriteStartElement("a");
				if (hyperlink.NavigateUri != null)
				{
					this.writer.WriteAttributeString("href", hyperlink.NavigateUri.ToString());
				}
				else
				{
					this.writer.WriteAttributeString("href", hyperlink.NavigateString);
				}
				// The target attribute is written only when it is non-empty.
				if (hyperlink.Target.Length > 0)
				{
					this.writer.WriteAttributeString("target", hyperlink.Target);
				}
				this.writer.WriteString(hyperlink.GetText());
				this.writer.WriteEndElement();
				return;
			}
			else
			{
				// Other styles open one anchor and leave it open while the child inlines are
				// written recursively. A later tab or ResetTabs closes it, and consecutive such
				// hyperlinks share the open anchor.
				if (!this.hyperlinkOpened)
				{
					this.writer.WriteStartElement("a");
					this.writer.WriteAttributeString("href", hyperlink.NavigateString);
					this.hyperlinkOpened = true;
				}
				Inline inline = hyperlink.FirstChild;
				while (inline != null)
				{
					this.WriteInline(inline, paragraphFormat);
					inline = (Inline)inline.NextSibling;
				}
				return;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteField(Field field, ParagraphFormat paragraphFormat)
		{
			// Only the Begin marker produces output; any other field marker writes nothing.
			if (field.FieldCharType == FieldCharType.Begin)
			{
				StringBuilder fieldBuilder = new StringBuilder();
				Inline inline = (Inline)field.NextSibling;
				// Collects the text of Run siblings after the Begin marker. Collection stops at
				// the first End field or at the last sibling.
				while (inline != null && (!(inline is Field) || ((Field)inline).FieldCharType != FieldCharType.End))
				{
					if (inline is Run)
					{
						fieldBuilder.Append(((Run)inline).Text);
					}
					inline = (Inline)inline.NextSibling;
				}
				this.writer.WriteStartElement("span");
				this.writer.WriteAttributeString("data-lsr-type", "field");
				this.writer.WriteAttributeString("data-lsr-field", fieldBuilder.ToString());
				this.writer.WriteAttributeString("contenteditable", "false");
				// The span shows the field result when there is one, otherwise the collected field
				// text.
				if (field.Result == null)
				{
					this.writer.WriteString(fieldBuilder.ToString());
				}
				else
				{
					this.WriteInline(field.Result, paragraphFormat);
				}
				this.writer.WriteEndElement();
				return;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteTab()
		{
			// Counts tabs since the last reset. On the first one it closes any open hyperlink
			// anchor and empties currentTab, so three tabs close the anchor once and leave the
			// counter at 3.
			this.tabCounter++;
			if (this.tabCounter == 1)
			{
				if (this.hyperlinkOpened)
				{
					this.writer.WriteEndElement();
					this.hyperlinkOpened = false;
				}
				this.currentTab.Clear();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AddTabToQueue(ParagraphFormat paragraphFormat)
		{
			// With a leader tab present this falls back to WriteTab. Otherwise it counts the tab
			// and appends a tab character to currentTab, clearing the buffer on the first tab
			// without touching an open anchor.
			if (paragraphFormat.ContainsTabWithLeader())
			{
				this.WriteTab();
				return;
			}
			this.tabCounter++;
			if (this.tabCounter == 1)
			{
				this.currentTab.Clear();
			}
			this.currentTab.Append('\t');
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsPicturePositioningSupported(Layout layout)
		{
			// Only Inline layout counts as positioned, which drives both the metadata header and
			// the src choice.
			return layout == Layout.Inline;
		}

		/// <summary>
		/// Shared output writer; every element in this class is started and ended on it in strict
		/// nesting order.
		/// </summary>
		private readonly XWriter writer;

		private readonly DocumentModel document;

		private readonly HtmlSaveOptions options;

		private readonly string picturesSrcFolder;

		/// <summary>
		/// Caller-owned picture cache, passed unchanged to HtmlPicturesExporter.
		/// </summary>
		private readonly Dictionary<Stream, HtmlPictureItem> imageCache;

		/// <summary>
		/// Tab buffer, cleared whenever the tab counter goes from 0 to 1.
		/// </summary>
		private readonly StringBuilder currentTab;

		private readonly bool exportPictures;

		private readonly bool embedPictures;

		/// <summary>
		/// Tabs seen since the last ResetTabs; the value 1 is what triggers the per-run cleanup.
		/// </summary>
		private int tabCounter;

		/// <summary>
		/// True while an anchor from WriteHyperlink's fallback branch is open; WriteTab and
		/// ResetTabs close it and reset this flag.
		/// </summary>
		private bool hyperlinkOpened;
	}
}
