/*
 * Gates library use on a license check and models an immutable insertion point inside document
 * content. ComponentInfo sends serial keys and validation requests to one shared LicenseValidator
 * and rethrows its licensing errors as LicenseException. It also lets a FreeLimitReached
 * subscriber decide what happens when a free limit is hit. ContentPosition stores a parent element
 * and a character offset, and turns input into elements: plain text is split into runs, paragraphs
 * and special characters, HTML and RTF go through their readers, and the clipboard is tried one
 * format at a time. Insertion is handed to InsertVisitor, which returns a new position, so calls
 * can be chained on the result.
 */
namespace RalsaLin.Office.Document
{
	using System.Diagnostics;
	using System;
	using RalsaLin.Office.Licensing;
	using System.Globalization;
	using System.Text.RegularExpressions;
	using System.Collections.Generic;
	using System.Linq;
	using RalsaLin.Office.Document.CustomMarkups;
	using RalsaLin.Office.Document.Html;
	using RalsaLin.Office.Document.Rtf;
	using RalsaLin.Office.Document.Visitors;
	using System.Windows;
	
	/// <summary>
	/// Library-wide license state; the single static validator is shared by every DocumentModel
	/// that calls ValidateLicense.
	/// </summary>
	public static class ComponentInfo
	{
		/// <summary>
		/// Raised only from OnLimitReached; a handler picks the outcome by setting
		/// FreeLimitReachedAction on the event args.
		/// </summary>
		public static event EventHandler<FreeLimitEventArgs> FreeLimitReached;
		private static readonly LicenseValidator licensing = new LicenseValidator();
		internal const string AssemblyName = "GemBox.Document";

		/// <summary>
		/// Written by the validator callback in ValidateLicense as the inverse of the pro flag it
		/// reports.
		/// </summary>
		internal static bool? IsFree;
		
				public static string Title {
			get { return AssemblyInfo.Title; }
		}

		public static string FullVersion {
			get { return AssemblyInfo.Version; }
		}

		internal static Version Version {
			get { return new Version(AssemblyInfo.Version); }
		}

		internal static string VersionShort {
			get { return Version.Major.ToString(CultureInfo.InvariantCulture); }
		}

		/// <summary>
		/// Puts a dot before the last digit of the major version, e.g. major 35 gives "3.5"; a
		/// single-digit major 7 gives ".7".
		/// </summary>
		internal static string VersionLong {
			get { return VersionShort.Insert(VersionShort.Length - 1, "."); }
		}

		private static string ReleaseDate {
			get { return "2023Apr05"; }
		}

		/// <summary>
		/// The caller's three hash factors are passed by ref so the validator can write them back
		/// into the document; a false result means no license is set.
		/// </summary>
		internal static void ValidateLicense(DocumentModel caller)
		{
			try
			{
				if (!licensing.ValidateLicense("DN", ReleaseDate, isPro => IsFree = !isPro,
				                               ref caller.HashFactorA, ref caller.HashFactorB,
				                               ref caller.HashFactorC))
				{
					throw new LicenseException("License not set. Call ComponentInfo.SetLicense() method before using any other class from GemBox.Document library. Free version serial key is: FREE-LIMITED-KEY");
				}
			}
			catch (RalsaLin.Office.Licensing.LicenseException ex)
			{
				// The rethrown exception keeps only the original message.
				throw new LicenseException(ex.Message);
			}
		}

		/// <summary>
		/// All whitespace is stripped first, so a key pasted with spaces or line breaks becomes one
		/// unbroken string before it is checked.
		/// </summary>
		public static void SetLicense(string serialKey)
		{
			try {
				licensing.SetLicense(Regex.Replace(serialKey, @"\s+", ""));
			} catch(RalsaLin.Office.Licensing.LicenseException ex)
			{
				throw new LicenseException(ex.Message);
			}
		}

		internal static FreeLimitReachedAction OnLimitReached(DocumentModel document)
		{
			// Copying the delegate to a local means a handler that unsubscribes between the null
			// check and the call cannot cause a null invocation.
			EventHandler<FreeLimitEventArgs> eventHandler = FreeLimitReached;

			if (eventHandler == null) {
				// With no subscriber the outcome is always to throw.
				return FreeLimitReachedAction.ThrowException;
			}

			var args = new FreeLimitEventArgs(document);

			// The document is passed as both sender and event payload.
			eventHandler(document, args);

			return args.FreeLimitReachedAction;
		}
	}
	
	#region ContentPosition

	/// <summary>
	/// Represents a position in the content of the <see cref="DocumentModel"/> or <see cref="Element"/>. This is an immutable type.
	/// </summary>
	public sealed class ContentPosition
	{
		#region Constructors

		/// <summary>
		/// The element this position refers to; for a Run, charOffset indexes into its text.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly Element parent;
		/// <summary>
		/// 0 means start, Int32.MaxValue means end, and any other value is an index into a Run's
		/// text.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly int charOffset;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool isChildPosition;

		internal ContentPosition(Element parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Normalizes the offset: 0 and Int32.MaxValue are accepted for any parent, and other
		/// values only for a Run. For a Run with text "abc", offset 3 becomes Int32.MaxValue, so
		/// IsEnd reports true at the run's end. Other offsets are stored as given.
		/// </summary>
		internal ContentPosition(Element parent, int charOffset) : this(parent)
		{
			switch (charOffset)
			{
				case 0:
				case Int32.MaxValue:
					break;
				default:
					var run = parent as Run;
					if (run == null)
						throw new ArgumentException("Parent needs to be Run or charOffset needs to be 0 or int.MaxValue!");

					if (charOffset == run.Text.Length)
						charOffset = Int32.MaxValue;
					break;
			}

			this.charOffset = charOffset;
		}

		/// <summary>
		/// isEnd is mapped to Int32.MaxValue or 0 so the offset checks above always pass.
		/// </summary>
		internal ContentPosition(Element parent, bool isEnd, bool isChildPosition) : this(parent, isEnd ? Int32.MaxValue : 0)
		{
			this.isChildPosition = isChildPosition;
		}

		internal ContentPosition(Element parent, bool isEnd) : this(parent, isEnd, false)
		{
		}

		/// <summary>
		/// Skips the offset normalization; ToChildren uses it to copy an already valid offset
		/// unchanged.
		/// </summary>
		private ContentPosition(Element parent, int charOffset, bool isChildPosition)
		{
			this.parent = parent;
			this.charOffset = charOffset;
			this.isChildPosition = isChildPosition;
		}

		#endregion

		#region Element

		/// <summary>
		/// Gets the element that content position belongs to, or inside it, based on <see cref="Element"/> value.
		/// </summary>
		public Element Parent {
			get { return this.parent; }
		}

		#endregion

		#region IsEnd

		/// <summary>
		/// Gets a value indicating whether the content position is at the end of the <see cref="Element"/>.
		/// </summary>
		internal bool IsEnd {
			get { return this.charOffset == Int32.MaxValue; }
		}

		#endregion

		#region CharOffset

		internal int CharOffset {
			get { return this.charOffset; }
		}

		#endregion

		internal bool IsChildPosition {
			get { return isChildPosition; }
		}

		#region Methods

		/// <summary>
		/// Returns the character format in effect at the element's start or end. A content
		/// control's own format wins. A container looks at the first element of its first content
		/// list, or the last element when isEnd, and recurses into it. An empty list, a container
		/// with no lists, or any other non-Run element gives null.
		/// </summary>
		private static CharacterFormat GetCurrentCharacterFormat(Element element, bool isEnd)
		{
			var blockContentControl = element as BlockContentControl;

			if (blockContentControl != null && blockContentControl.Properties.CharacterFormat != null)
				return blockContentControl.Properties.CharacterFormat;

			var inlineContentControl = element as InlineContentControl;

			if (inlineContentControl != null && inlineContentControl.Properties.CharacterFormat != null)
				return inlineContentControl.Properties.CharacterFormat;

			var container = element as IContentElement;
			if (container != null)
			{
				foreach(var list in container.Content)
				{
					// Returns on the first iteration, so only the first content list is ever
					// examined.
					return list.Count > 0 ? GetCurrentCharacterFormat(list[isEnd ? list.Count - 1 : 0], isEnd) : null;
				}
                return null;
			}

			var run = element as Run;
			if (run == null)
				return null;


			return run.CharacterFormat;
		}

		/// <summary>
		/// Walks up the parent chain to the nearest Paragraph; outside any paragraph both results
		/// are null.
		/// </summary>
		private static ParagraphFormat GetCurrentParagraphFormat(Element element, out CharacterFormat characterFormatForParagraphMark)
		{
			ParagraphFormat currentParagraphFormat = null;
			characterFormatForParagraphMark = null;
			for (; element != null; element = element.Parent)
			{
				if (element.ElementType == ElementType.Paragraph)
				{
					var paragraph = (Paragraph) element;
					currentParagraphFormat = paragraph.ParagraphFormat;
					characterFormatForParagraphMark = paragraph.CharacterFormatForParagraphMark;
					break;
				}
			}
			return currentParagraphFormat;
		}

		/// <summary>
		/// Same parent and offset, with the child flag set.
		/// </summary>
		internal ContentPosition ToChildren()
		{
			return new ContentPosition(this.parent, this.charOffset, true);
		}

		internal ContentPosition InsertElement(Element element)
		{
			return InsertVisitor.InsertElement(this, element);
		}

		internal ContentPosition InsertElements(IEnumerable<Element> elements)
		{
			return InsertVisitor.InsertElements(this, elements);
		}

		/// <summary>
		/// When the parent's element type is Content, the range's elements are produced for a new
		/// instance created from that parent; otherwise they are produced for the parent's owning
		/// document.
		/// </summary>
		public ContentPosition InsertRange(ContentRange range)
		{
			if (range == null)
				throw new ArgumentNullException("range");

			var elementsToInsert = range.GetElements(this.Parent.ElementType == ElementType.Content
														 ? (DocumentModel) this.Parent.CreateCloneInstance(null)
														 : this.Parent.Document);

			return this.InsertElements(elementsToInsert);
		}

		public ContentPosition LoadText(string text)
		{
			return LoadText(text, (CharacterFormat)null);
		}

		/// <summary>
		/// Captures the character format at this position and the enclosing paragraph's format, so
		/// inserted text and new paragraphs follow their surroundings; the paragraph-mark format is
		/// not used here.
		/// </summary>
		public ContentPosition LoadText(string text, CharacterFormat format)
		{
			CharacterFormat currentFormat = GetCurrentCharacterFormat(this.parent, IsEnd);
			CharacterFormat currentCharacterFormatForParagraphMarkIgnored;
			ParagraphFormat currentParagraphFormat = GetCurrentParagraphFormat(this.parent, out currentCharacterFormatForParagraphMarkIgnored);

			return this.LoadText(text, format, currentFormat, currentParagraphFormat);
		}

		/// <summary>
		/// With an explicit format every parsed segment is a Run or a break element, so the whole
		/// sequence can be cast and inserted in one batch.
		/// </summary>
		private ContentPosition LoadText(string text, CharacterFormat format, CharacterFormat currentFormat, ParagraphFormat currentParagraphFormat)
		{
			//insert run or element or pure string:
			if (format != null)
				return InsertVisitor.InsertElements(this, ParsePlainText(text, this.parent.Document, format, currentFormat, currentParagraphFormat).Cast<Element>());

			// Without a format, plain strings are inserted as text and elements one by one, each
			// insert starting at the position returned by the previous one.
			ContentPosition pos = this;
			foreach (object item in ParsePlainText(text, this.parent.Document, format, currentFormat, currentParagraphFormat))
			{
				var plainText = item as string;
				pos = plainText != null
						  ? InsertVisitor.InsertText(pos, plainText)
						  : InsertVisitor.InsertElement(pos, (Element) item);
			}
			return pos;
		}

		/// <summary>
		/// The options are ignored; this behaves like LoadText(text).
		/// </summary>
		public ContentPosition LoadText(string text, TxtLoadOptions options)
		{
			return LoadText(text);
		}

		/// <summary>
		/// Lazily splits text into segments, paragraphs and special characters. Example
		/// "ab\r\ncd\te": "ab" is yielded first, then a Paragraph, with \r\n counted as one break.
		/// Next comes "cd", then a Tab, then "e". Without an explicit format, only a segment at the
		/// very start is left unformatted (a plain string). Later segments take the current format,
		/// or stay strings if it is null.
		/// </summary>
		private static IEnumerable<object> ParsePlainText(string text, DocumentModel document, CharacterFormat format, CharacterFormat currentFormat, ParagraphFormat currentParagraphFormat)
		{
			if (String.IsNullOrEmpty(text))
				yield break;

			int offsetStart = 0, currentLength = 0, index = 0;
			SpecialCharacterType? currentSpecialCharacterPlaceholder;
			bool isNewline;

			for (; index < text.Length; ++index)
			{
				isNewline = false;
				currentSpecialCharacterPlaceholder = null;

				switch (text[index])
				{
					case '\r':
						// Consumes the \n of a \r\n pair here, so offsetStart below lands after
						// both characters.
						if (index + 1 < text.Length && text[index + 1] == '\n')
							++index;
					  	isNewline = true;
						break;
					case '\n':
						isNewline = true;
						break;
					case '\v':
						currentSpecialCharacterPlaceholder = SpecialCharacterType.LineBreak;
						break;
					case '\u000E':
						currentSpecialCharacterPlaceholder = SpecialCharacterType.ColumnBreak;
						break;
					case '\f':
						currentSpecialCharacterPlaceholder = SpecialCharacterType.PageBreak;
						break;
					case '\t':
						currentSpecialCharacterPlaceholder = SpecialCharacterType.Tab;
						break;
				}
				if (!isNewline && currentSpecialCharacterPlaceholder == null)
				{   //add char to current run
					currentLength++;
					continue;
				}
				//add current run to collection
				if (currentLength > 0)
					yield return SubstringOrRun(text, offsetStart, currentLength, document,
												format != null ? format : (offsetStart == 0 ? null : currentFormat));

				if (isNewline) //add paragraph to collection
					yield return new Paragraph(document) {ParagraphFormat = currentParagraphFormat != null ? currentParagraphFormat.Clone() : null};
				else //add special character to collection
					yield return new SpecialCharacter(document, currentSpecialCharacterPlaceholder.Value);

				// Moves the segment start past the break character just handled.
				offsetStart = index + 1;
				currentLength = 0;
			}
			// Emits trailing text that has no break after it.
			if (currentLength > 0)
				yield return SubstringOrRun(text, offsetStart, currentLength, document,
											format != null ? format : (offsetStart == 0 ? null : currentFormat));
		}

		/// <summary>
		/// A null format yields a bare string for InsertText; otherwise the Run gets its own clone
		/// of the format.
		/// </summary>
		private static object SubstringOrRun(string text, int startIndex, int length, DocumentModel document, CharacterFormat format)
		{
			text = text.Substring(startIndex, length);
			if (format == null)
				return text;
			return new Run(document, text) { CharacterFormat = format.Clone() };
		}

		public ContentPosition LoadText(string html, HtmlLoadOptions options)
		{
			if(options == null)
			{
				options = LoadOptions.HtmlDefault;
			}
			// Inherited formats and page setup are resolved before parsing and passed to the HTML
			// reader.
			DefaultFormats defaultFormats = GetDefaultFormats(options);
			return this.LoadTextWithDefaultFormats(html, options, defaultFormats);
		}
		
		/// <summary>
		/// Page setup comes from the nearest enclosing Section, or a new PageSetup if there is
		/// none. With neither inherit flag set, only the page setup is filled in. Fallbacks run as
		/// follows: the paragraph format falls back to the document default, the paragraph-mark
		/// format to the document's default character format, and the character format to that
		/// paragraph-mark format.
		/// </summary>
		internal DefaultFormats GetDefaultFormats(HtmlLoadOptions options)
		{
			//Section containing current position can contain custom page setup that 
			//should be used when loading html.
			var section = this.parent.GetParentElements(ElementType.Section).FirstOrDefault() as Section;
			var pageSetup = (section != null ? section.PageSetup : null) ?? new PageSetup(); 
			
			if(!options.InheritCharacterFormat && !options.InheritParagraphFormat)
			{
				return new DefaultFormats {PageSetup = pageSetup};
			}
			
			var document = this.parent.Document;
			CharacterFormat characterFormatForParagraphMarkToSet;
			var paragraphFormat = GetCurrentParagraphFormat(this.parent, out characterFormatForParagraphMarkToSet) ??
				document.DefaultParagraphFormat;
			var characterFormatForParagraphMark = characterFormatForParagraphMarkToSet ?? document.DefaultCharacterFormat; 
			var characterFormat = GetCurrentCharacterFormat(this.parent, IsEnd) ??
				characterFormatForParagraphMark;
			
			return new DefaultFormats
			{
				CharacterFormat = options.InheritCharacterFormat ? characterFormat : null,
				ParagraphFormat = options.InheritParagraphFormat ? paragraphFormat : null,
				CharacterFormatForParagraphMark = options.InheritParagraphFormat ? characterFormatForParagraphMark : null,
				PageSetup = pageSetup
			};
		}
		
		internal ContentPosition LoadTextWithDefaultFormats(string html, HtmlLoadOptions options,
		                                                    DefaultFormats defaultFormats)
		{
			bool loadedFragment;
			var newElements = HtmlReader.ReadBlocks(html, this.parent.Document, options, defaultFormats, out loadedFragment);
			// Empty HTML inserts nothing and returns this position unchanged.
			if(newElements.Count == 0)
			{
				return this;
			}

			// A fragment inserts all returned blocks; otherwise only the inlines of the first
			// returned paragraph are inserted.
			return InsertVisitor.InsertElements(this,
				loadedFragment
					? newElements.Cast<Element>()
					: ((Paragraph)newElements[0]).Inlines.Cast<Element>()
			);
		}

		public ContentPosition LoadText(string text, RtfLoadOptions options)
		{
			// The options go straight to the RTF reader with no null substitution here.
			var loadedElements = RtfDocumentReaderStrategy.ReadElements(text, options);
			return InsertVisitor.InsertElements(this, loadedElements);
		}

		public void LoadFromClipboard(params LoadOptions[] listOfOptions)
		{
			if(listOfOptions == null)
			{
				throw new ArgumentNullException("listOfOptions");
			}
			// With no options given, the default order RTF, HTML, plain text is used.
			if(listOfOptions.Length == 0)
			{
				this.LoadFromClipboard(clipboardLoadOptions);
			}
			else
			{
				this.LoadFromClipboard((IEnumerable<LoadOptions>)listOfOptions);
			}
		}
		
		/// <summary>
		/// The order matters: the first format found on the clipboard wins.
		/// </summary>
		private static readonly LoadOptions[] clipboardLoadOptions =
		{
			LoadOptions.RtfDefault,
			LoadOptions.HtmlDefault,
			LoadOptions.TxtDefault
		};
		
		/// <summary>
		/// Stops at the first format that loads; if none is present, nothing is inserted and no
		/// error is raised.
		/// </summary>
		public void LoadFromClipboard(IEnumerable<LoadOptions> listOfOptions)
		{
			if(listOfOptions == null)
			{
				throw new ArgumentNullException("listOfOptions");
			}
			foreach(var options in listOfOptions)
			{
				if(TryLoadFromClipboard(options))
				{
					return;
				}
			}
		}
		
		/// <summary>
		/// Dispatches on the runtime type of the options, checked HTML first, then RTF, then plain
		/// text. Any other derivation throws even if the clipboard holds text. The position
		/// returned by LoadText is discarded.
		/// </summary>
		private bool TryLoadFromClipboard(LoadOptions options)
		{
			var ret = false;
			string text = null;
			
			var htmlOptions = options as HtmlLoadOptions;
			if(htmlOptions != null)
			{
				if(TryLoadClipboardText(TextDataFormat.Html, out text))
				{
					LoadText(text, htmlOptions);
					ret = true;
				}
			}
			else
			{
				var rtfOptions = options as RtfLoadOptions;
				if(rtfOptions != null)
				{
					if(TryLoadClipboardText(TextDataFormat.Rtf, out text))
					{
						LoadText(text, rtfOptions);
						ret = true;
					}
				}
				else
				{
					var txtOptions = options as TxtLoadOptions;
					if(txtOptions != null)
					{
						if(TryLoadClipboardText(TextDataFormat.Text, out text))
						{
							LoadText(text, txtOptions);
							ret = true;
						}
					}
					else
					{
						throw new ArgumentException("LoadOptions type derivation is not supported for this operation. Use " +
						                            "one of the supported derivations: " +
						                            "RtfLoadOptions, HtmlLoadOptions and TxtLoadOptions.");
					}
				}
			}
			
			return ret;
		}
		
		private static bool TryLoadClipboardText(TextDataFormat format, out string text)
		{
			// A data object that is not a DataObject counts as no data; on failure text is set to
			// an empty string.
			var dataObj = Clipboard.GetDataObject() as DataObject;
			if(dataObj != null && dataObj.ContainsText(format))
			{
				text = dataObj.GetText(format);
				return true;
			}
			text = String.Empty;
			return false;
		}

		/// <summary>
		/// Kept for compatibility; it forwards to LoadText(string).
		/// </summary>
		[Obsolete("Use 'GemBox.Document.ContentPosition.LoadText(System.String)' instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ContentPosition InsertText(string text)
		{
			return this.LoadText(text);
		}

		/// <summary>
		/// Kept for compatibility; it forwards to LoadText(string, CharacterFormat).
		/// </summary>
		[Obsolete("Use 'GemBox.Document.ContentPosition.LoadText(System.String, GemBox.Document.CharacterFormat)' instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public ContentPosition InsertText(string text, CharacterFormat format)
		{
			return this.LoadText(text, format);
		}
		
		#endregion

	}
	#endregion
}
