/*
 * Writes a paragraph's inline elements as HTML through an XWriter. WriteInline dispatches on the
 * element type, and it recurses for nested inlines such as content-control children, hyperlink
 * display text, field results and text-box paragraphs. Tabs are not written at once: they are
 * queued as spans in currentTab and flushed by WriteTab just before the next element, while breaks
 * drop the queue and restart the tab-stop index. Pictures are looked up in a stream-keyed cache
 * shared with the caller. Note marks get anchor-name pairs cached per note, so a mark in the text
 * and the mark in the note's content link to each other.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using RalsaLin.Office.Document.Collections;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Document.Utils;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.IO;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.Html;

/// <summary>
/// The writer class for html export of inline elements.
/// </summary>
internal class HtmlInlineWriter
{
    #region Fields

    private readonly XWriter writer;
    private readonly DocumentModel document;
    private readonly HtmlSaveOptions options;
    /// <summary>
    /// Cache keyed by picture stream, shared with the caller; GetPictureItem adds an entry for each
    /// new stream, so pictures sharing one stream share one item and one file name.
    /// </summary>
    private readonly Dictionary<Stream, HtmlPictureItem> imageCache;
    /// <summary>
    /// Tab spans waiting to be written; WriteTab emits them before the next element, and break
    /// characters and ResetTabs discard them.
    /// </summary>
    private readonly StringBuilder currentTab;
    private readonly Func<HtmlPictureItem, string> getPictureSrcPath;
    private readonly bool exportPictures;
    private readonly bool embedPictures;
    private readonly ListItemCollection listItems;
    private readonly SequentialFieldResolver sequentialFieldResolver;
    private readonly NoteRenderingContext noteContext;
    /// <summary>
    /// Anchor names per note, with the note anchor as Key and the reference anchor as Value, filled
    /// lazily by GetNoteBookmarksPair.
    /// </summary>
    private readonly Dictionary<Note, KeyValuePair<string, string>> noteBookmarks;
    /// <summary>
    /// Index into the paragraph's Tabs for the next tab character; each tab consumes one stop, and
    /// breaks and ResetTabs set it back to zero.
    /// </summary>
    private int tabCounter;
    /// <summary>
    /// True only while a hyperlink's display inlines are being written, so WriteBookmarkStart emits
    /// no anchor inside the open &lt;a&gt;.
    /// </summary>
    private bool hyperlinkOpened;

    #endregion

    #region Constructor

    /// <summary>
    /// Initializes a new instance of the HtmlInlineWriter class.
    /// </summary>
    /// <param name="writer">The <see cref="XWriter"/> instance to use as the underlying writer.</param>
    /// <param name="document">Document model.</param>
    /// <param name="options">Options that specify how a document should be saved.</param>
    /// <param name="getPictureSrcPath">Delegate returning picture source path based on a respective <see cref="HtmlPictureItem"/> object.</param>
    /// <param name="imageCache">The dictionary containing already discovered pictures.</param>
    /// <param name="exportPictures">Flag to export pictures; the ones can be replaced with their path or embedded in the content depending on <paramref name="embedPictures"/>.</param>
    /// <param name="embedPictures">If this flag is set, pictures are turned into base64 and inserted into content instead of being referenced by a file name.</param>
    /// <param name="listItems">List items' information.</param>
    /// <param name="sequentialFieldResolver">The index resolver for sequential fields.</param>
    /// <param name="noteContext">Note rendering context.</param>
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
        currentTab = new StringBuilder();
        this.exportPictures = exportPictures;
        this.embedPictures = embedPictures;
        this.listItems = listItems;
        this.sequentialFieldResolver = sequentialFieldResolver;
        this.noteContext = noteContext;
        // Starts empty for each writer, so note numbering restarts at 1 per instance.
        noteBookmarks = new Dictionary<Note, KeyValuePair<string, string>>();
    }

    #endregion

    #region Public methods

    /// <summary>
    /// Element types with no case here produce no output. The paragraph format is passed down
    /// through recursion so tabs inside hyperlinks, fields or content controls still use the
    /// enclosing paragraph's tab stops.
    /// </summary>
    public void WriteInline(Inline inline, ParagraphFormat paragraphFormat)
    {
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
                // Content controls add no markup of their own; only their children are written.
                foreach (var inl in ((InlineContentControl)inline).Inlines)
                    WriteInline(inl, paragraphFormat);
                break;
            case ElementType.Note:
                // In-text note mark: it links to the note anchor (Key, e.g. _ftn1) and is named
                // with the reference anchor (Value, e.g. _ftnref1); the NoteMark case in
                // WriteSpecialCharacter uses the reverse pair so each links to the other.
                var note = (Note)inline;
                var bookmarks = GetNoteBookmarksPair(note);
                WriteNoteMark(noteContext.GenerateNoteMark(note, true), note.CharacterFormat, bookmarks.Key,
                    bookmarks.Value);
                break;
        }
    }

    /// <summary>
    /// Resets the tab-related variables.
    /// </summary>
    public void ResetTabs()
    {
        // Drops queued tab spans and makes the next tab use the first tab stop again.
        tabCounter = 0;
        currentTab.Remove(0, currentTab.Length);
    }

    #endregion

    #region Private functions and classes

    /// <summary>
    /// Writes a picture.
    /// </summary>
    /// <param name="picture">The <see cref="Picture"/> instance to write.</param>
    private void WritePicture(Picture picture)
    {
        // do not export pics that aren't meant to be exported, or hidden ones
        if (!exportPictures ||
            picture.HasMetadata && picture.Metadata.Hidden ||
            (string.IsNullOrEmpty(picture.OnlineVideo?.EmbeddedHtml) || !options.EmbedOnlineVideos) &&
            !(options.KeepImageLinks && !string.IsNullOrEmpty(picture.Link)) &&
            HtmlPicturesExporter.GetPictureItem(imageCache, picture).EncodingFormat == BitmapEncodingFormat.Unknown)
        {
            // Skipped when export is off, the picture is hidden, or none of the routes applies:
            // embedded online video, kept link, or a decodable image. The format check calls
            // GetPictureItem, which decodes the stream and adds it to the cache even when the
            // picture is then skipped.
            return;
        }

        // Queued tabs are flushed first so they appear in front of the picture.
        WriteTab();

        // calculate picture size
        var layout = picture.Layout;
        // Layout sizes are in points; they are converted to pixels and rounded by Convert.ToInt32,
        // which rounds halves to even (10.5 becomes 10, 11.5 becomes 12).
        var width = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Width, LengthUnit.Point, LengthUnit.Pixel));
        var height = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Height, LengthUnit.Point, LengthUnit.Pixel));
        // False for floating layouts wrapped Through or Tight or anchored vertically to the page;
        // such pictures are written between two <br/> tags with no positioning styles.
        var isSpanRequired = IsShapePositioningSupported(layout);

        if (!isSpanRequired)
            writer.WriteRaw("<br/>");

        writer.WriteStartElement("span");

        var shapePositioningWrapped = false;

        // Adds positioning styles to the span just opened and may open an inner span, reported
        // through shapePositioningWrapped.
        if (isSpanRequired)
            WriteShapeHeader(picture, width, height, out shapePositioningWrapped);

        WritePictureImgTag(picture, width, height, isSpanRequired);

        // Closing mirrors opening: the trailing break, or the table that WriteShapeHeader opened
        // for top-and-bottom wrapping, then the span holding the styles.
        if (!isSpanRequired)
            writer.WriteRaw("<br/>");
        else if (layout.IsFloating && ((FloatingLayout)layout).WrappingStyle == TextWrappingStyle.TopAndBottom)
            writer.WriteRaw("</td></tr></table>");

        writer.WriteEndElement();

        // Closes the outer span that received the relative-position style in WriteShapeHeader.
        if (shapePositioningWrapped)
            writer.WriteEndElement();
    }

    /// <summary>
    /// Picks the source in priority order. Embedded online-video HTML is written raw instead of an
    /// &lt;img&gt;. Otherwise the original link is used when KeepImageLinks is set. Failing both,
    /// the cached image is used, either as a base64 data URI or as the path from getPictureSrcPath.
    /// </summary>
    private void WritePictureImgTag(Picture picture, int width, int height, bool isPicturePositioningSupported)
    {
        // at the very first level try putting out a Online Video embed tag
        var embeddedVideoContent = picture.OnlineVideo?.EmbeddedHtml;
        if (!string.IsNullOrEmpty(embeddedVideoContent) && options.EmbedOnlineVideos)
        {
            writer.WriteRaw(embeddedVideoContent);
            return;
        }

        writer.WriteStartElement("img");

        if (options.KeepImageLinks && !string.IsNullOrEmpty(picture.Link))
        {
            writer.WriteAttribute("src", picture.Link);
        }
        else
        {
            // Lookup picture record in cache
            var pictureItem = HtmlPicturesExporter.GetPictureItem(imageCache, picture);

            // PictureBytes holds the decoded bytes, so metafiles and other converted formats are
            // embedded or referenced as PNG; the media type comes from the same converted format.
            var src = embedPictures
                ? "data:" + pictureItem.EncodingFormat.GetMediaType() + ";base64," + Convert.ToBase64String(pictureItem.PictureBytes)
                : getPictureSrcPath(pictureItem);

            writer.WriteAttribute("src", src);
        }

        if (picture.HasMetadata && !string.IsNullOrEmpty(picture.Metadata.Description))
        {
            writer.WriteAttribute("alt", picture.Metadata.Description);
        }

        writer.WriteAttribute("width", width);
        writer.WriteAttribute("height", height);

        // Square wrapping is approximated with align=left and a horizontal space of 12 pixels.
        if (isPicturePositioningSupported && picture.Layout.IsFloating &&
            ((FloatingLayout)picture.Layout).WrappingStyle == TextWrappingStyle.Square)
        {
            writer.WriteAttribute("hspace", 12);
            writer.WriteAttribute("align", "left");
        }

        var stylesBuilder = new StringBuilder();

        // fill the picture
        if (picture.HasFill && picture.Fill is SolidColorBrush)
            stylesBuilder.Append("background-color:#" + HtmlStyleUtility.ColorToRgbString(((SolidColorBrush)picture.Fill).Color) + ";");

        // picture border
        if (picture.HasOutline && picture.Outline.Fill is SolidColorBrush brush)
            stylesBuilder.Append(string.Format(CultureInfo.InvariantCulture, "border:{0}pt solid #{1};", picture.Outline.Width, HtmlStyleUtility.ColorToRgbString(brush.Color)));

        // The style attribute is written only when at least one rule was collected.
        if (stylesBuilder.Length > 0)
            writer.WriteAttribute("style", stylesBuilder.ToString());

        writer.WriteEndElement();
    }

    /// <summary>
    /// Writes positioning for a floating shape onto the span the caller just opened; inline shapes
    /// and other wrapping styles get nothing here. wrappedSpan tells the caller it must close one
    /// extra element.
    /// </summary>
    private void WriteShapeHeader(Shape shape, int width, int height, out bool wrappedSpan)
    {
        var stylesBuilder = new StringBuilder();
        wrappedSpan = false;

        if (shape.Layout.IsFloating)
        {
            var floatingLayout = (FloatingLayout)shape.Layout;

            if (floatingLayout.WrappingStyle == TextWrappingStyle.TopAndBottom)
            {
                // Top-and-bottom wrapping puts the shape in its own table cell so text stays above
                // and below it; right-positioned shapes get a full-width cell written first. The
                // caller writes the closing tags.
                writer.WriteRaw("<table cellspacing=\"0\" cellpadding=\"0\"><tr>");
                if (floatingLayout.HorizontalPosition.PositionType == HorizontalPositionType.Right)
                    writer.WriteRaw("<td style=\"width:100%;\"><td>");
                writer.WriteRaw("<td>");
            }
            else if (floatingLayout.WrappingStyle == TextWrappingStyle.InFrontOfText ||
                floatingLayout.WrappingStyle == TextWrappingStyle.BehindText)
            {
                // In front of or behind text: the shape is taken out of flow with absolute
                // positioning and given its pixel size explicitly.
                stylesBuilder.Append("position:absolute;display:block;");
                stylesBuilder.AppendFormat(CultureInfo.InvariantCulture, "width:{0}px;height:{1}px;", width, height);

                switch (floatingLayout.HorizontalPosition.PositionType)
                {
                    case HorizontalPositionType.Center:
                        stylesBuilder.Append("left:0;right:0;margin-left:auto;margin-right:auto;");
                        break;
                    case HorizontalPositionType.Left:
                        // When not page-relative, the caller's span becomes a relatively
                        // positioned block so left:0 is measured from it, and an inner span is
                        // opened to receive the styles built here.
                        if (floatingLayout.HorizontalPosition.RelativeTo != HorizontalPositionAnchor.Page)
                        {
                            writer.WriteAttribute("style", "display:block;position:relative");
                            writer.WriteStartElement("span");
                            wrappedSpan = true;
                        }
                        stylesBuilder.Append("left:0;margin-left:0;");
                        break;
                    case HorizontalPositionType.Right:
                        if (floatingLayout.HorizontalPosition.RelativeTo != HorizontalPositionAnchor.Page)
                        {
                            writer.WriteAttribute("style", "display:block;position:relative");
                            writer.WriteStartElement("span");
                            wrappedSpan = true;
                        }
                        stylesBuilder.Append("right:0;margin-right:0;");
                        break;
                    default:
                        // Other position types use the numeric horizontal offset, converted from
                        // points to pixels, as a left margin.
                        stylesBuilder.AppendFormat(CultureInfo.InvariantCulture, "margin-left:{0}px;",
                            Convert.ToInt32(LengthUnitConverter.Convert(floatingLayout.HorizontalPosition.Value,
                                LengthUnit.Point, LengthUnit.Pixel)));
                        break;
                }

                // A large positive z-index raises in-front shapes above text; the negative one
                // places behind-text shapes under it.
                stylesBuilder.AppendFormat(CultureInfo.InvariantCulture, "z-index:{0};",
                    floatingLayout.WrappingStyle == TextWrappingStyle.InFrontOfText ? 9999 : -9999);
            }
        }

        // Lands on the inner span when one was opened above, otherwise on the caller's span.
        if (stylesBuilder.Length > 0)
            writer.WriteAttribute("style", stylesBuilder.ToString());
    }

    /// <summary>
    /// Writes a textbox
    /// </summary>
    /// <param name="textBox">The <see cref="TextBox"/> instance to write.</param>
    private void WriteTextBox(TextBox textBox)
    {
        // Same structure as WritePicture, with the text box content in place of the <img>.
        WriteTab();

        // calculate textbox size
        var layout = textBox.Layout;
        var width = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Width, LengthUnit.Point, LengthUnit.Pixel));
        var height = Convert.ToInt32(LengthUnitConverter.Convert(layout.Size.Height, LengthUnit.Point, LengthUnit.Pixel));
        var isSpanRequired = IsShapePositioningSupported(layout);

        if (!isSpanRequired)
            writer.WriteRaw("<br/>");

        writer.WriteStartElement("span");

        var shapePositioningWrapped = false;

        if (isSpanRequired)
            WriteShapeHeader(textBox, width, height, out shapePositioningWrapped);

        WriteTextBoxSpan(textBox, width, height, isSpanRequired);

        if (!isSpanRequired)
            writer.WriteRaw("<br/>");
        else if (layout.IsFloating && ((FloatingLayout)layout).WrappingStyle == TextWrappingStyle.TopAndBottom)
            writer.WriteRaw("</td></tr></table>");

        writer.WriteEndElement();

        if (shapePositioningWrapped)
            writer.WriteEndElement();
    }

    /// <summary>
    /// Writes the box's paragraphs through WriteInline inside a styled span; blocks other than
    /// paragraphs are skipped.
    /// </summary>
    private void WriteTextBoxSpan(TextBox textBox, int width, int height, bool isPicturePositioningSupported)
    {
        writer.WriteStartElement("span");

        HtmlStyleWriter.WriteTextBoxStyle(writer, textBox, width, height, isPicturePositioningSupported);

        for (var contentIndex = 0; contentIndex < textBox.Blocks.Count; contentIndex++)
        {
            var block = textBox.Blocks[contentIndex];
            if (block.ElementType == ElementType.Paragraph)
            {
                var paragraph = (Paragraph)block;
                foreach (var inline1 in paragraph.Inlines)
                    WriteInline(inline1, paragraph.ParagraphFormat);
                // Two breaks mark a paragraph boundary, because the content sits inside an inline
                // span; none follow a paragraph that is the last block.
                if (contentIndex != textBox.Blocks.Count - 1)
                    writer.WriteRaw("<br/><br/>");
            }
        }

        writer.WriteEndElement();
    }

    private void WriteRun(Run run)
    {
        WriteTab();
        writer.WriteStartElement("span");

        // Run style is written relative to the document's default character format, and only when
        // styles are not ignored.
        if (!options.IgnoreStyles)
            HtmlStyleWriter.WriteRunStyle(writer, run.CharacterFormat, document.DefaultCharacterFormat);

        // Inside a paragraph, dir=rtl marks only a direction that differs from the paragraph's;
        // runs outside a paragraph are marked whenever they are right-to-left.
        if (run.Parent is Paragraph paragraph)
        {
            if (!paragraph.ParagraphFormat.RightToLeft && run.CharacterFormat.RightToLeft)
                writer.WriteAttribute("dir", "rtl");
        }
        else if (run.CharacterFormat.RightToLeft)
        {
            writer.WriteAttribute("dir", "rtl");
        }

        // HTML collapses repeated spaces, so text with double, leading or trailing spaces is
        // escaped by hand and written raw with &nbsp;. Example: '  a  b ' becomes '&nbsp;&nbsp;a
        // b&nbsp;' in FixSpaceSurroundedText, then '&nbsp;&nbsp;a &nbsp;b&nbsp;' after the
        // replace.
        if (run.Text.Contains("  ") || run.Text.StartsWith(" ") || run.Text.EndsWith(" "))
        {
            // SecurityElement.Escape turns &, <, >, quotes and apostrophes into entities, which is
            // needed because WriteRaw emits the text as is.
            var s = System.Security.SecurityElement.Escape(run.Text);
            if (s.StartsWith(" ") || s.EndsWith(" "))
                s = FixSpaceSurroundedText(s);
            writer.WriteRaw(s.Replace("  ", " &nbsp;"));
        }
        else
        {
            writer.WriteContent(run.Text);
        }

        writer.WriteEndElement();
    }

    /// <summary>
    /// Writes a special character.
    /// </summary>
    /// <param name="specialCharacter">A <see cref="SpecialCharacter"/> instance to write.</param>
    /// <param name="paragraphFormat">The <see cref="ParagraphFormat"/> instance to use.</param>
    private void WriteSpecialCharacter(SpecialCharacter specialCharacter, ParagraphFormat paragraphFormat)
    {
        // Breaks discard queued tabs without writing them and reset the tab-stop index, so the
        // first tab after the break uses the first tab stop.
        switch (specialCharacter.CharacterType)
        {
            case SpecialCharacterType.LineBreak:
                currentTab.Remove(0, currentTab.Length);
                writer.WriteElement("br");
                tabCounter = 0;
                break;
            case SpecialCharacterType.PageBreak:
                currentTab.Remove(0, currentTab.Length);
                // Page and column breaks become <br/> tags carrying a page-break or clear style,
                // unless styles are ignored.
                writer.WriteRaw("<br" + (!options.IgnoreStyles ? " style=\"page-break-after:always\"" : "") + "/>");
                tabCounter = 0;
                break;
            case SpecialCharacterType.ColumnBreak:
                currentTab.Remove(0, currentTab.Length);
                writer.WriteRaw("<br" + (!options.IgnoreStyles ? " style=\"clear:both\"" : "") + "/>");
                tabCounter = 0;
                break;
            case SpecialCharacterType.Tab:
                // A tab only queues a span; nothing is written until the next element calls
                // WriteTab, so tabs directly before a break never reach the output.
                AddTabToQueue(paragraphFormat);
                break;
            case SpecialCharacterType.NoteMark:
                // Note mark inside note content: the nearest enclosing Note supplies the anchor
                // pair, used in reverse of the in-text mark. Without a note context the mark text
                // is '?'.
                var note = (Note)specialCharacter.GetParentElements(ElementType.Note).First();
                var bookmarks = GetNoteBookmarksPair(note);
                WriteNoteMark(noteContext?.CurrentNoteMark ?? "?", specialCharacter.CharacterFormat, bookmarks.Value, bookmarks.Key);
                break;
        }
    }

    /// <summary>
    /// Writes a book mark.
    /// </summary>
    /// <param name="bookmarkStart">The <see cref="BookmarkStart"/> instance which specifies the bookmark start.</param>
    private void WriteBookmarkStart(BookmarkStart bookmarkStart)
    {
        // No anchor is written inside a hyperlink, since an <a> cannot be nested in another.
        if (hyperlinkOpened)
            return;

        var bookmark = bookmarkStart.Document.Bookmarks[bookmarkStart.Name];
        // Only bookmarks found by name in the document with an end are written, as an empty named
        // <a> that '#name' links can target.
        if (bookmark == null || bookmark.End == null || string.IsNullOrEmpty(bookmarkStart.Name))
            return;

        WriteTab();
        writer.WriteStartElement("a");
        writer.WriteAttribute("name", bookmarkStart.Name);
        writer.WriteEndElement();
    }

    /// <summary>
    /// Writes a hyperlink.
    /// </summary>
    /// <param name="hyperlink">The <see cref="Hyperlink"/> instance to write.</param>
    /// <param name="paragraphFormat">The <see cref="ParagraphFormat"/> instance to use.</param>
    private void WriteHyperlink(Hyperlink hyperlink, ParagraphFormat paragraphFormat)
    {
        WriteTab();
        writer.WriteStartElement("a");

        // Bookmark links get a '#' prefix so they target the named anchors from
        // WriteBookmarkStart; e.g. address Intro becomes href=#Intro.
        if (!string.IsNullOrEmpty(hyperlink.Address))
        {
            writer.WriteAttribute("href", string.Format(CultureInfo.InvariantCulture, "{0}{1}",
                hyperlink.IsBookmarkLink ? "#" : string.Empty,
                hyperlink.Address));
        }

        if (!string.IsNullOrEmpty(hyperlink.ScreenTip))
            writer.WriteAttribute("title", hyperlink.ScreenTip);

        if (!string.IsNullOrEmpty(hyperlink.TargetFrame))
            writer.WriteAttribute("target", hyperlink.TargetFrame);

        if (!options.IgnoreStyles)
            writer.WriteAttribute("style", "text-decoration: none;");

        // Set while the display inlines are written so nested bookmark starts are skipped; cleared
        // before the anchor closes.
        hyperlinkOpened = true;
        if (hyperlink.DisplayInlines.Count > 0)
        {
            foreach (var inl in hyperlink.DisplayInlines)
                WriteInline(inl, paragraphFormat);
        }
        else
        {
            writer.WriteContent(string.Empty);
        }
        hyperlinkOpened = false;
        writer.WriteEndElement();
    }

    /// <summary>
    /// Shared by the three form-field writers: writes the disabled flag, the name and the run style
    /// onto the element just opened, before element-specific attributes.
    /// </summary>
    private void WriteFormFieldDataAndFormat(Field field)
    {
        if (!field.FormData.Enabled)
        {
            // Written with a null value; in HTML the attribute's presence alone disables the
            // control.
            writer.WriteAttribute("disabled", (string)null);
        }

        if (!string.IsNullOrEmpty(field.FormData.Name))
        {
            writer.WriteAttribute("name", field.FormData.Name);
        }

        if (!options.IgnoreStyles)
            HtmlStyleWriter.WriteRunStyle(writer, field.CharacterFormat, document.DefaultCharacterFormat);
    }

    private void WriteFormCheckBox(Field field)
    {
        WriteTab();

        writer.WriteStartElement("input");
        writer.WriteAttribute("type", "checkbox");

        WriteFormFieldDataAndFormat(field);

        // Only a true ValueOrDefault adds checked.
        if (((FormCheckBoxData)field.FormData).ValueOrDefault)
        {
            writer.WriteAttribute("checked", string.Empty);
        }

        writer.WriteEndElement();
    }

    private void WriteFormText(Field field)
    {
        WriteTab();

        writer.WriteStartElement("input");
        // Writes type-related attributes through the writer and returns the type that is passed on
        // when writing the value attribute.
        var textFieldType = HtmlStyleWriter.WriteFormTextFieldType(writer, field);

        WriteFormFieldDataAndFormat(field);

        var textData = (FormTextData)field.FormData;

        // The default value is shown as a placeholder, separate from the actual value.
        if (!string.IsNullOrEmpty(textData.DefaultValue))
        {
            writer.WriteAttribute("placeholder", textData.DefaultValue);
        }

        object value = textData.Value;
        if (value != null)
        {
            if (textData.TextType == TextFormFieldType.Regular)
            {
                // For regular text, vertical-tab characters (U+000B) become spaces, because an
                // input value holds a single line.
                value = value.ToString().Replace('\u000B', ' ');
            }
            writer.WriteAttribute("value", value, textFieldType);
        }

        writer.WriteEndElement();
    }

    private void WriteFormDropDown(Field field)
    {
        WriteTab();

        writer.WriteStartElement("select");

        WriteFormFieldDataAndFormat(field);

        var dropDownData = (FormDropDownData)field.FormData;
        // One option per item; selected goes only on the item whose index equals
        // SelectedItemIndex, so with no index set none is marked.
        for (var i = 0; i < dropDownData.Items.Count; i++)
        {
            writer.WriteStartElement("option");

            if (dropDownData.SelectedItemIndex.HasValue)
            {
                if (dropDownData.SelectedItemIndex.Value == i)
                {
                    writer.WriteAttribute("selected", string.Empty);
                }
            }

            writer.WriteContent(dropDownData.Items[i]);
            writer.WriteEndElement();
        }

        writer.WriteEndElement();
    }

    /// <summary>
    /// Writes a field.
    /// </summary>
    /// <param name="field">The <see cref="Field"/> to write.</param>
    /// <param name="paragraphFormat">The <see cref="ParagraphFormat"/> instance to use.</param>
    private void WriteField(Field field, ParagraphFormat paragraphFormat)
    {
        // Form fields become input or select controls and skip the field-code span below.
        if (field.FieldType == FieldType.FormCheckBox)
        {
            WriteFormCheckBox(field);
            return;
        }

        if (field.FieldType == FieldType.FormText)
        {
            WriteFormText(field);
            return;
        }

        if (field.FieldType == FieldType.FormDropDown)
        {
            WriteFormDropDown(field);
            return;
        }

        WriteTab();
        writer.WriteStartElement("span");

        // The field code is kept as an mso-field-code style. For example, a Page field with
        // instruction X gives mso-field-code:'PAGE X'; and an empty instruction gives just 'PAGE'.
        var fieldType = field.FieldType.ToString().ToUpperInvariant();
        var instruction = field.GetInstructionText();
        writer.WriteAttribute("style", "mso-field-code:'" + fieldType + (string.IsNullOrEmpty(instruction) ? null : " " + instruction) + "';");

        // Page-dependent fields write their stored result inlines; Seq and ListNum results are
        // computed from the resolver and the list items; all other fields go through
        // FieldResolver.
        switch (field.FieldType)
        {
            case FieldType.NumPages:
            case FieldType.PageRef:
            case FieldType.Page:
            case FieldType.Section:
            case FieldType.SectionPages:
                foreach (Inline inline in field.ResultInlines)
                    WriteInline(inline, paragraphFormat);
                break;
            case FieldType.Seq:
                WriteInline(sequentialFieldResolver.Resolve(field), paragraphFormat);
                break;
            case FieldType.ListNum:
                foreach (var inline in field.GetResultInlines(listItems))
                    WriteInline(inline, paragraphFormat);
                break;
            default:
                foreach (Inline inline in FieldResolver.Resolve(field))
                {
                    // The resolved sequence can contain the field itself; output stops there,
                    // since writing it would re-enter WriteField for the same field.
                    if (inline == field)
                        break;
                    WriteInline(inline, paragraphFormat);
                }
                break;
        }

        writer.WriteEndElement();
    }

    /// <summary>
    /// Names are assigned on first request and cached, with each note type numbered separately. The
    /// first footnote requested gets _ftn1/_ftnref1, the next _ftn2/_ftnref2, and the first endnote
    /// _edn1/_ednref1. The in-text mark and the content mark of one note therefore get the same
    /// pair.
    /// </summary>
    private KeyValuePair<string, string> GetNoteBookmarksPair(Note note)
    {
        if (!noteBookmarks.TryGetValue(note, out var pair))
        {
            var index = noteBookmarks.Keys.Count(k => k.NoteType == note.NoteType) + 1;
            var noteV = (note.NoteType == NoteType.Footnote ? "_ftn" : "_edn") + index;
            var noteRefV = (note.NoteType == NoteType.Footnote ? "_ftnref" : "_ednref") + index;
            pair = new KeyValuePair<string, string>(noteV, noteRefV);
            noteBookmarks.Add(note, pair);
        }

        return pair;
    }

    private void WriteNoteMark(string mark, CharacterFormat format, string href, string name)
    {
        writer.WriteStartElement("a");
        writer.WriteAttribute("href", "#" + href);
        writer.WriteAttribute("name", name);
        writer.WriteStartElement("span");
        if (!options.IgnoreStyles)
            HtmlStyleWriter.WriteRunStyle(writer, format, document.DefaultCharacterFormat);
        writer.WriteContent(mark);
        writer.WriteEndElement();
        writer.WriteEndElement();
    }

    /// <summary>
    /// Writes the tab characters queue.
    /// </summary>
    private void WriteTab()
    {
        // Called at the start of the run, field, hyperlink, bookmark, picture and text box
        // writers, so queued tabs come before that content.
        if (currentTab.Length == 0)
            return;

        writer.WriteRaw(currentTab.ToString());
        currentTab.Remove(0, currentTab.Length);
    }

    /// <summary>
    /// Adds the specified count of tab characters to queue.
    /// </summary>
    /// <param name="paragraphFormat">The <see cref="ParagraphFormat"/> instance to use.</param>
    private void AddTabToQueue(ParagraphFormat paragraphFormat)
    {
        // Without a matching tab stop, a tab becomes five &nbsp;. Otherwise the nth tab uses the
        // nth stop's leader: Dot gives 6 dots, Hyphen 4 dashes and Underscore 3 underscores, while
        // any other leader keeps the default.
        var tabCharacter = "&nbsp;";
        var tabCount = 5;
        var tabType = string.Empty;

        if (paragraphFormat.Tabs.Count > tabCounter)
        {
            var tabStop = paragraphFormat.Tabs[tabCounter++];
            switch (tabStop.Leader)
            {
                case TabStopLeader.Dot:
                    tabCount = 6;
                    tabCharacter = ".";
                    tabType = "dotted";
                    break;
                case TabStopLeader.Hyphen:
                    tabCount = 4;
                    tabCharacter = "-";
                    tabType = "dashed";
                    break;
                case TabStopLeader.Underscore:
                    tabCount = 3;
                    tabCharacter = "_";
                    tabType = "lined";
                    break;
            }
        }

        var sb = new StringBuilder();

        // Example with a Dot leader and styles on: <span style="mso-tab-count:1 dotted">......
        // </span>; with styles ignored the span has no attribute.
        if (!options.IgnoreStyles)
            sb.Append("<span style=\"mso-tab-count:1" + (!string.IsNullOrEmpty(tabType) ? " " + tabType : string.Empty) + "\">");
        else
            sb.Append("<span>");

        for (int j = 0; j < tabCount; ++j)
            sb.Append(tabCharacter);
        sb.Append(" </span>");
        currentTab.Append(sb.ToString());
    }

    /// <summary>
    /// Decides whether a shape gets the positioning from WriteShapeHeader; non-floating layouts
    /// always do.
    /// </summary>
    private static bool IsShapePositioningSupported(Layout layout)
    {
        if (layout.IsFloating)
        {
            var floatingLayout = (FloatingLayout)layout;

            if (floatingLayout.WrappingStyle == TextWrappingStyle.Through ||
                floatingLayout.WrappingStyle == TextWrappingStyle.Tight)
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

    /// <summary>
    /// Replaces leading and trailing spaces one for one with &amp;nbsp; and leaves inner spaces to
    /// the caller's replace. Text made only of spaces is returned unchanged, and the caller then
    /// turns each pair into ' &amp;nbsp;', so three spaces become ' &amp;nbsp; '.
    /// </summary>
    private static string FixSpaceSurroundedText(string text)
    {
        if (text.Trim(' ').Length == 0)
            return text;

        var leadingSpacesCount = text.TakeWhile(c => c == ' ').Count();
        var trailingSpacesCount = text.Reverse().TakeWhile(c => c == ' ').Count();
        text = text.Trim(' ');

        for (var i = 0; i < leadingSpacesCount; ++i)
            text = "&nbsp;" + text;

        for (var i = 0; i < trailingSpacesCount; ++i)
            text = text + "&nbsp;";

        return text;
    }

    #endregion
}
