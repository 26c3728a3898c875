/*
 * ContentPosition marks a point in the element tree as a parent element plus a character offset,
 * where 0 means the start, int.MaxValue means the end, and any other offset is allowed only inside
 * a Run. Insertion calls hand the position to InsertVisitor and return the position it produces,
 * so callers can chain several inserts. Plain text is split locally into strings, runs, paragraphs
 * and special characters. HTML goes through HtmlReader with default formats taken from the
 * surrounding section, paragraph and run, and RTF goes through RtfDocumentReaderStrategy.
 * Clipboard loading tries a list of load options in order until one format is found and loaded.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Html;
using RalsaLin.Document.Rtf;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
	public sealed class ContentPosition
	{
		#region Static, const, readonly

		/// <summary>
		/// Fallback order for clipboard loading when an empty options array is passed: RTF, then
		/// HTML, then plain text.
		/// </summary>
		readonly static LoadOptions[] clipboardLoadOptions = { LoadOptions.RtfDefault, LoadOptions.HtmlDefault, LoadOptions.TxtDefault };

		#endregion

		#region Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly Element parent;
		/// <summary>
		/// 0 is the start and int.MaxValue is the end; any other value is an index into the parent
		/// Run's text.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly int charOffset;
		/// <summary>
		/// Set to true only through ToChildren via the private constructor.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly bool isChildPosition;

		#endregion

		/// <summary>
		/// Leaves charOffset at its default of 0, so the position is at the start of parent.
		/// </summary>
		internal ContentPosition(Element parent)
		{
			this.parent = parent;
		}

		internal ContentPosition(Element parent, int charOffset)
			: this(parent)
		{
			// Normalizes the offset so that the end of a run has a single representation. For a
			// run "abc", offset 3 becomes int.MaxValue and IsEnd is true, while offset 1 stays 1.
			// A non-Run parent with offset 5 throws.
			switch (charOffset)
			{
				case 0:
				case int.MaxValue:
					break;
				default:
					var parentRun = parent as Run;
					if (parentRun == null)
						throw new ArgumentException("Parent needs to be Run or charOffset needs to be 0 or int.MaxValue!");
					if (charOffset == parentRun.Text.Length)
						charOffset = int.MaxValue;
					break;
			}
			this.charOffset = charOffset;
		}

		internal ContentPosition(Element parent, bool isEnd, bool isChildPosition)
			: this(parent, isEnd ? int.MaxValue : 0)
		{
			this.isChildPosition = isChildPosition;
		}

		internal ContentPosition(Element parent, bool isEnd)
			: this(parent, isEnd, false)
		{

		}

		/// <summary>
		/// Copies the values without validation, which is fine because its only caller, ToChildren,
		/// passes an offset that is already normalized.
		/// </summary>
		private ContentPosition(Element parent, int charOffset, bool isChildPosition)
		{
			this.parent = parent;
			this.charOffset = charOffset;
			this.isChildPosition = isChildPosition;
		}

		public Element Parent
		{
			get
			{
				return parent;
			}
		}

		internal bool IsEnd
		{
			get
			{
				return charOffset == int.MaxValue;
			}
		}

		internal int CharOffset
		{
			get
			{
				return charOffset;
			}
		}

		internal bool IsChildPosition
		{
			get
			{
				return isChildPosition;
			}
		}

		#region Position Format Helpers

		/// <summary>
		/// Content controls return their own format when they have one. Containers recurse into the
		/// last child when isEnd is true and the first child otherwise, and an empty collection
		/// yields null. A Run returns its format, and any other element yields null.
		/// </summary>
		private static CharacterFormat GetCurrentCharacterFormat(Element element, bool isEnd)
		{
			var blockControl = element as BlockContentControl;
			if (blockControl != null && blockControl.Properties.CharacterFormat != null)
				return blockControl.Properties.CharacterFormat;

			var inlineControl = element as InlineContentControl;
			if (inlineControl != null && inlineControl.Properties.CharacterFormat != null)
				return inlineControl.Properties.CharacterFormat;

			var containerElement = element as IContentElement;
			if (containerElement != null)
			{
				foreach (var collection in containerElement.Content)
				{
					// Returns on the first iteration, so only the first content collection is ever
					// examined.
					return collection.Count > 0 ? GetCurrentCharacterFormat(collection[isEnd ? (collection.Count - 1) : 0], isEnd) : null;
				}
				return null;
			}
			var textRun = element as Run;
			if (textRun == null) return null;
			return textRun.CharacterFormat;
		}

		/// <summary>
		/// Walks up the Parent chain to the nearest Paragraph and returns its format along with its
		/// paragraph-mark format. Both are null when no paragraph ancestor exists.
		/// </summary>
		private static ParagraphFormat GetCurrentParagraphFormat(Element element, out CharacterFormat characterFormatForParagraphMark)
		{
			ParagraphFormat paragraphFormat = null;
			characterFormatForParagraphMark = null;
			for (; element != null; element = element.Parent)
			{
				if (element.ElementType != ElementType.Paragraph) continue;

				var p = (Paragraph)element;
				paragraphFormat = p.ParagraphFormat;
				characterFormatForParagraphMark = p.CharacterFormatForParagraphMark;
				break;
			}
			return paragraphFormat;
		}

		#endregion

		#region Insert Helpers

		internal ContentPosition ToChildren()
		{
			return new ContentPosition(parent, charOffset, true);
		}

		internal ContentPosition InsertElement(Element element)
		{
			return InsertVisitor.InsertElement(this, element);
		}

		internal ContentPosition InsertElements(IEnumerable<Element> elements)
		{
			return InsertVisitor.InsertElements(this, elements);
		}

		public ContentPosition InsertRange(ContentRange range)
		{
			if (range == null) throw new ArgumentNullException("range");

			// When the position sits directly in the document, the parent is itself the
			// DocumentModel.
			var dm = parent.ElementType == ElementType.Document ? (DocumentModel)parent : parent.Document;
			var elements = range.GetElements(dm);

			return InsertElements(elements);
		}

		#endregion

		#region LoadText Methods

		public ContentPosition LoadText(string text)
		{
			return LoadText(text, (CharacterFormat)null);
		}

		public ContentPosition LoadText(string text, CharacterFormat format)
		{
			CharacterFormat characterFormatForParagraphMark;
			// The paragraph-mark format from the out parameter is not needed here and is
			// discarded.
			return LoadText(text, format, GetCurrentCharacterFormat(this.parent, IsEnd), GetCurrentParagraphFormat(this.parent, out characterFormatForParagraphMark));
		}

		ContentPosition LoadText(string text, CharacterFormat format, CharacterFormat currentFormat, ParagraphFormat currentParagraphFormat)
		{
			// With an explicit format, every text piece becomes a Run, so everything can be
			// inserted at once. Without one, plain strings can appear, so each piece is inserted
			// separately and the returned position is threaded into the next call.
			if (format != null)
				return InsertVisitor.InsertElements(this, ParsePlainText(text, this.parent.Document, format, currentFormat, currentParagraphFormat).Cast<Element>());

			var position = this;

			foreach (var obj in ParsePlainText(text, this.parent.Document, format, currentFormat, currentParagraphFormat))
			{
				var str = obj as string;
				position = str != null ? InsertVisitor.InsertText(position, str) : InsertVisitor.InsertElement(position, (Element)obj);
			}
			return position;
		}

		public ContentPosition LoadText(string text, TxtLoadOptions options)
		{
			return LoadText(text);
		}

		/// <summary>
		/// Yields text spans, a Paragraph for each line ending, and a SpecialCharacter for \v, char
		/// 14, \f and \t. With a null format, "ab\r\ncd\t" yields "ab" as a string, then a
		/// Paragraph, then "cd" as a Run cloning currentFormat (or a string if currentFormat is
		/// null), then a Tab.
		/// </summary>
		private static IEnumerable<object> ParsePlainText(string text, DocumentModel document, CharacterFormat format, CharacterFormat currentFormat, ParagraphFormat currentParagraphFormat)
		{
			if (string.IsNullOrEmpty(text))
				yield break;
			var startIndex = 0;
			var length = 0;
			for (var i = 0; i < text.Length; i++)
			{
				var endOfParagraph = false;
				SpecialCharacterType? specialCharacterType = null;
				var ch = text[i];

				switch (ch)
				{
					case '\r':
						// CRLF counts as one paragraph break, and a lone \r or \n also ends a
						// paragraph.
						if (i + 1 < text.Length && text[i + 1] == '\n')
							i++;
						endOfParagraph = true;
						break;
					case '\n':
						endOfParagraph = true;
						break;
					case '\v':
						specialCharacterType = SpecialCharacterType.LineBreak;
						break;
					case (char)14:
						specialCharacterType = SpecialCharacterType.ColumnBreak;
						break;
					case '\f':
						specialCharacterType = SpecialCharacterType.PageBreak;
						break;
					case '\t':
						specialCharacterType = SpecialCharacterType.Tab;
						break;
				}
				if (!endOfParagraph && !specialCharacterType.HasValue)
				{
					length++;
				}
				else
				{
					if (length > 0)
					{
						// The span starting at index 0 gets a null format when no explicit format
						// is given, so it is returned as a plain string.
						yield return SubstringOrRun(text, startIndex, length, document, (format != null) ? format : (startIndex == 0 ? null : currentFormat));
					}
					if (endOfParagraph)
					{
						// The paragraph format is cloned for each paragraph so that no two
						// paragraphs share one instance.
						yield return new Paragraph(document) { ParagraphFormat = (currentParagraphFormat != null) ? currentParagraphFormat.Clone() : null };
					}
					else
					{
						yield return new SpecialCharacter(document, specialCharacterType.Value);
					}
					// Skips the delimiter; for CRLF, i has already moved onto the \n, so the next
					// span starts after it.
					startIndex = i + 1;
					length = 0;
				}
			}
			// Emits any text that follows the last delimiter.
			if (length > 0)
				yield return SubstringOrRun(text, startIndex, length, document, (format != null) ? format : (startIndex == 0 ? null : currentFormat));
		}

		/// <summary>
		/// A null format returns the substring itself; otherwise it returns a Run with a cloned
		/// format.
		/// </summary>
		static object SubstringOrRun(string text, int startIndex, int length, DocumentModel document, CharacterFormat format)
		{
			text = text.Substring(startIndex, length);
			if (format == null)
				return text;
			return new Run(document, text) { CharacterFormat = format.Clone() };
		}

		public ContentPosition LoadText(string html, HtmlLoadOptions options)
		{
			if (options == null)
				options = LoadOptions.HtmlDefault;

			var defaultFormats = GetDefaultFormats(options);
			return LoadTextWithDefaultFormats(html, options, defaultFormats);
		}

		/// <summary>
		/// Page setup comes from the nearest Section, or from a new PageSetup if there is none.
		/// When neither inherit flag is set, only the page setup is filled in. Missing paragraph
		/// formats fall back to the document defaults, and the character format falls back to the
		/// paragraph-mark format.
		/// </summary>
		internal DefaultFormats GetDefaultFormats(HtmlLoadOptions options)
		{
			var section = parent.GetParentElements(ElementType.Section).FirstOrDefault() as Section;
			var pageSetup = ((section != null) ? section.PageSetup : null) ?? new PageSetup();

			if (!options.InheritCharacterFormat && !options.InheritParagraphFormat)
				return new DefaultFormats() { PageSetup = pageSetup };

			var document = parent.Document;

			CharacterFormat characterFormatForParagraphMark;
			var paragraphFormat = GetCurrentParagraphFormat(parent, out characterFormatForParagraphMark) ?? document.DefaultParagraphFormat;

			if (characterFormatForParagraphMark == null)
				characterFormatForParagraphMark = document.DefaultCharacterFormat;

			var characterFormat = GetCurrentCharacterFormat(parent, IsEnd) ?? characterFormatForParagraphMark;

			return new DefaultFormats()
			{
				CharacterFormat = options.InheritCharacterFormat ? characterFormat : null,
				ParagraphFormat = options.InheritParagraphFormat ? paragraphFormat : null,
				CharacterFormatForParagraphMark = options.InheritParagraphFormat ? characterFormatForParagraphMark : null,
				PageSetup = pageSetup,
			};
		}

		internal ContentPosition LoadTextWithDefaultFormats(string html, HtmlLoadOptions options, DefaultFormats defaultFormats)
		{
			bool singleParagraph;
			var blocks = HtmlReader.ReadBlocks(html, parent.Document, options, defaultFormats, out singleParagraph);
			// If HtmlReader produces no blocks, nothing is inserted and this position is returned
			// unchanged.
			if (blocks.Count == 0)
				return this;

			return InsertVisitor.InsertElements(this, singleParagraph ? blocks.Cast<Element>() : ((Paragraph)blocks[0]).Inlines.Cast<Element>());
		}

		public ContentPosition LoadText(string text, RtfLoadOptions options)
		{
			var elements = RtfDocumentReaderStrategy.ReadElements(text, options);
			return InsertVisitor.InsertElements(this, elements);
		}

		/// <summary>
		/// A null array throws. An empty array, such as a call with no arguments, uses the RTF,
		/// HTML, text fallback order.
		/// </summary>
		public void LoadFromClipboard(params LoadOptions[] listOfOptions)
		{
			if (listOfOptions == null)
				throw new ArgumentNullException(nameof(listOfOptions));

			if (listOfOptions.Length == 0)
			{
				LoadFromClipboard(clipboardLoadOptions);
				return;
			}

			LoadFromClipboard(listOfOptions.AsEnumerable());
		}

		public void LoadFromClipboard(IEnumerable<LoadOptions> listOfOptions)
		{
			if (listOfOptions == null)
				throw new ArgumentNullException(nameof(listOfOptions));

			// Stops at the first options entry whose clipboard format is present and loaded; if
			// none match, nothing is inserted.
			foreach (var options in listOfOptions)
			{
				if (TryLoadFromClipboard(options))
					break;
			}
		}

		/// <summary>
		/// Picks the clipboard format from the runtime type of options. An unrecognized LoadOptions
		/// subtype throws before the clipboard is read.
		/// </summary>
		private bool TryLoadFromClipboard(LoadOptions options)
		{
			var loaded = false;
			string text = null;

			var htmlLoadOptions = options as HtmlLoadOptions;
			if (htmlLoadOptions != null)
			{
				if (TryLoadClipboardText(TextDataFormat.Html, out text))
				{
					LoadText(text, htmlLoadOptions);
					loaded = true;
				}
			}
			else
			{
				var rtfLoadOptions = options as RtfLoadOptions;
				if (rtfLoadOptions != null)
				{
					if (TryLoadClipboardText(TextDataFormat.Rtf, out text))
					{
						LoadText(text, rtfLoadOptions);
						loaded = true;
					}
				}
				else
				{
					var txtLoadOptions = options as TxtLoadOptions;
					if (txtLoadOptions != null)
					{
						if (TryLoadClipboardText(TextDataFormat.Text, out text))
						{
							LoadText(text, txtLoadOptions);
							loaded = true;
						}
					}
					else
					{
						throw new ArgumentException("LoadOptions type derivation is not supported for this operation. Use one of the supported derivations: RtfLoadOptions, HtmlLoadOptions and TxtLoadOptions.");
					}
				}
			}
			return loaded;
		}

		/// <summary>
		/// Succeeds only when the clipboard object is a DataObject containing text in the requested
		/// format. Otherwise it returns false and sets text to string.Empty.
		/// </summary>
		private static bool TryLoadClipboardText(TextDataFormat format, out string text)
		{
			var dataObject = System.Windows.Clipboard.GetDataObject() as DataObject;
			if (dataObject != null && dataObject.ContainsText(format))
			{
				text = dataObject.GetText(format);
				return true;
			}
			text = string.Empty;
			return false;
		}

		#endregion

		#region Obsolete

		/// <summary>
		/// Forwards to LoadText with the same arguments.
		/// </summary>
		[Obsolete("Use 'RalsaLin.Document.ContentPosition.LoadText(System.String)' instead.", false), 
		 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ContentPosition InsertText(string text)
		{
			return LoadText(text);
		}

		[Obsolete("Use 'RalsaLin.Document.ContentPosition.LoadText(System.String, RalsaLin.Document.CharacterFormat)' instead.", false),
		 System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ContentPosition InsertText(string text, CharacterFormat format)
		{
			return LoadText(text, format);
		}

		#endregion
	}
}
