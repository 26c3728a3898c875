using RalsaLin.Office.Document.Visitors;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a hyperlink.
	/// </summary>
        [SuppressMessage("Microsoft.Design", "CA1001: TypesThatOwnDisposableFieldsShouldBeDisposable")]
        public sealed class Hyperlink : Inline, IContentElement
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly InlineCollection displayInlines;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string address;

		/// <summary>Gets/sets whether this link is a bookmark link.</summary>
		public bool IsBookmarkLink { get; set; }

		/// <summary>Gets or sets hyperlink's screenTip.</summary>
		public string ScreenTip { get; set; }

		/// <summary>Gets/sets target frame for this link.</summary>
		public string TargetFrame { get; set; }

		internal bool IsFileLink
		{
			get
			{
				// Bookmark links point inside the document, so they are never file links whatever
				// the address holds.
				if (this.IsBookmarkLink)
					return false;

				Uri uri;
				// An address that does not parse as an absolute URI, such as a relative path,
				// counts as a file link, as does an absolute file URI.
				return !Uri.TryCreate(this.Address, UriKind.Absolute, out uri) ||
					 uri.IsFile;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Hyperlink"/> class.
		/// </summary>
		/// <exception cref="ArgumentNullException">
		/// <para><paramref name="document"/> is null.</para> -or-
		/// <para><paramref name="displayInlines"/> is null.</para>
		/// </exception>
		/// <exception cref="ArgumentException">
		/// <para><paramref name="address"/> cannot be null, empty nor white space - or -</para>
		/// <para>The <see cref="Inline"/> in <paramref name="displayInlines"/> already has a parent.</para>
		/// </exception>
		public Hyperlink(DocumentModel document, string address, IEnumerable<Inline> displayInlines)
			: base(document)
		{
			// The address is checked before the display collection is built, so a bad address
			// throws before any inline is attached to this hyperlink.
			VerifyAddress(address, "address");

			if (displayInlines == null)
				throw new ArgumentNullException("displayInlines");

			this.address = address;
			this.displayInlines = new InlineCollection(this);
			// Each inline is added one by one to a collection owned by this hyperlink; an inline
			// that already has a parent makes Add throw, leaving the earlier inlines attached.
			foreach (Inline inline in displayInlines)
				this.displayInlines.Add(inline);
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Hyperlink"/> class.
		/// </summary>
		/// <exception cref="ArgumentNullException">
		/// <para><paramref name="document"/> is null.</para> -or-
		/// <para><paramref name="displayInlines"/> cannot be null.</para>
		/// </exception>
		/// <exception cref="ArgumentException">
		/// <para><paramref name="address"/> cannot be null, empty nor white space - or -</para>
		/// <para>The <see cref="Inline"/> in <paramref name="displayInlines"/> already has a parent.</para>
		/// </exception>
		public Hyperlink(DocumentModel document, string address, params Inline[] displayInlines)
			: this(document, address, (IEnumerable<Inline>)displayInlines)
		{
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Hyperlink"/> class.
		/// </summary>
		/// <exception cref="ArgumentNullException">
		/// <para><paramref name="document"/> is null.</para> -or-
		/// <para><paramref name="displayText"/> cannot be null.</para>
		/// </exception>
		/// <exception cref="ArgumentException">
		/// <para><paramref name="address"/> cannot be null, empty nor white space</para>
		/// </exception>
		public Hyperlink(DocumentModel document, string address, string displayText)
			: this(document, address, CreateHyperlinkStyledRun(document, displayText))
		{
		}

		/// <summary>
		/// Takes the collection as given and skips address validation, so the caller must pass a
		/// valid address and a collection whose owner is this hyperlink.
		/// </summary>
		internal Hyperlink(DocumentModel document, string address, InlineCollection displayInlines)
			: base(document)
		{
			this.address = address;
			this.displayInlines = displayInlines;
		}

		/// <summary>
		/// Copies only the link settings and starts with no display inlines; copying the display
		/// content, when asked for, is left to the base clone.
		/// </summary>
		private Hyperlink(DocumentModel document, Hyperlink source)
			: this(document, source.address, new Inline[0])
		{
			this.IsBookmarkLink = source.IsBookmarkLink;
			this.ScreenTip = source.ScreenTip;
			this.TargetFrame = source.TargetFrame;
		}

		/// <summary>Gets the type of this element.</summary>
		public override ElementType ElementType
		{
			get { return ElementType.Hyperlink; }
		}

		/// <summary>
		/// <para>Gets or Sets link's address string.</para>
		/// </summary>
		/// <exception cref="ArgumentException">
		/// <para>value is null</para>- or -
		/// <para>value is <see cref="String.Empty"/> - or -</para>
		/// <para>value consists only white space characters.</para>
		/// </exception>
		public string Address
		{
			get { return address; }
			set
			{
				VerifyAddress(value, "value");
				address = value;
			}
		}

		/// <summary>
		/// <para>Gets collection of this hyperlink's display <see cref="Inline"/> elements.</para>
		/// <para>It's allowed to have an empty collection.</para>
		/// </summary>
		public InlineCollection DisplayInlines
		{
			get { return displayInlines; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal IEnumerable<Inline> RenderingDisplayInlines
		{
			get
			{
				// Nested hyperlinks are flattened recursively, so rendering sees only their leaf
				// inlines and never a hyperlink element.
				foreach (Inline inline in displayInlines)
				{
					if (inline.ElementType == ElementType.Hyperlink)
					{
						foreach (Inline renderingInline in ((Hyperlink)inline).RenderingDisplayInlines)
							yield return renderingInline;
					}
					else
					{
						yield return inline;
					}
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get
			{
				return string.Format(CultureInfo.InvariantCulture, "{0} \"{1}\"", base.DebuggerDisplay, this.Address);
			}
		}

		private static void VerifyAddress(string address, string paramName)
		{
			// Trim makes a string of only white space fail the same way as null or empty.
			if (address == null || string.IsNullOrEmpty(address.Trim()))
				throw new ArgumentException("Hyperlink address cannot be null, empty or white space string.", paramName);
		}

		/// <summary>
		/// Clones this instance.
		/// </summary>
		/// <param name="cloneDisplay">Clone display inlines or not.</param>
		public new Hyperlink Clone(bool cloneDisplay)
		{
			return (Hyperlink)base.Clone(cloneDisplay);
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			return new Hyperlink(destinationDocument, this)
			{
				Revision = this.Revision?.Clone()
			};
		}

		internal override void Accept(IElementVisitor visitor)
		{
			visitor.Visit(this);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				yield return this.displayInlines;
			}
		}

		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			// Only the display collection accepts content; any other collection gets an empty
			// sequence, so nothing may be inserted into it.
			if (content == this.displayInlines)
			{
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

		/// <summary>Creates Run containing the specified text and Hyperlink-formatting.</summary>
		public static Run CreateHyperlinkStyledRun(DocumentModel document, string text)
		{
			return new Run(document, text) { CharacterFormat = new CharacterFormat() { Style = GetHyperlinkStyle(document) } };
		}

		private static CharacterStyle GetHyperlinkStyle(DocumentModel document)
		{
			StyleCollection styles = document.Styles;
			CharacterStyle style;
			// Looks for a character style named "Hyperlink", then "Hyperlink1", "Hyperlink2" and
			// so on; a name taken by a non-character style is skipped and the first free name gets
			// a new style.
			if (TryFindApproptiateStyle(styles, "Hyperlink", out style))
			{
				// A found name with a null style means the name belongs to another style type, so
				// the search moves to the numbered names.
				if (style != null)
					return style;
			}
			else
			{
				return CreateHyperlinkFormat(styles, "Hyperlink");
			}

			// The loop has no exit condition; it ends at the first character style found or the
			// first unused name, which always exists because the collection is finite.
			for (int i = 1; ; i++)
			{
				string styleName = "Hyperlink" + i.ToString();
				if (TryFindApproptiateStyle(styles, styleName, out style))
				{
					if (style != null)
						return style;
				}
				else
				{
					return CreateHyperlinkFormat(styles, styleName);
				}
			}
		}

		private static bool TryFindApproptiateStyle(StyleCollection styles, string styleName, out CharacterStyle style)
		{
			if (styles.Contains(styleName))
			{
				Style existingStyle = styles[styleName];
				if (existingStyle.StyleType == StyleType.Character)
				{
					style = (CharacterStyle)existingStyle;
					return true;
				}

				// Returning true with a null style tells the caller the name is taken but not
				// usable here.
				style = null;
				return true;
			}

			style = null;
			return false;
		}

		private static CharacterStyle CreateHyperlinkFormat(StyleCollection styles, string name)
		{
			// The style created is blue (0, 0, 255) with a single underline and is added to the
			// document, so later calls reuse it.
			CharacterStyle style = new CharacterStyle(name)
			{
				CharacterFormat = new CharacterFormat()
				{
					FontColor = new Color(0, 0, 255),
					UnderlineStyle = UnderlineType.Single
				}
			};

			styles.Add(style);
			return style;
		}
	}
}
