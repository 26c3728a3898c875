using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents portion of text content that  has the same formatting.
	/// </summary>
	public sealed class Run : Inline, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IBackgroundColorElement
	{
		/// <summary>
		/// Characters that a Run may not hold. EscapeSpecialCharacters turns each of them into a
		/// SpecialCharacter, and GetSpecialCharacterType must have a case for every entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly char[] specialChars = new char[] { '\n', '\r', '\t', '\u000B', '\u000C', '\u000E' };
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string text;
		private CharacterFormatData characterFormatData;

		/// <summary>
		/// Initializes new instance of the <see cref="Run"/> class.
		/// </summary>
		/// <param name="document"><see cref="DocumentModel"/> to which the new instance will belong</param>
		public Run(DocumentModel document)
			: this(document, (string)null)
		{
			// Nothing to do.
		}

		/// <summary>
		/// Initializes new instance of the <see cref="Run"/> class with the specified text content.
		/// </summary>
		/// <param name="document"><see cref="DocumentModel"/> to which the new instance will belong</param>
		/// <param name="text">Specifies text content.</param>
		public Run(DocumentModel document, string text)
			: base(document)
		{
			// The Text setter runs before the format is assigned, so a text with a special
			// character throws before the format cache is read.
			this.Text = text;
			// Every Run starts with the shared empty format data, so Document (read from the
			// format data) works right after construction.
			this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
		}

		Run(DocumentModel document, Run source)
			: base(document)
		{
			if (source == null)
				throw new ArgumentNullException(nameof(source));

			// The field is copied directly because the source text already passed the setter's
			// check.
			this.text = source.text;
		}

		/// <summary>
		/// Gets or sets text content.
		/// </summary>
		public string Text
		{
			get { return text; }
			[param: AllowNull]
			set
			{
				// Null is allowed and stored as an empty string, so Text never returns null.
				if (value != null && value.IndexOfAny(specialChars) >= 0)
					throw new InvalidOperationException("Text cannot contain new line ('\n'), carriage return ('\r') or tab ('\t') characters. If you want to break the text or insert a tab, insert " + nameof(SpecialCharacter) + " instance with specific " + nameof(SpecialCharacterType) + " to the parent's " + nameof(InlineCollection) + ".");
				this.text = value ?? string.Empty;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType => ElementType.Run;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			// The owning document is read through the format data, so it changes whenever the
			// format data is replaced.
			get { return this.characterFormatData.Document; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get { return this.characterFormatData; }
			// Assigning null falls back to the empty format data, so the field never becomes null
			// and Document keeps working.
			set { this.characterFormatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			get { return this.Document.FormatCache.CharacterFormatDataCache; }
		}

		bool IResolver<CharacterFormatData>.TryResolve<TValue>(Func<CharacterFormatData, TValue> resolverFunc, out TValue value)
		{
			return CharacterFormatVisitor<TValue>.TryResolve(this, resolverFunc, out value);
		}

		/// <summary>
		/// Gets or sets <see cref="CharacterFormat"/>.
		/// </summary>
		public CharacterFormat CharacterFormat
		{
			// Each read returns a new wrapper over this Run, so changes made through it act on
			// this Run's format data.
			get { return new CharacterFormat(this); }
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					// Null resets the Run to the empty format data and skips revision handling.
					this.characterFormatData = this.Document.FormatCache.EmptyCharacterFormatData;
					return;
				}

				// SetOwner may replace the field by reference. The revision link is checked only
				// after that, because the revision is read through the new format.
				value.SetOwner(this, ref this.characterFormatData);

				// Points an existing format revision at this Run after it is attached.
				if (this.CharacterFormatRevision != null)
					this.CharacterFormatRevision.RevisedElement = this;
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="CharacterFormatRevision"/> associated to the character format of this element.
		/// </summary>
		public CharacterFormatRevision CharacterFormatRevision
		{
			// The revision is stored in the character format, not in a field on the Run.
			get { return this.CharacterFormat.FormatRevision; }
			set
			{
				// if the value is null, set CharacterFormat.FormatRevision to null
				if (value == null)
				{
					this.CharacterFormat.FormatRevision = null;
				}
				else
				{
					// if RevisionType is not FormatChange, the operation fails
					if (value.RevisionType != RevisionType.FormatChange)
						throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType);
					else
					{
						// set RevisedElement for the specified CharacterFormatRevision = this
						value.RevisedElement = this;

						// set DocumentModel and CharacterFormat's FormatRevision
						value.DocumentModel = this.Document;
						// RevisedElement and DocumentModel are set before the revision is stored.
						this.CharacterFormat.FormatRevision = value;
					}
				}
            }
		}

		internal CharacterFormatData GetCharacterFormatData()
		{
			return this.characterFormatData;
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// Only text and a cloned revision are copied here. Format data comes from the
			// constructor path shown above.
			return new Run(destinationDocument, this)
			{
				Revision = this.Revision?.Clone()
			};
		}

		/// <summary>
		/// Returns clone (deep copy) of this <see cref="Run"/>.
		/// </summary>
		/// <returns></returns>
		public Run Clone()
		{
			// A Run has no descendants, so cloning the root only is a full copy.
			return (Run)this.Clone(cloneDescendants: false);
		}

		internal override void Accept(IElementVisitor visitor)
		{
			visitor.Visit(this);
		}

		/// <summary>
		/// Splits raw text into Runs and SpecialCharacters. Null or empty text yields nothing. Text
		/// with no special characters yields one Run. Each yielded Run gets its own clone of
		/// format, or the empty format when format is null. Example: "ab\r\ncd\t" yields Run "ab",
		/// LineBreak, Run "cd", Tab.
		/// </summary>
		internal static IEnumerable<Inline> EscapeSpecialCharacters(DocumentModel document, string text, CharacterFormat format)
		{
			if (string.IsNullOrEmpty(text))
				yield break;

			if (text.IndexOfAny(specialChars) < 0)
			{
				yield return new Run(document, text) { CharacterFormat = format == null ? null : format.Clone() };
				yield break;
			}

			int sectionStartIndex = 0;
			int sectionLength = 0;

			// The loop has no end condition. It runs one step past the last character (i ==
			// text.Length) so the last text section is flushed, and then the break below exits.
			for (int i = 0; ; i++)
			{
				if (i < text.Length && Array.IndexOf(specialChars, text[i]) < 0)
				{
					sectionLength++;
					continue;
				}

				// Adjacent special characters produce no empty Runs between them.
				if (sectionLength > 0)
					yield return new Run(document, text.Substring(sectionStartIndex, sectionLength)) { CharacterFormat = format == null ? null : format.Clone() };

				if (i >= text.Length)
					break;

				sectionLength = 0;

				// A "\r\n" pair is moved past as one unit and yields a single LineBreak. A lone
				// '\r' or '\n' also yields one LineBreak.
				if (IsCrLf(i, text))
					i++;

				yield return new SpecialCharacter(document, GetSpecialCharacterType(text[i]));

				// The next section starts after the special character, including the second
				// character of a CR LF pair.
				sectionStartIndex = i + 1;
			}
		}

		static bool IsCrLf(int index, string text)
		{
			// Checks the bound first so a '\r' at the end of the text is not indexed past the end.
			return index + 1 < text.Length && text[index] == '\r' && text[index + 1] == '\n';
		}

		static SpecialCharacterType GetSpecialCharacterType(char c)
		{
			switch (c)
			{
				case '\n':
				case '\u000B':
				case '\r':
					return SpecialCharacterType.LineBreak;
				case '\t':
					return SpecialCharacterType.Tab;
				case '\u000C':
					return SpecialCharacterType.PageBreak;
				case '\u000E':
					return SpecialCharacterType.ColumnBreak;
				// Reached only for characters in specialChars, which all have cases above.
				default:
					// We can put LineBreak to 'default' case because of the previous code guarantees that current char is special.
					return SpecialCharacterType.LineBreak;
			}
		}

		#region IBackgroundColorElement

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Color IBackgroundColorElement.BackgroundColor => this.CharacterFormat.BackgroundColor;

		#endregion
	}
}
