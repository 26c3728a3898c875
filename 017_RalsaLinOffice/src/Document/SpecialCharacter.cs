/*
 * An inline element for one special character of a given kind, whose character formatting is a
 * shared data object held by the document's format cache. The element has no document field of its
 * own: Document is read from that format data, so the shown setters replace null with the cache's
 * empty data. Formatting is read and written through a CharacterFormat wrapper, and a
 * format-change revision carried by it is pointed back at this element. A clone keeps only the
 * character type and a copy of the revision, and starts with the destination document's empty
 * formatting.
 */
using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	public sealed class SpecialCharacter : Inline, IFormatProvider<CharacterFormatData>
	{
		/// <summary>
		/// Cached format data shared through the document's format cache; Document reads from it,
		/// so a null here would break Document and every member that goes through it.
		/// </summary>
		private CharacterFormatData characterFormatData;

		public SpecialCharacterType CharacterType { get; set; }

		public SpecialCharacter(DocumentModel document, SpecialCharacterType specialCharacterType) : base(document)
		{
			CharacterType = specialCharacterType;
			// Seeding with the empty data lets Document resolve at once, because Document is read
			// from this field.
			this.characterFormatData = document.FormatCache.EmptyCharacterFormatData;
		}
		/// <summary>
		/// Copy constructor used by cloning; only the character type is taken from the source, so
		/// formatting is not carried over.
		/// </summary>
		private SpecialCharacter(DocumentModel document, SpecialCharacter source) : this(document, source.CharacterType)
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType
		{
			get
			{
				return ElementType.SpecialCharacter;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			get
			{
				return this.characterFormatData.Document;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
		{
			get
			{
				return this.characterFormatData;
			}
			set
			{
				// Null is mapped to the empty data so the field stays usable for Document.
				this.characterFormatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
		{
			get
			{
				return this.Document.FormatCache.CharacterFormatDataCache;
			}
		}

		bool IResolver<CharacterFormatData>.TryResolve<TResult>(Func<CharacterFormatData, TResult> resolverFunc, out TResult value)
		{
			return CharacterFormatVisitor<TResult>.TryResolve(this, resolverFunc, out value);
		}

		public CharacterFormat CharacterFormat
		{
			get
			{
				// A new wrapper is built on each get, so two reads return different objects that
				// both work on this element's format data.
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					this.characterFormatData = this.Document.FormatCache.EmptyCharacterFormatData;
				}
				else
				{
					// The field is passed by ref, so SetOwner can store new format data directly
					// in this element.
					value.SetOwner(this, ref this.characterFormatData);

					// After the new format is applied, any revision it carries is re-pointed at
					// this element.
					if (this.CharacterFormatRevision != null)
						this.CharacterFormatRevision.RevisedElement = this;
				}
			}
		}
		public RalsaLin.Office.Document.Tracking.CharacterFormatRevision CharacterFormatRevision
		{
			get
			{
				return this.CharacterFormat.FormatRevision;
			}
			set
			{
				if (value == null)
					this.CharacterFormat.FormatRevision = null;
				else
				{
					// Only format-change revisions are accepted; other types throw before anything
					// is changed.
					if (value.RevisionType != Tracking.RevisionType.FormatChange)
						throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType.ToString());

					// The revision is bound to this element and its document before it is stored
					// on the format.
					value.RevisedElement = this;
					value.DocumentModel = this.Document;

					this.CharacterFormat.FormatRevision = value;
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get
			{
				return string.Format(CultureInfo.InvariantCulture, "{0} {1}", base.DebuggerDisplay, this.CharacterType);
			}
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// The revision is cloned rather than shared, so the clone and the source can track
			// changes separately.
			return new SpecialCharacter(destinationDocument, this) { Revision = (this.Revision != null ? this.Revision.Clone() : null) };
		}
		public SpecialCharacter Clone()
		{
			return (SpecialCharacter)Clone(false);
		}

		internal override void Accept(IElementVisitor visitor)
		{
			visitor.Visit(this);
		}
	}
}
