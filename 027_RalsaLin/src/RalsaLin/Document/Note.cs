/*
 * Represents a footnote or endnote as an inline element that owns a block collection and has its
 * own character format. The format is a shared CharacterFormatData flyweight from the document's
 * format cache, and the cache's empty entry takes the place of null. The public constructors build
 * the body so that its first paragraph starts with a note mark and a space. That paragraph gets
 * the note text style, and the mark gets the reference style. The block-list constructor leaves
 * the content as given when a mark is already present.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Document.StyleImplementation;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;
using ElementType = RalsaLin.Document.ElementType;

namespace RalsaLin.Document {
	public sealed class Note : Inline, IContentElement, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData> {
		// Fields
		private CharacterFormatData characterFormatData;

		// Properties
		internal string Type {
			get;
			set;
		}

		public BlockCollection Blocks {
			get;
		}

		public NoteType NoteType {
			get;
			private set;
		}

		public string CustomMark {
			get;
			set;
		}

		IEnumerable<ElementCollection> IContentElement.Content {
			// The blocks are the only content collection exposed for content traversal.
			get { yield return Blocks; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document {
			// Document is read from the current format data, not from the constructor argument.
			get { return characterFormatData.Document; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item {
			get { return characterFormatData; }
			// A null assignment is replaced by the cache's empty entry, so the field keeps a
			// value.
			set { characterFormatData = value ?? Document.FormatCache.EmptyCharacterFormatData; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory {
			get { return Document.FormatCache.CharacterFormatDataCache; }
		}

		// Constructors
		private Note( // Used by CreateCloneInstance
			DocumentModel document,
			Note source
		) : base(document) {
			if (source == null) {
				throw new ArgumentNullException("source");
			}

			// The clone starts with a new, empty block collection owned by itself; only NoteType,
			// CustomMark and Type are copied here.
			Blocks = new BlockCollection(this);
			NoteType = source.NoteType;
			CustomMark = source.CustomMark;
			Type = source.Type;
		}

		internal Note(
			DocumentModel document,
			NoteType noteType,
			bool createParagraph
		) : base(document) {
			NoteType = noteType;
			Blocks = new BlockCollection(this);
			// The field must be set before CharacterFormat is assigned: the setter passes it to
			// SetOwner by reference, and Document, used below, reads it.
			characterFormatData = document.FormatCache.EmptyCharacterFormatData;
			// The reference style is chosen by note type: FootnoteReference for footnotes and
			// EndnoteReference for any other type.
			CharacterFormat = new CharacterFormat {
				Style = (CharacterStyle) StyleFactory.FindOrAddAdequateStyle(
					noteType == NoteType.Footnote ? StyleTemplateType.FootnoteReference : StyleTemplateType.EndnoteReference,
					document,
					false
				)
			};

			// When requested, the body starts as one paragraph made of the note mark followed by a
			// single-space run.
			if (createParagraph) {
				Blocks.Add(CreateParagraph(
					Document,
					noteType,
						CreateNoteMark(document, noteType),
						new Run(Document, " ")
				));
			}
		}

		public Note(
			DocumentModel document,
			NoteType noteType
		) : this(document, noteType, true) {
		}

		/// <summary>
		/// The paragraph is built without a mark, and the block constructor then adds it. For
		/// example, text "See" becomes mark, " ", "See", because the run does not start with a
		/// space.
		/// </summary>
		public Note(DocumentModel document, NoteType noteType, string text) : this(document, noteType, CreateParagraph(document, noteType, new Run(document, text))) {}

		public Note(
			DocumentModel document,
			NoteType noteType,
			params Block[] items
		) : this(document, noteType, (IEnumerable<Block>) items) {
		}

		public Note(
			DocumentModel document,
			NoteType noteType,
			IEnumerable<Block> items
		) : this(document, noteType, false) {
			if (items == null) {
				throw new ArgumentNullException("items");
			}
			foreach (Block item in items) {
				Blocks.Add(item);
			}
			// This check runs after enumeration, so an empty sequence throws ArgumentException.
			if (Blocks.Count == 0) {
				throw new ArgumentException("Items collection must contain at least one item.", "items");
			}

			// If any child element is already a note, end-note or custom mark, the content is kept
			// exactly as given and no mark is added.
			if (this.HasChild(item => item.ElementType == ElementType.SpecialCharacter && (((SpecialCharacter) item).CharacterType
				== SpecialCharacterType.NoteMark || ((SpecialCharacter) item).CharacterType
				== SpecialCharacterType.EndNoteMark || ((SpecialCharacter) item).CharacterType
				== SpecialCharacterType.CustomMark))) {
				return;
			}

			Paragraph firstParagraph = Blocks[0] as Paragraph;

			// When the first block is not a paragraph (a table, say) or has no inlines, a new
			// styled paragraph with a mark and a space goes in front instead.
			if (firstParagraph == null || firstParagraph.Inlines.Count == 0) {
				Blocks.Insert(0, CreateParagraph(Document, noteType, CreateNoteMark(document, noteType), new Run(Document, " ")));
			} else {
				// Set ParagraphStyle
				if (firstParagraph.ParagraphFormat.Style == null) {
					// An existing style on the first paragraph is kept; only a missing style is
					// replaced with the note text style.
					firstParagraph.ParagraphFormat.Style = GetParagraphStyle(document, noteType);
				}
				// A space run is added unless the first inline is already a run that starts with a
				// space.
				if (firstParagraph.Inlines[0].ElementType != ElementType.Run || !((Run) firstParagraph.Inlines[0]).Text.StartsWith(" ", StringComparison.Ordinal)) {
					firstParagraph.Inlines.Insert(0, new Run(Document, " "));
				}

				// The mark is inserted at index 0 last, so it ends up ahead of the space run.
				firstParagraph.Inlines.Insert(0, CreateNoteMark(document, noteType));
			}
		}

		/// <summary>
		/// 	Gets or sets the character formatting of this note.
		/// </summary>
		public CharacterFormat CharacterFormat {
			get {
				// Each read returns a new CharacterFormat bound to this note, not a stored object.
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set {
				// Null resets the field to the document's empty format entry. Otherwise the value
				// binds to this note and writes the field through the ref argument.
				if (value == null) {
					characterFormatData = Document.FormatCache.EmptyCharacterFormatData;
				} else {
					value.SetOwner(this, ref characterFormatData);
				}
			}
		}

		bool IResolver<CharacterFormatData>.TryResolve<T>(Func<CharacterFormatData, T> resolverFunc, out T value) {
			return CharacterFormatVisitor<T>.TryResolve(this, resolverFunc, out value);
		}

		public override ElementType ElementType {
			get { return ElementType.Note; }
		}

		// Methods
		private static ParagraphStyle GetParagraphStyle(DocumentModel document, NoteType noteType) {
			return (ParagraphStyle) StyleFactory.FindOrAddAdequateStyle(
				noteType == NoteType.Footnote ? StyleTemplateType.FootnoteText : StyleTemplateType.EndnoteText,
				document,
				false
			);
		}
		private static Paragraph CreateParagraph(DocumentModel document, NoteType noteType, params Inline[] inlines) {
			return new Paragraph(document, inlines) {
				ParagraphFormat = new ParagraphFormat {
					Style = GetParagraphStyle(document, noteType)
				}
			};
		}
		private static SpecialCharacter CreateNoteMark(DocumentModel document, NoteType noteType) {
			return new SpecialCharacter(document, SpecialCharacterType.NoteMark) {
				CharacterFormat = new CharacterFormat {
					Style = (CharacterStyle) StyleFactory.FindOrAddAdequateStyle(
						noteType == NoteType.Footnote ? StyleTemplateType.FootnoteReference : StyleTemplateType.EndnoteReference,
						document,
						false
					)
				}
			};
		}
		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content) {
			// Only the note's own block collection accepts paragraphs, tables and tables of
			// entries. A null or foreign collection gets no allowed types.
			if (content != null && content.Parent == this) {
				yield return ElementType.Paragraph;
				yield return ElementType.Table;
				yield return ElementType.TableOfEntries;
			}
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
			return new Note(destinationDocument, this);
		}
		internal override void Accept(IElementVisitor visitor) {
			visitor.Visit(this);
		}
	}
}
