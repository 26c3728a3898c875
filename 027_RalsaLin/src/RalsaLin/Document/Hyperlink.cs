using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document {
	/// <summary>
	/// Represents the element of the document which displays a text in the hyperlink character style and provides a link to another location.
	/// </summary>
	public sealed class Hyperlink : Inline, IContentElement {
		#region #Ctors
		/// <summary>
		/// Initializes a new instance of the Hyperlink class with specified address and <see cref="Inline"/> objects to display.
		/// </summary>
		/// <param name="document">A <see cref="DocumentModel"/> where the hyperlink will belong to.</param>
		/// <param name="address">A necessary address for this hyperlink.</param>
		/// <param name="displayInlines">An inline objects which display for this hyperlink.</param>
		/// <exception cref="ArgumentNullException"><paramref name="address"/> is null or displayInlines is null.</exception>
		/// <exception cref="ArgumentException"><paramref name="address"/> is empty or white space string.</exception>
		public Hyperlink(DocumentModel document, string address, IEnumerable<Inline> displayInlines)
			: base(document) {
			// Validation runs before any field is set, so a bad address throws before display
			// inlines are taken from the sequence.
			VerifyAddress(address, "address");
			if(displayInlines == null)
				throw new ArgumentNullException("displayInlines");
			this.address = address;
			// The collection is created with this hyperlink as its owner, and each inline is added
			// one at a time. Adding them to an owned collection lets it apply its own checks
			// rather than sharing the caller's sequence.
			this.displayInlines = new InlineCollection(this);
			foreach(Inline inline in displayInlines)
				this.displayInlines.Add(inline);
		}
		/// <summary>
		/// Initializes a new instance of the Hyperlink class with specified address and <see cref="Inline"/> objects to display.
		/// </summary>
		/// <param name="document">A <see cref="DocumentModel"/> where the hyperlink will belong to.</param>
		/// <param name="address">A necessary address for this hyperlink.</param>
		/// <param name="displayInlines">An inline objects which display for this hyperlink.</param>
		/// <exception cref="ArgumentNullException"><paramref name="address"/> is null.</exception>
		/// <exception cref="ArgumentException"><paramref name="address"/> is empty or white space string.</exception>
		public Hyperlink(DocumentModel document, string address, params Inline[] displayInlines)
			: this(document, address, (IEnumerable<Inline>)displayInlines) {
		}
		/// <summary>
		/// Initializes a new instance of the Hyperlink class with specified address and display text.
		/// </summary>
		/// <param name="document">A <see cref="DocumentModel"/> where the hyperlink will belong to.</param>
		/// <param name="address">A necessary address for this hyperlink.</param>
		/// <param name="displayText">A text to display.</param>
		/// <exception cref="ArgumentNullException"><paramref name="address"/> is null.</exception>
		/// <exception cref="ArgumentException"><paramref name="address"/> is empty or white space string.</exception>
		public Hyperlink(DocumentModel document, string address, string displayText)
			: this(document, address, new[] { CreateHyperlinkStyledRun(document, displayText) }) {
		}
		#endregion #Ctors
		/// <summary>
		/// The given collection is kept as it is, and the address is not checked. Callers must pass
		/// a non-blank address and a collection already owned by this instance.
		/// </summary>
		internal Hyperlink(DocumentModel document, string address, InlineCollection displayInlines)
			: base(document) {
			this.address = address;
			this.displayInlines = displayInlines;
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly InlineCollection displayInlines;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string address;
		/// <summary>
		/// Copy constructor used by cloning. It starts with no display inlines; any children are
		/// added by the base cloning logic when they are requested.
		/// </summary>
		Hyperlink(DocumentModel document, Hyperlink source)
			: this(document, source.address, new Inline[0]) {
			this.IsBookmarkLink = source.IsBookmarkLink;
			this.ScreenTip = source.ScreenTip;
			this.TargetFrame = source.TargetFrame;
		}
		#region #Properties
		/// <summary>
		/// Gets the type of this element.
		/// </summary>
		public override ElementType ElementType { get { return ElementType.Hyperlink; } }
		/// <summary>
		/// Indicates whether this hyperlink refers to a bookmark.
		/// </summary>
		public bool IsBookmarkLink { get; set; }
		internal bool IsFileLink {
			get {
				if(IsBookmarkLink)
					return false;
				Uri url;
				return !Uri.TryCreate(Address, UriKind.Absolute, out url) || url.IsFile;
			}
		}
		/// <summary>
		/// A hyperlink Address, which is a URL, a file path or a name of a referring bookmark.
		/// </summary>
		public string Address { get { return address; } set { VerifyAddress(value, "value"); address = value; } }
		/// <summary>
		/// The screen tip. A tool tip that displays when the pointer advances over the hyperlink.
		/// </summary>
		public string ScreenTip { get; set; }
		/// <summary>
		/// The name of the window or frame where the hyperlink should be displayed when clicked.
		/// </summary>
		public string TargetFrame { get; set; }
		/// <summary>
		/// Gets the collection of inline elements to dsiplay the hyperlink.
		/// </summary>
		public InlineCollection DisplayInlines { get { return displayInlines; } }
		/// <summary>
		/// Nested hyperlinks are flattened, so rendering sees only their leaf inlines in document
		/// order. The recursion has no depth limit.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal IEnumerable<Inline> RenderingDisplayInlines {
			get {
				foreach(Inline inline in displayInlines) {
					Hyperlink hyperlink = inline as Hyperlink;
					if(hyperlink == null)
						yield return inline;
					else
						foreach(Inline child in hyperlink.RenderingDisplayInlines) {
							yield return child;
						}
				}
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay {
			get { return string.Format(CultureInfo.InvariantCulture, "{0} \"{1}\"", base.DebuggerDisplay, Address); }
		}
		#endregion #Properties
		/// <summary>
		/// A string of only white space is rejected the same way as an empty one, so " " fails.
		/// Null gives ArgumentNullException; blank gives ArgumentException.
		/// </summary>
		static void VerifyAddress(string address, string paramName) {
			if(address == null)
				throw new ArgumentNullException(paramName, "Hyperlink address cannot be null, empty or white space string.");
			if(string.IsNullOrEmpty(address.Trim()))
				throw new ArgumentException("Hyperlink address cannot be null, empty or white space string.", paramName);
		}
		/// <summary>
		/// Creates a new copy of this element.
		/// </summary>
		/// <param name="cloneDisplay"><c>true</c> to create a new instance of all the children in this element to withdraw the new instance; <c>false</c> to create this element without children.</param>
		public Hyperlink Clone(bool cloneDisplay) {
			return (Hyperlink)base.Clone(cloneDisplay);
		}
		/// <summary>
		/// The revision is cloned instead of shared, so changes to the copy's revision do not
		/// affect the source.
		/// </summary>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
			return new Hyperlink(destinationDocument, this) {
				Revision = Revision == null ? null : Revision.Clone()
			};
		}
		internal override void Accept(IElementVisitor visitor) {
			visitor.Visit(this);
		}
		/// <summary>
		/// These element types are the only ones allowed inside the display inlines. Any other
		/// collection passed in gets an empty sequence.
		/// </summary>
		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content) {
			if(content == displayInlines) {
				yield return ElementType.Run;
				yield return ElementType.SpecialCharacter;
				yield return ElementType.Shape;
				yield return ElementType.Group;
				yield return ElementType.TextBox;
				yield return ElementType.Picture;
				yield return ElementType.Field;
				yield return ElementType.BookmarkStart;
				yield return ElementType.BookmarkEnd;
				yield return ElementType.PreservedInline;
				yield return ElementType.InlineContentControl;
				yield return ElementType.Chart;
				yield return ElementType.CommentStart;
				yield return ElementType.CommentEnd;
				yield return ElementType.MoveRangeSeparator;
				yield return ElementType.AlignmentTab;
				yield return ElementType.Note;
			}
		}
		#region IContentElement Members
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content {
			get { yield return displayInlines; }
		}
		#endregion
		/// <summary>
		/// Each call looks up the hyperlink style and may create and add it to the document's style
		/// collection.
		/// </summary>
		public static Run CreateHyperlinkStyledRun(DocumentModel document, string text) {
			return new Run(document, text) { CharacterFormat = new CharacterFormat { Style = GetHyperlinkStyle(document) } };
		}
		/// <summary>
		/// A style named "Hyperlink" is reused only when it is a character style. If that name
		/// belongs to another style type, numbered names "Hyperlink1", "Hyperlink2" and so on are
		/// tried. The first name that is a character style is reused, and the first unused name
		/// gets a new style.
		/// </summary>
		static CharacterStyle GetHyperlinkStyle(DocumentModel document) {
			StyleCollection styles = document.Styles;
			CharacterStyle style;
			if(TryFindApproptiateStyle(styles, "Hyperlink", out style)) {
				if(style != null)
					return style;
			}
			else
				return CreateHyperlinkFormat(styles, "Hyperlink");
			int i = 0;
			string unique;
			// The pre-increment means numbering starts at 1. When the loop stops, unique holds the
			// first free name.
			while(TryFindApproptiateStyle(styles, unique = "Hyperlink" + ++i, out style)) {
				if(style != null)
					return style;
			}
			return CreateHyperlinkFormat(styles, unique);
		}
		/// <summary>
		/// Returns true whenever the name is taken. In that case style is null unless the existing
		/// style is a character style. This lets the caller tell "taken by another style type"
		/// apart from "free".
		/// </summary>
		static bool TryFindApproptiateStyle(StyleCollection styles, string styleName, out CharacterStyle style) {
			if(styles.Contains(styleName)) {
				Style found = styles[styleName];
				if(found.StyleType == StyleType.Character) {
					style = (CharacterStyle)found;
					return true;
				}
				style = null;
				return true;
			}
			style = null;
			return false;
		}
		/// <summary>
		/// The new style is added to the collection, so later lookups find it and reuse it rather
		/// than creating it again.
		/// </summary>
		static CharacterStyle CreateHyperlinkFormat(StyleCollection styles, string name) {
			CharacterStyle style = new CharacterStyle(name) {
				CharacterFormat = new CharacterFormat {
					FontColor = new Color(0, 0, 0xff),
					UnderlineStyle = UnderlineType.Single
				}
			};
			styles.Add(style);
			return style;
		}
	}
}
